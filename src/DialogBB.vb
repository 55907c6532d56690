''' <summary>
''' Options of the bubble chart: where the data labels go and what they show.
''' </summary>
Public Class DialogBB
    ''' <summary>Data label position: 1 centre, 2 left, 3 right, 4 above, 5 below.</summary>
    Public Shared pos As Integer
    ''' <summary>The labels show the series name, the bubble size, the category (X) and the value (Y).</summary>
    Public Shared lbl1, lbl2, lbl3, lbl4 As Boolean
    ''' <summary>The chart goes to a sheet of its own.</summary>
    Public Shared ys4 As Boolean

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        pos = Array.IndexOf({RadioButton1.Checked, RadioButton2.Checked, RadioButton3.Checked, RadioButton4.Checked, RadioButton5.Checked}, True) + 1
        lbl1 = CheckBox1.Checked
        lbl2 = CheckBox2.Checked
        lbl3 = CheckBox3.Checked
        lbl4 = CheckBox4.Checked
        ys4 = CheckBox5.Checked
        Cancel_Button_Click(sender, e)
        Bubble.bubbleyap()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Hide()
        ThisAddIn.menuacik = False
    End Sub
End Class
