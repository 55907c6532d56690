Imports System.Drawing
Imports System.Text
Imports System.Windows.Forms
Imports Microsoft.Office.Core
Imports Excel = Microsoft.Office.Interop.Excel

Public Class ThisAddIn
    ''' <summary>
    ''' True while a chart dialog is open; Ribbon1 opens one at a time and the dialogs set it back
    ''' to False when they close.
    ''' </summary>
    Public Shared menuacik As Boolean = False

    ''' <summary>
    ''' Slots 1 to 50, one for each Excel window: its handle, its owner window for the pane, and the
    ''' pane shown over it. ps is the slot of the active window.
    ''' </summary>
    Public Shared hand(50) As Integer
    Public Shared ynp(50) As NativeWindow
    Public Shared formum As New List(Of Form1)(New Form1(50) {})
    Public Shared ps As Integer

    Private Const OBJID_CLIENT As Integer = &HFFFFFFFC
    Private Const WS_MINIMIZE As Integer = &H20000000

    Private Sub ThisAddIn_Startup(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Startup
        pencere()
        ' A workbook that was open before the add-in started gets the reconnect that WorkbookOpen gives.
        If Application.Workbooks.Count > 0 Then Application_WorkbookOpen(Application.ActiveWorkbook)
    End Sub

    Private Sub ThisAddIn_Shutdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shutdown
        My.Settings.Save()
    End Sub

    Private Sub Application_WindowActivate(ByVal Wb As Excel.Workbook, ByVal Wn As Excel.Window) Handles Application.WindowActivate
        pencere()
    End Sub

    ''' <summary>
    ''' A workbook that opens gets its saved waterfall and mirror charts reconnected, and varmi
    ''' tells then whether it has the helper sheet.
    ''' </summary>
    Private Sub Application_WorkbookOpen(ByVal Wb As Excel.Workbook) Handles Application.WorkbookOpen, Application.NewWorkbook
        Waterfall.yeniacilis()
        Mirror.mirroracilis()
    End Sub

    ''' <summary>
    ''' ps follows the active Excel window; a window seen for the first time gets the first free
    ''' slot, with a pane shown over it.
    ''' </summary>
    Private Sub pencere()
        Dim i As Integer
        For i = 1 To 50
            If hand(i) = Application.Hwnd Then
                ps = i
                Return
            End If
        Next
        i = Array.IndexOf(hand, 0, 1)
        ps = i
        hand(i) = Application.Hwnd
        ynp(i) = New NativeWindow
        ynp(i).AssignHandle(New IntPtr(hand(i)))
        formum(i) = New Form1
        formum(i).Show(ynp(i))
    End Sub

    ''' <summary>
    ''' Places the active slot's pane on the ribbon of the Excel window hwnd: MSAA finds the x-th
    ''' visible ribbon and its place on the screen, which My.Settings.Bir keeps. Where that can't
    ''' be read, the pane goes to the place kept last.
    ''' </summary>
    Public Sub ribkonum(ByVal x As Integer, ByVal hwnd As Integer)
        Dim yer As Point = My.Settings.Bir
        Try
            If (NativeMethods.GetWindowLong(New IntPtr(hwnd), WindowLongFlags.GWL_STYLE) And WS_MINIMIZE) = 0 Then
                Dim iid As New Guid("618736E0-3C3D-11CF-810C-00AA00389B71")
                Dim serit = seritbul(CType(NativeMethods.AccessibleObjectFromWindow(hwnd, OBJID_CLIENT, iid), IAccessible), x)
                Dim l, t, w, h As Integer
                serit.accLocation(l, t, w, h, 0)
                yer = New Point(l + w - formum(ps).Width, t)
                My.Settings.Bir = yer
            End If
        Catch ex As Exception
        End Try
        formum(ps).StartPosition = FormStartPosition.Manual
        formum(ps).Location = yer
    End Sub

    ''' <summary>
    ''' Walks the window's accessible objects depth first and returns the kalan-th visible
    ''' property page named Ribbon.
    ''' </summary>
    Private Function seritbul(ByVal a As IAccessible, ByRef kalan As Integer) As IAccessible
        Dim cocuklar(a.accChildCount - 1) As Object
        Dim alinan As Integer
        NativeMethods.AccessibleChildren(a, 0, cocuklar.Length, cocuklar, alinan)
        For k = 0 To alinan - 1
            Dim c = TryCast(cocuklar(k), IAccessible)
            If c Is Nothing Then Continue For
            Dim rol As New StringBuilder(255)
            NativeMethods.GetRoleText(CUInt(c.accRole(0)), rol, 255)
            If c.accName(0) = "Ribbon" AndAlso rol.ToString() = "property page" AndAlso (CInt(c.accState(0)) And MSAAStateConstants.STATE_SYSTEM_INVISIBLE) = 0 Then
                kalan -= 1
                If kalan = 0 Then Return c
            End If
            Dim bulunan = seritbul(c, kalan)
            If bulunan IsNot Nothing Then Return bulunan
        Next
        Return Nothing
    End Function
End Class
