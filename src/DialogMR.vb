''' <summary>
''' Options of the mirror chart.
''' </summary>
Public Class DialogMR
    ''' <summary>The chart goes to a sheet of its own.</summary>
    Public Shared ys3 As Boolean

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ys3 = CheckBox1.Checked
        Cancel_Button_Click(sender, e)
        Mirror.mirror1()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Hide()
        ThisAddIn.menuacik = False
    End Sub
End Class
