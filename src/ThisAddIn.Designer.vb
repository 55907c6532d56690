'------------------------------------------------------------------------------
' The generated part of the add-in: what the runtime hands it, the Globals that the other
' classes reach it through, and the ribbon that it creates.
'------------------------------------------------------------------------------
Partial Public NotInheritable Class ThisAddIn
    Inherits Microsoft.Office.Tools.AddInBase

    Friend WithEvents Application As Microsoft.Office.Interop.Excel.Application

    Public Sub New(ByVal factory As Microsoft.Office.Tools.Factory)
        MyBase.New(factory)
        Globals.Factory = factory
    End Sub

    Protected Overrides Sub Initialize(ByVal host As Object)
        Me.Application = CType(host, Microsoft.Office.Interop.Excel.Application)
        Globals.ThisAddIn = Me
    End Sub

    Protected Overrides Function CreateRibbonObjects() As Microsoft.Office.Tools.Ribbon.RibbonBase()
        Return New Microsoft.Office.Tools.Ribbon.RibbonBase() {New Ribbon1()}
    End Function
End Class

Friend NotInheritable Class Globals
    Friend Shared ThisAddIn As ThisAddIn
    Friend Shared Factory As Microsoft.Office.Tools.Factory
End Class
