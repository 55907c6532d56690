' Stand-in for the add-in runtime (Microsoft.Office.Tools): the base class that an add-in's
' ThisAddIn derives from, the factory behind Globals.Factory, and the ribbon types
' (Microsoft.Office.Tools.Ribbon) that a ribbon designer file uses.
Imports Microsoft.Office.Tools.Ribbon

Namespace Microsoft.Office.Tools

    Public Class Factory
        Private ReadOnly ribbons As New RibbonFactory

        Public Function GetRibbonFactory() As RibbonFactory
            Return ribbons
        End Function
    End Class

    ''' <summary>
    ''' The host creates the add-in with a Factory, then calls Start with its Application: the
    ''' add-in takes the Application, Startup is raised, and the add-in's ribbons are created.
    ''' </summary>
    Public MustInherit Class AddInBase
        Public Event Startup As EventHandler
        Public Event Shutdown As EventHandler

        Public ReadOnly Property Ribbons As RibbonBase() = {}

        Protected Sub New(ByVal factory As Factory)
        End Sub

        Protected MustOverride Sub Initialize(ByVal application As Object)

        Protected MustOverride Function CreateRibbonObjects() As RibbonBase()

        Public Sub Start(ByVal application As Object)
            Initialize(application)
            RaiseEvent Startup(Me, EventArgs.Empty)
            _Ribbons = CreateRibbonObjects()
        End Sub

        Public Sub [Stop]()
            RaiseEvent Shutdown(Me, EventArgs.Empty)
        End Sub
    End Class

End Namespace

Namespace Microsoft.Office.Tools.Ribbon

    Public Enum RibbonControlIdType
        Custom
        Office
    End Enum

    Public Class RibbonControlId
        Public Property ControlIdType As RibbonControlIdType
    End Class

    Public Class RibbonComponent
        Public Property Name As String
        Public Property Label As String

        ''' <summary>
        ''' SuspendLayout, ResumeLayout and PerformLayout have empty bodies in this stub, so a
        ''' designer file's layout calls change nothing, unlike the Office runtime's ribbon
        ''' components, which suspend and resume their layout logic.
        ''' </summary>
        Public Sub SuspendLayout()
        End Sub

        Public Sub ResumeLayout(ByVal performLayout As Boolean)
        End Sub

        Public Sub PerformLayout()
        End Sub
    End Class

    Public Class RibbonTab
        Inherits RibbonComponent
        Public ReadOnly Property Groups As New List(Of RibbonGroup)
        Public ReadOnly Property ControlId As New RibbonControlId
    End Class

    Public Class RibbonGroup
        Inherits RibbonComponent
        ''' <summary>
        ''' Items holds only RibbonButton here, while the Office runtime's RibbonGroup.Items takes
        ''' any RibbonControl.
        ''' </summary>
        Public ReadOnly Property Items As New List(Of RibbonButton)
    End Class

    Public Delegate Sub RibbonControlEventHandler(ByVal sender As Object, ByVal e As RibbonControlEventArgs)

    Public Class RibbonControlEventArgs
        Inherits EventArgs
        Public ReadOnly Property Control As RibbonButton

        Public Sub New(ByVal control As RibbonButton)
            Me.Control = control
        End Sub
    End Class

    Public Class RibbonButton
        Inherits RibbonComponent
        Public Event Click As RibbonControlEventHandler
        Public Property Image As System.Drawing.Image
        Public Property ScreenTip As String
        Public Property SuperTip As String
        Public Property ShowImage As Boolean
        Public Property ControlSize As Microsoft.Office.Core.RibbonControlSize

        ''' <summary>What a user's click on the button does.</summary>
        Public Sub PerformClick()
            RaiseEvent Click(Me, New RibbonControlEventArgs(Me))
        End Sub
    End Class

    Public Class RibbonFactory
        Public Function CreateRibbonTab() As RibbonTab
            Return New RibbonTab
        End Function

        Public Function CreateRibbonGroup() As RibbonGroup
            Return New RibbonGroup
        End Function

        Public Function CreateRibbonButton() As RibbonButton
            Return New RibbonButton
        End Function
    End Class

    Public Class RibbonBase
        Inherits System.ComponentModel.Component
        Public ReadOnly Property Factory As RibbonFactory
        Public ReadOnly Property Tabs As New List(Of RibbonTab)
        Public Property Name As String
        Public Property RibbonType As String

        Public Sub New(ByVal factory As RibbonFactory)
            Me.Factory = factory
        End Sub
    End Class

End Namespace
