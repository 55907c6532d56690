''' <summary>
''' The add-in's name, version and web address.
''' </summary>
Public Class About
    Private Sub About_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label2.Text = "Version " & GetType(About).Assembly.GetName().Version.ToString()
    End Sub
End Class
