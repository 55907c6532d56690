' Stand-in for Awesomium: a plain control where the browser view would be; no browser engine.
Namespace Awesomium.Core
    Public Class ShowCreatedWebViewEventArgs
        Inherits System.EventArgs
    End Class
End Namespace

Namespace Awesomium.Windows.Forms
    Public Class WebControl
        Inherits System.Windows.Forms.Control

        Public Sub New(ByVal container As System.ComponentModel.IContainer)
            container.Add(Me)
        End Sub
    End Class
End Namespace
