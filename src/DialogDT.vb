''' <summary>
''' Options of the double donut chart.
''' </summary>
Public Class DialogDT
    ''' <summary>The chart goes to a sheet of its own.</summary>
    Public Shared ys5 As Boolean

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ys5 = CheckBox1.Checked
        Cancel_Button_Click(sender, e)
        Donut.donut2()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Hide()
        ThisAddIn.menuacik = False
    End Sub
End Class
