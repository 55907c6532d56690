' Stand-in for Excel itself: it opens each workbook in a window of its own, loads the add-in as
' Excel does (creates ThisAddIn, hands it the Application, raises its Startup, creates its ribbon)
' and runs typed commands, one a line, on the windows' thread, so that the add-in's dialogs,
' message boxes and panes are real windows. Each window that opens is printed.
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.Office.Tools
Imports Microsoft.Office.Tools.Ribbon
Imports Excel = Microsoft.Office.Interop.Excel

Public Class ExcelHost
    Public ReadOnly Property Application As New Excel.Application
    Public ReadOnly Property AddIn As AddInBase
    Private ReadOnly Output As TextWriter
    Private ReadOnly Windows As New List(Of Form)
    ''' <summary>The open windows of the add-in, in the order they opened.</summary>
    Private ReadOnly Shown As New List(Of Form)
    Private ReadOnly Lines As New Queue(Of String)
    Private Ended, Waiting, Pending As Boolean
    Private Depth As Integer
    Private Context As ApplicationContext

    Public Sub New(ByVal output As TextWriter, Optional ByVal file As String = Nothing)
        Me.Output = output
        Open(file, False)
        Dim t = Assembly.Load("JalsaTia").GetTypes().First(Function(x) GetType(AddInBase).IsAssignableFrom(x))
        _AddIn = CType(Activator.CreateInstance(t, New Factory()), AddInBase)
        AddIn.Start(Application)
        For Each ribbonTab In AddIn.Ribbons.SelectMany(Function(r) r.Tabs)
            output.WriteLine("ribbon tab " & ribbonTab.Label & ": " & String.Join("; ", ribbonTab.Groups.Select(Function(g) g.Label & " [" & String.Join(", ", g.Items.Select(Function(b) b.Label)) & "]")))
        Next
        AddHandler System.Windows.Forms.Application.Idle, AddressOf OnIdle
    End Sub

    Private Sub Open(ByVal file As String, Optional ByVal raiseEvents As Boolean = True)
        Dim f As New Form With {.Width = 1000, .Height = 700}
        f.Show()
        Windows.Add(f)
        f.Text = "Excel - " & Application.OpenWorkbook(f.Handle.ToInt32(), file, raiseEvents).Name
    End Sub

    ''' <summary>Runs the commands in order and returns when they are done.</summary>
    Public Sub Run(ParamArray commands() As String)
        For Each c In commands
            Lines.Enqueue(c)
        Next
        Ended = True
        RunLoop(Sub() Post())
    End Sub

    ''' <summary>Runs the lines typed on input until it ends or says quit.</summary>
    Public Sub RunConsole(ByVal input As TextReader)
        Dim first = Windows(0)
        Dim reader As New Threading.Thread(
            Sub()
                Dim line = input.ReadLine()
                While line IsNot Nothing
                    Dim l = line
                    first.BeginInvoke(New Action(Sub() Add(l)))
                    line = input.ReadLine()
                End While
                first.BeginInvoke(New Action(Sub() Add(Nothing)))
            End Sub) With {.IsBackground = True}
        Ended = False
        RunLoop(Sub() reader.Start())
    End Sub

    Private Sub RunLoop(ByVal start As Action)
        Context = New ApplicationContext
        Waiting = True
        start()
        System.Windows.Forms.Application.Run(Context)
    End Sub

    Private Sub Add(ByVal line As String)
        If line Is Nothing Then Ended = True Else Lines.Enqueue(line)
        If Waiting Then Post()
    End Sub

    ''' <summary>
    ''' One command at a time: the next is posted when a command returns, or when it waits in a
    ''' modal dialog, so that the next command (press OK, say) answers that dialog.
    ''' </summary>
    Private Sub Post()
        Waiting = False
        Pending = True
        Windows(0).BeginInvoke(New Action(AddressOf NextCommand))
    End Sub

    Private Sub NextCommand()
        Pending = False
        ShowNewWindows()
        If Lines.Count = 0 Then
            If Not Ended Then
                Waiting = True
            ElseIf Depth > 0 Then
                For Each f In Dialogs().Where(Function(x) x.Modal)
                    f.Close()
                Next
            Else
                Context.ExitThread()
            End If
            Return
        End If
        Dim line = Lines.Dequeue()
        Output.WriteLine("> " & line)
        Depth += 1
        Try
            Execute(line)
        Catch ex As Exception
            Output.WriteLine("error: " & ex.Message)
        Finally
            Depth -= 1
        End Try
        ShowNewWindows()
        If Depth = 0 Then Post()
    End Sub

    Private Sub OnIdle(ByVal sender As Object, ByVal e As EventArgs)
        ShowNewWindows()
        If Depth > 0 AndAlso Not Pending AndAlso Dialogs().Any(Function(f) f.Modal) Then Post()
    End Sub

    Private Sub Execute(ByVal line As String)
        Dim k = line.IndexOf(" "c)
        Dim word = If(k < 0, line, line.Substring(0, k)).ToLowerInvariant(), rest = If(k < 0, "", line.Substring(k + 1))
        Dim book = Application.ActiveWorkbook
        Select Case word
            Case "put"
                k = (rest & " ").IndexOf(" "c)
                Application.Edit(CType(Application.ActiveSheet, Excel.Worksheet).Range(rest.Substring(0, k)), Typed(Mid(rest, k + 2)))
            Case "select"
                CType(Application.ActiveSheet, Excel.Worksheet).Range(rest).Select()
            Case "sheet"
                Dim sheet As Object = book.Sheets(rest)
                sheet.Activate()
            Case "click"
                AddIn.Ribbons.SelectMany(Function(r) r.Tabs).SelectMany(Function(t) t.Groups).SelectMany(Function(g) g.Items).First(Function(b) b.Label = rest).PerformClick()
            Case "check", "uncheck"
                Dim box As Object = Find(rest, GetType(CheckBox), GetType(RadioButton))
                box.Checked = (word = "check")
            Case "press"
                CType(Find(rest, GetType(Button)), Button).PerformClick()
            Case "show"
                Output.WriteLine(book.Describe())
            Case "new"
                Open(Nothing)
            Case "open"
                Open(Path.GetFullPath(rest))
            Case "save"
                book.SaveAs(Path.GetFullPath(rest))
            Case "quit"
                Lines.Clear()
                Ended = True
            Case Else
                Output.WriteLine("unknown command: " & word)
        End Select
    End Sub

    ''' <summary>What a user types into a cell: a number, a date as yyyy-mm-dd, =formula or text.</summary>
    Private Shared Function Typed(ByVal text As String) As Object
        Dim d As Double, t As DateTime
        If text = "" Then Return Nothing
        If text.StartsWith("=") Then Return text
        If DateTime.TryParseExact(text, "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, t) Then Return t
        If Double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return d
        Return text
    End Function

    Private Shared Iterator Function All(ByVal parent As Control) As IEnumerable(Of Control)
        For Each c As Control In parent.Controls
            Yield c
            For Each d In All(c)
                Yield d
            Next
        Next
    End Function

    ''' <summary>The add-in's open windows that have buttons: dialogs and message boxes.</summary>
    Private Function Dialogs() As List(Of Form)
        Return Shown.Where(Function(f) f.Visible AndAlso (Not f.Modal OrElse f.DialogResult = DialogResult.None) AndAlso All(f).OfType(Of Button)().Any()).ToList()
    End Function

    ''' <summary>A control by its text, in the topmost open dialog that has it.</summary>
    Private Function Find(ByVal text As String, ParamArray kinds() As Type) As Control
        For Each f In Enumerable.Reverse(Dialogs())
            Dim c = All(f).FirstOrDefault(Function(x) kinds.Any(Function(t) t.IsInstanceOfType(x)) AndAlso x.Text.Replace("&", "") = text)
            If c IsNot Nothing Then Return c
        Next
        Throw New ArgumentException("no """ & text & """ in an open dialog")
    End Function

    Private Sub ShowNewWindows()
        Shown.RemoveAll(Function(f) Not f.Visible)
        For Each f In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().ToList()
            If f.Visible AndAlso Not Windows.Contains(f) AndAlso Not Shown.Contains(f) Then
                Shown.Add(f)
                Dim message = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Dim text = If(message IsNot Nothing, CStr(message.GetValue(f)), String.Join(" | ", All(f).OfType(Of Label)().Select(Function(l) l.Text)))
                Output.WriteLine("window " & If(f.Text = "", f.Name, f.Text) & ": " & text)
            End If
        Next
    End Sub

    ''' <summary>Excel closes: the add-in shuts down and the windows close.</summary>
    Public Sub Close()
        RemoveHandler System.Windows.Forms.Application.Idle, AddressOf OnIdle
        AddIn.Stop()
        For Each f In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().ToList()
            f.Close()
        Next
    End Sub
End Class
