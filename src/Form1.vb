' Form whose load passes 1 and the Excel window handle to the add-in's ribkonum.
Imports Awesomium
Imports Awesomium.Core
Imports Awesomium.Windows.Forms
Public Class Form1

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Globals.ThisAddIn.ribkonum(1, Globals.ThisAddIn.Application.Hwnd)

    End Sub
    Private Sub Awesomium_Windows_Forms_WebControl_ShowCreatedWebView(ByVal sender As Object, ByVal e As ShowCreatedWebViewEventArgs)

    End Sub
End Class
