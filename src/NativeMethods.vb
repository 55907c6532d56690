' Declares Active Accessibility and user32 entry points for getting an accessible object from a
' window, walking its children, and turning role and state values into readable text.
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Core
Imports System.Text
Friend Class NativeMethods
    ''' <summary>
    ''' The caller passes an array of at least cChildren slots, and pcObtained reports how many were
    ''' filled.
    ''' </summary>
    Public Declare Auto Function AccessibleChildren Lib "oleacc.dll" (ByVal paccContainer As IAccessible, ByVal iChildStart As Integer, _
    ByVal cChildren As Integer, <Out(), MarshalAs(UnmanagedType.LPArray, SizeParamIndex:=4)> ByVal rgvarChildren() As Object, _
    ByRef pcObtained As Integer) As Integer

    ''' <summary>
    ''' PreserveSig False turns a failing HRESULT into a thrown exception.
    ''' </summary>
    <DllImport("oleacc.dll", EntryPoint:="AccessibleObjectFromWindow", CharSet:=CharSet.Auto, SetLastError:=True, PreserveSig:=False)> _
    Public Shared Function AccessibleObjectFromWindow(ByVal hwnd As Integer, ByVal dwId As Integer, ByRef riid As Guid) As <MarshalAs(UnmanagedType.Interface)> Object
    End Function

    ''' <summary>
    ''' The StringBuilder needs a capacity of at least cchRoleMax.
    ''' </summary>
    Public Declare Auto Function GetRoleText Lib "oleacc.dll" (ByVal dwRole As UInteger, <Out()> ByVal lpszRole As StringBuilder, ByVal cchRoleMax As UInteger) As UInteger

    ''' <summary>
    ''' Pass one state bit per call.
    ''' </summary>
    Public Declare Auto Function GetStateText Lib "oleacc.dll" (ByVal dwStateBit As MSAAStateConstants, <Out()> ByVal lpszStateBit As StringBuilder, ByVal cchStateBitMax As UInteger) As UInteger

    Public Declare Function GetWindowLong Lib "user32.dll" (ByVal hWnd As IntPtr, <MarshalAs(UnmanagedType.I4)> ByVal nIndex As WindowLongFlags) As Integer

End Class
