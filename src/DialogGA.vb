''' <summary>
''' Options of the gantt chart: whether the table's third column is a duration or an end date.
''' </summary>
Public Class DialogGA
    ''' <summary>The chart goes to a sheet of its own.</summary>
    Public Shared ys2 As Boolean

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ys2 = CheckBox1.Checked
        Cancel_Button_Click(sender, e)
        Gantt.gant1(If(RadioButton1.Checked, 1, 2))
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Hide()
        ThisAddIn.menuacik = False
    End Sub
End Class
