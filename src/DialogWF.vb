''' <summary>
''' Options of the waterfall chart. Ribbon1 shows the dialog without waiting and reuses it, so OK
''' and Cancel hide it; the options are Shared because Waterfall reads them through the class.
''' </summary>
Public Class DialogWF
    ''' <summary>Data labels with the category names.</summary>
    Public Shared lab As Boolean
    ''' <summary>The chart goes to a sheet of its own.</summary>
    Public Shared ys1 As Boolean

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        lab = CheckBox1.Checked
        ys1 = CheckBox2.Checked
        Cancel_Button_Click(sender, e)
        Waterfall.kontrol()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Hide()
        ThisAddIn.menuacik = False
    End Sub
End Class
