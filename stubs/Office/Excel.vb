' Stand-in for Excel's object model (Microsoft.Office.Interop.Excel): the application, workbooks,
' sheets and ranges, with only the members that the add-in and the host call. Cells, values,
' formulas, number formats, styles, sheet copies and protection are handed on to ClosedXML, which
' also evaluates the formulas.
Imports System.Globalization
Imports System.IO
Imports ClosedXML.Excel
Imports DocumentFormat.OpenXml.Packaging

Namespace Microsoft.Office.Interop.Excel

    Public Class Application
        Public Event NewWorkbook(ByVal Wb As Workbook)
        Public Event WorkbookOpen(ByVal Wb As Workbook)
        Public Event WindowActivate(ByVal Wb As Workbook, ByVal Wn As Window)

        Public ReadOnly Property Workbooks As New List(Of Workbook)
        Public Property ActiveWorkbook As Workbook
        Public Property EnableEvents As Boolean = True
        Public Property CutCopyMode As Object = False
        Public ReadOnly Property WorksheetFunction As New WorksheetFunction

        ''' <summary>
        ''' With no workbook open this throws here, because the handle comes from the active
        ''' workbook's window. Excel returns its handle with or without a workbook.
        ''' </summary>
        Public ReadOnly Property Hwnd As Integer
            Get
                Return ActiveWorkbook.Window.Hwnd
            End Get
        End Property

        ''' <summary>
        ''' With no workbook open, this property, ActiveChart and Selection throw here, where Excel
        ''' returns Nothing.
        ''' </summary>
        Public ReadOnly Property ActiveSheet As Object
            Get
                Return ActiveWorkbook.ActiveSheet
            End Get
        End Property

        Public ReadOnly Property ActiveChart As Chart
            Get
                Return ActiveWorkbook.ActiveChart
            End Get
        End Property

        Public ReadOnly Property Selection As Object
            Get
                Return ActiveWorkbook.Selection
            End Get
        End Property

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return ActiveWorkbook.Worksheets
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return CType(ActiveSheet, Worksheet).Cells
            End Get
        End Property

        Public Function Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Range
            If TypeOf Cell1 Is Range Then Return CType(Cell1, Range).Sheet.Range(Cell1, Cell2)
            Return CType(ActiveSheet, Worksheet).Range(Cell1, Cell2)
        End Function

        ''' <summary>
        ''' The host opens a workbook (a new one, or the file at path) in the window hwnd and makes
        ''' it active; with raiseEvents the add-in hears of the workbook and of the window.
        ''' </summary>
        Public Function OpenWorkbook(ByVal hwnd As Integer, Optional ByVal path As String = Nothing, Optional ByVal raiseEvents As Boolean = True) As Workbook
            Dim wb As New Workbook(Me, hwnd, path)
            Workbooks.Add(wb)
            ActiveWorkbook = wb
            If raiseEvents AndAlso EnableEvents Then
                If path Is Nothing Then RaiseEvent NewWorkbook(wb) Else RaiseEvent WorkbookOpen(wb)
                RaiseEvent WindowActivate(wb, wb.Window)
            End If
            Return wb
        End Function

        ''' <summary>
        ''' A user's edit of a cell: afterwards each chart whose plotted values changed raises
        ''' Calculate, unless events are off.
        ''' </summary>
        Public Sub Edit(ByVal target As Range, ByVal value As Object)
            Dim charts = Workbooks.SelectMany(Function(w) w.Charts()).ToDictionary(Function(c) c, Function(c) c.Plot())
            target.Value = value
            For Each c In charts.Keys
                If EnableEvents AndAlso c.Plot() <> charts(c) Then c.OnCalculate()
            Next
        End Sub
    End Class

    Public Class Window
        Public ReadOnly Property Hwnd As Integer

        Friend Sub New(ByVal hwnd As Integer)
            Me.Hwnd = hwnd
        End Sub
    End Class

    Public Class WorksheetFunction
        ''' <summary>
        ''' Text given directly as an argument, even text such as "5", counts as 0 here. Excel
        ''' converts numeric text and raises an error on other text. Text and empty cells inside a
        ''' range are skipped in both.
        ''' </summary>
        Public Function Min(ParamArray Arg() As Object) As Double
            Dim all = Arg.SelectMany(Function(a) If(TypeOf a Is Range, CType(a, Range).Numbers(), {Range.Number(a)}))
            Return If(all.Any(), all.Min(), 0)
        End Function
    End Class

    Public Class Workbook
        Public ReadOnly Property Application As Application
        Public ReadOnly Property Window As Window
        Public Property Name As String
        Public ReadOnly Property Worksheets As Sheets
        Public ReadOnly Property Sheets As Sheets
        Public Property ActiveSheet As Object
        Public Property Selection As Object
        Public Property ActiveChart As Chart
        Friend ReadOnly Book As XLWorkbook
        ''' <summary>Worksheets and chart sheets, in their order.</summary>
        Friend ReadOnly SheetList As New List(Of Object)

        Friend Sub New(ByVal app As Application, ByVal hwnd As Integer, ByVal path As String)
            Application = app
            Window = New Window(hwnd)
            Worksheets = New Sheets(Me, True)
            Sheets = New Sheets(Me, False)
            If path Is Nothing Then
                Book = New XLWorkbook()
                Name = "Book" & (app.Workbooks.Count + 1)
                AddSheet()
                Return
            End If
            Book = New XLWorkbook(path)
            Name = IO.Path.GetFileName(path)
            SheetList.AddRange(Book.Worksheets.Select(Function(x) New Worksheet(Me, x)))
            Dim active = 0
            Using doc = SpreadsheetDocument.Open(path, False)
                For Each part In doc.WorkbookPart.CustomXmlParts
                    Using st = part.GetStream()
                        active = LoadCharts(XElement.Load(st))
                    End Using
                Next
            End Using
            Dim sheet As Object = SheetList(active)
            sheet.Activate()
        End Sub

        ''' <summary>A new worksheet, named as Excel names it, before the active sheet and active.</summary>
        Friend Function AddSheet() As Worksheet
            Dim n = 1
            While Sheets.Find("Sheet" & n) IsNot Nothing
                n += 1
            End While
            Dim ws As New Worksheet(Me, Book.AddWorksheet("Sheet" & n))
            SheetList.Insert(Math.Max(0, SheetList.IndexOf(ActiveSheet)), ws)
            SyncPositions()
            ws.Activate()
            Return ws
        End Function

        Friend Sub SyncPositions()
            Dim k = 1
            For Each ws In SheetList.OfType(Of Worksheet)()
                ws.XL.Position = k
                k += 1
            Next
        End Sub

        Friend Iterator Function Charts() As IEnumerable(Of Chart)
            For Each s In SheetList
                If TypeOf s Is Chart Then Yield CType(s, Chart)
                If TypeOf s Is Worksheet Then
                    For Each o In CType(s, Worksheet).ChartList
                        Yield o.Chart
                    Next
                End If
            Next
        End Function

        ''' <summary>
        ''' A reference such as =Sheet1!$A$2:$A$5 as a range. As in Excel, a sheet name with a
        ''' space, a bracket or a sign in it must be quoted: ='Sheet1 (2)'!$A$2.
        ''' </summary>
        Friend Function Resolve(ByVal reference As String) As Range
            Dim s = reference.TrimStart("="c), k = s.LastIndexOf("!"c)
            If Not s.StartsWith("'") AndAlso s.Substring(0, k).IndexOfAny(" ()-+,;&".ToCharArray()) >= 0 Then Throw New ArgumentException("invalid reference " & reference)
            Return CType(Worksheets(s.Substring(0, k).Trim("'"c)), Worksheet).Range(s.Substring(k + 1))
        End Function

        ''' <summary>
        ''' Saves the cells through ClosedXML, and the charts, with what was set on them, in a
        ''' custom XML part of the same file.
        ''' </summary>
        Public Sub SaveAs(ByVal Filename As Object)
            SyncPositions()
            Book.SaveAs(CStr(Filename))
            Dim x As New XElement("charts", New XAttribute("active", SheetList.IndexOf(ActiveSheet)))
            For Each s In SheetList
                If TypeOf s Is Chart Then x.Add(CType(s, Chart).ToXml(New XAttribute("at", SheetList.IndexOf(s))))
                If TypeOf s Is Worksheet Then
                    For Each o In CType(s, Worksheet).ChartList
                        x.Add(o.Chart.ToXml(New XAttribute("sheet", o.Sheet.Name), New XAttribute("object", o.Name)))
                    Next
                End If
            Next
            Using doc = SpreadsheetDocument.Open(CStr(Filename), True)
                Using st = doc.WorkbookPart.AddCustomXmlPart(CustomXmlPartType.CustomXml).GetStream(FileMode.Create)
                    x.Save(st)
                End Using
            End Using
            Name = IO.Path.GetFileName(CStr(Filename))
        End Sub

        ''' <summary>Adds the saved charts and gives the index of the sheet that was active.</summary>
        Private Function LoadCharts(ByVal x As XElement) As Integer
            For Each e In x.Elements("chart")
                Dim c As New Chart(Me)
                c.Load(e)
                If e.Attribute("sheet") Is Nothing Then
                    c.Parent = Me
                    SheetList.Insert(Math.Min(CInt(e.@at), SheetList.Count), c)
                Else
                    Dim ws = CType(Worksheets(e.@sheet), Worksheet)
                    ws.ChartList.Add(New ChartObject(ws, c, e.@object))
                End If
            Next
            Return CInt(x.@active)
        End Function

        ''' <summary>The active sheet's cells, then every chart of the workbook, as text.</summary>
        Public Function Describe() As String
            Dim lines As New List(Of String)
            If TypeOf ActiveSheet Is Worksheet Then CType(ActiveSheet, Worksheet).Describe(lines)
            For Each c In Charts()
                c.Describe(lines)
            Next
            Return String.Join(Environment.NewLine, lines)
        End Function
    End Class

    Public Class Sheets
        Private ReadOnly Book As Workbook
        Private ReadOnly WorksheetsOnly As Boolean

        Friend Sub New(ByVal book As Workbook, ByVal worksheetsOnly As Boolean)
            Me.Book = book
            Me.WorksheetsOnly = worksheetsOnly
        End Sub

        Private Function List() As List(Of Object)
            Return Book.SheetList.Where(Function(s) Not WorksheetsOnly OrElse TypeOf s Is Worksheet).ToList()
        End Function

        Friend Function Find(ByVal name As String) As Object
            Return List().FirstOrDefault(Function(s) String.Equals(If(TypeOf s Is Chart, CType(s, Chart).Name, CType(s, Worksheet).Name), name, StringComparison.OrdinalIgnoreCase))
        End Function

        Default Public ReadOnly Property Item(ByVal Index As Object) As Object
            Get
                ' A name with no sheet gives an ArgumentException here, and a number out of range
                ' gives an ArgumentOutOfRangeException. Excel raises a COM error for both, so a
                ' handler that catches only COMException misses these.
                If Not TypeOf Index Is String Then Return List()(CInt(Index) - 1)
                Dim s = Find(CStr(Index))
                If s Is Nothing Then Throw New ArgumentException("Subscript out of range: no sheet " & CStr(Index))
                Return s
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return List().Count
            End Get
        End Property

        ''' <summary>
        ''' This takes none of Excel's Before, After, Count or Type arguments. One worksheet always
        ''' goes before the active sheet.
        ''' </summary>
        Public Function Add() As Object
            Return Book.AddSheet()
        End Function
    End Class

    Public Interface _Worksheet
        Sub Protect(Optional ByVal Password As Object = Nothing, Optional ByVal DrawingObjects As Object = Nothing, Optional ByVal Contents As Object = Nothing, Optional ByVal Scenarios As Object = Nothing)
    End Interface

    Public Class Worksheet
        Implements _Worksheet
        Friend ReadOnly Book As Workbook
        Friend ReadOnly XL As IXLWorksheet
        Friend Selected As Range
        Friend ReadOnly ChartList As New List(Of ChartObject)
        Friend ReadOnly Conditions As New Dictionary(Of String, FormatConditions)
        Public ReadOnly Property Shapes As Shapes
        Public ReadOnly Property Cells As Range

        Friend Sub New(ByVal book As Workbook, ByVal xl As IXLWorksheet)
            Me.Book = book
            Me.XL = xl
            Selected = New Range(Me, 1, 1, 1, 1)
            Cells = New Range(Me, 1, 1, XLHelper.MaxRowNumber, XLHelper.MaxColumnNumber)
            Shapes = New Shapes(Me, Nothing)
        End Sub

        Public Property Name As String
            Get
                Return XL.Name
            End Get
            Set(ByVal value As String)
                XL.Name = value
            End Set
        End Property

        Public Property Visible As XlSheetVisibility
            Get
                Return If(XL.Visibility = XLWorksheetVisibility.Visible, XlSheetVisibility.xlSheetVisible, If(XL.Visibility = XLWorksheetVisibility.Hidden, XlSheetVisibility.xlSheetHidden, XlSheetVisibility.xlSheetVeryHidden))
            End Get
            Set(ByVal value As XlSheetVisibility)
                ' Excel refuses to hide the last visible sheet of a workbook. This setter hides it
                ' without a check, and that sheet then stays active.
                XL.Visibility = If(value = XlSheetVisibility.xlSheetVisible, XLWorksheetVisibility.Visible, If(value = XlSheetVisibility.xlSheetHidden, XLWorksheetVisibility.Hidden, XLWorksheetVisibility.VeryHidden))
                ' Hiding the active sheet activates the next visible sheet, else the one before.
                If value <> XlSheetVisibility.xlSheetVisible AndAlso Book.ActiveSheet Is Me Then
                    Dim i = Book.SheetList.IndexOf(Me)
                    Dim others = Book.SheetList.Skip(i + 1).Concat(Book.SheetList.Take(i).Reverse())
                    Dim nextSheet As Object = others.FirstOrDefault(Function(s) TypeOf s Is Chart OrElse CType(s, Worksheet).Visible = XlSheetVisibility.xlSheetVisible)
                    If nextSheet IsNot Nothing Then nextSheet.Activate()
                End If
            End Set
        End Property

        Public Function Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Range
            Dim a = Area(Cell1), b = If(Cell2 Is Nothing, a, Area(Cell2))
            Return New Range(Me, Math.Min(a.Top, b.Top), Math.Min(a.Left, b.Left), Math.Max(a.Bottom, b.Bottom), Math.Max(a.Right, b.Right))
        End Function

        Private Function Area(ByVal cell As Object) As Range
            If TypeOf cell Is Range Then Return CType(cell, Range)
            Dim x = XL.Range(CStr(cell).Replace("$", "")).RangeAddress
            Return New Range(Me, x.FirstAddress.RowNumber, x.FirstAddress.ColumnNumber, x.LastAddress.RowNumber, x.LastAddress.ColumnNumber)
        End Function

        Public Sub [Select]()
            Activate()
        End Sub

        Public Sub Activate()
            Book.ActiveSheet = Me
            Book.Selection = Selected
            Book.ActiveChart = Nothing
        End Sub

        ''' <summary>The copy is named as Excel names it, placed after a sheet (else last), and active.</summary>
        Public Sub Copy(Optional ByVal After As Object = Nothing)
            ' Excel's Copy with neither Before nor After puts the copy in a new workbook. Here the
            ' copy goes last in the same workbook, and a Before argument is not taken.
            Dim n = 2
            While Book.Sheets.Find(Name & " (" & n & ")") IsNot Nothing
                n += 1
            End While
            Dim ws As New Worksheet(Book, XL.CopyTo(Name & " (" & n & ")"))
            Book.SheetList.Insert(If(After Is Nothing, Book.SheetList.Count, Book.SheetList.IndexOf(After) + 1), ws)
            Book.SyncPositions()
            ws.Activate()
        End Sub

        ''' <summary>
        ''' Only Password is used here. DrawingObjects, Contents and Scenarios are ignored, where
        ''' Excel applies each.
        ''' </summary>
        Public Sub Protect(Optional ByVal Password As Object = Nothing, Optional ByVal DrawingObjects As Object = Nothing, Optional ByVal Contents As Object = Nothing, Optional ByVal Scenarios As Object = Nothing) Implements _Worksheet.Protect
            XL.Protect(CStr(Password))
        End Sub

        ''' <summary>
        ''' Excel also takes a chart object's name as Index. Here Index goes through CInt, so a name
        ''' that is not a number fails.
        ''' </summary>
        Public Function ChartObjects(Optional ByVal Index As Object = Nothing) As Object
            If Index Is Nothing Then Return New ChartObjects(ChartList)
            Return ChartList(CInt(Index) - 1)
        End Function

        Friend Sub Describe(ByVal lines As List(Of String))
            lines.Add("sheet " & Name & If(Visible = XlSheetVisibility.xlSheetVisible, "", " (" & Visible.ToString() & ")"))
            For Each cell In XL.CellsUsed(XLCellsUsedOptions.All)
                Dim at = New Range(Me, cell.Address.RowNumber, cell.Address.ColumnNumber, cell.Address.RowNumber, cell.Address.ColumnNumber)
                Dim parts As New List(Of String) From {at.Address.Replace("$", "")}
                If cell.HasFormula Then parts.Add("=" & cell.FormulaA1)
                Try
                    parts.Add("""" & at.Text & """")
                Catch ex As Exception
                    parts.Add("#ERROR " & ex.Message)
                End Try
                Dim st = cell.Style
                If st.NumberFormat.Format <> "" Then parts.Add("format " & st.NumberFormat.Format)
                If st.Alignment.Horizontal <> XLAlignmentHorizontalValues.General Then parts.Add(st.Alignment.Horizontal.ToString().ToLower())
                If st.Alignment.WrapText Then parts.Add("wrap")
                If st.Fill.BackgroundColor.ColorType = XLColorType.Color Then parts.Add("fill " & st.Fill.BackgroundColor.Color.Name)
                If st.Border.TopBorder <> XLBorderStyleValues.None Then parts.Add("borders")
                For Each kv In Conditions
                    If Range(kv.Key).Contains(at) Then
                        For i = 1 To kv.Value.Count
                            parts.Add("cf" & i & " " & kv.Value(i).Describe())
                        Next
                    End If
                Next
                lines.Add("  " & String.Join(" ", parts))
            Next
        End Sub
    End Class

    Public Class ChartObjects
        Private ReadOnly List As List(Of ChartObject)

        Friend Sub New(ByVal list As List(Of ChartObject))
            Me.List = list
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property
    End Class

    Public Class Lines
        Public ReadOnly Property Count As Integer

        Friend Sub New(ByVal count As Integer)
            Me.Count = count
        End Sub
    End Class

    Public Class Range
        Friend ReadOnly Sheet As Worksheet
        Friend ReadOnly Top, Left, Bottom, Right As Integer

        Friend Sub New(ByVal sheet As Worksheet, ByVal top As Integer, ByVal left As Integer, ByVal bottom As Integer, ByVal right As Integer)
            Me.Sheet = sheet
            Me.Top = top
            Me.Left = left
            Me.Bottom = bottom
            Me.Right = right
        End Sub

        ''' <summary>
        ''' Item(i) counts cells across the rows, so on one column it walks down; Item(r, c) is
        ''' relative to the top-left cell. Both may go past the range.
        ''' </summary>
        Default Public Property Item(ByVal RowIndex As Object, Optional ByVal ColumnIndex As Object = Nothing) As Object
            Get
                Return At(RowIndex, ColumnIndex)
            End Get
            Set(ByVal value As Object)
                At(RowIndex, ColumnIndex).Value = value
            End Set
        End Property

        Friend Function At(ByVal row As Object, Optional ByVal column As Object = Nothing) As Range
            Dim r, c As Integer
            If column Is Nothing Then
                Dim i = CInt(row) - 1, n = Right - Left + 1
                r = Top + i \ n
                c = Left + i Mod n
            Else
                r = Top + CInt(row) - 1
                c = Left + CInt(column) - 1
            End If
            Return New Range(Sheet, r, c, r, c)
        End Function

        Private ReadOnly Property XL As IXLRange
            Get
                Return Sheet.XL.Range(Top, Left, Bottom, Right)
            End Get
        End Property

        Friend Iterator Function All() As IEnumerable(Of IXLCell)
            For r = Top To Bottom
                For c = Left To Right
                    Yield Sheet.XL.Cell(r, c)
                Next
            Next
        End Function

        Friend Function Contains(ByVal other As Range) As Boolean
            Return other.Top >= Top AndAlso other.Bottom <= Bottom AndAlso other.Left >= Left AndAlso other.Right <= Right
        End Function

        ''' <summary>
        ''' What Excel gives for a cell: Nothing when empty, the evaluated result of a formula (a
        ''' date only where the cell is formatted as one), else the number, text or date.
        ''' </summary>
        Friend Shared Function Read(ByVal cell As IXLCell) As Object
            If Not cell.HasFormula AndAlso cell.IsEmpty() Then Return Nothing
            Dim v = cell.Value
            If TypeOf v Is DateTime AndAlso cell.HasFormula AndAlso Not IsDateFormat(cell) Then Return CDate(v).ToOADate()
            Return v
        End Function

        Private Shared Function IsDateFormat(ByVal cell As IXLCell) As Boolean
            Dim f = cell.Style.NumberFormat
            If f.Format <> "" Then Return New ExcelNumberFormat.NumberFormat(f.Format).IsDateTimeFormat
            Return f.NumberFormatId >= 14 AndAlso f.NumberFormatId <= 22
        End Function

        Friend Shared Function Number(ByVal v As Object) As Double
            If TypeOf v Is DateTime Then Return CDate(v).ToOADate()
            If TypeOf v Is Double OrElse TypeOf v Is Integer OrElse TypeOf v Is Boolean Then Return CDbl(v)
            Return 0
        End Function

        Friend Function Numbers() As IEnumerable(Of Double)
            Return All().Select(Function(c) Read(c)).Where(Function(v) TypeOf v Is Double OrElse TypeOf v Is DateTime).Select(AddressOf Number).ToList()
        End Function

        Public Property Value As Object
            Get
                ' A range of several cells gives only its top-left cell's value here, where Excel
                ' gives a two-dimensional array.
                Return Read(Sheet.XL.Cell(Top, Left))
            End Get
            Set(ByVal value As Object)
                ' Every cell gets the same value, as Excel does for a single value. An array is
                ' not spread over the cells as Excel would spread it; it fails in CDbl.
                For Each cell In All()
                    If value Is Nothing Then
                        cell.Clear(XLClearOptions.Contents)
                    ElseIf TypeOf value Is String AndAlso CStr(value).StartsWith("=") Then
                        cell.FormulaA1 = CStr(value)
                    ElseIf TypeOf value Is String Then
                        ' Text is stored as text exactly as given. Excel converts text that reads
                        ' as a number or a date when it is written to a cell formatted General.
                        cell.SetValue(CStr(value))
                    ElseIf TypeOf value Is DateTime Then
                        cell.SetValue(CDate(value))
                    ElseIf TypeOf value Is Boolean Then
                        cell.SetValue(CBool(value))
                    Else
                        cell.SetValue(CDbl(value))
                    End If
                Next
            End Set
        End Property

        Public Property Formula As Object
            Get
                Dim cell = Sheet.XL.Cell(Top, Left)
                Return If(cell.HasFormula, "=" & cell.FormulaA1, Convert.ToString(Read(cell), CultureInfo.InvariantCulture))
            End Get
            Set(ByVal value As Object)
                Me.Value = value
            End Set
        End Property

        ''' <summary>The value as a cell shows it, with its number format.</summary>
        Public ReadOnly Property Text As String
            Get
                Dim v = Value
                Dim f = Sheet.XL.Cell(Top, Left).Style.NumberFormat.Format
                If TypeOf v Is DateTime Then Return CDate(v).ToString(If(f = "", "yyyy-MM-dd", f.Replace("m", "M")), CultureInfo.InvariantCulture)
                If f = "" OrElse Not TypeOf v Is Double Then Return Convert.ToString(v, CultureInfo.InvariantCulture)
                Return New ExcelNumberFormat.NumberFormat(f).Format(v, CultureInfo.InvariantCulture)
            End Get
        End Property

        Public ReadOnly Property Address As String
            Get
                ' Whole columns or rows come out with both row and column numbers here, as
                ' $A$1:$A$1048576 for A:A, where Excel writes $A:$A.
                Dim a = "$" & XLHelper.GetColumnLetterFromNumber(Left) & "$" & Top
                If Top = Bottom AndAlso Left = Right Then Return a
                Return a & ":$" & XLHelper.GetColumnLetterFromNumber(Right) & "$" & Bottom
            End Get
        End Property

        Public ReadOnly Property Row As Integer
            Get
                Return Top
            End Get
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Return Left
            End Get
        End Property

        ''' <summary>
        ''' Rows and Columns give only a Count here, where Excel gives a range of the rows or
        ''' columns.
        ''' </summary>
        Public ReadOnly Property Rows As Lines
            Get
                Return New Lines(Bottom - Top + 1)
            End Get
        End Property

        Public ReadOnly Property Columns As Lines
            Get
                Return New Lines(Right - Left + 1)
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return Me
            End Get
        End Property

        ''' <summary>
        ''' Excel raises an error when a range is selected on a sheet that is not active. Here the
        ''' selection is set anyway, and the sheet does not become active.
        ''' </summary>
        Public Sub [Select]()
            Sheet.Selected = Me
            Sheet.Book.Selection = Me
            Sheet.Book.ActiveChart = Nothing
        End Sub

        ''' <summary>There is no clipboard here: copying only marks the copy mode, as Excel does.</summary>
        Public Sub Copy()
            Sheet.Book.Application.CutCopyMode = 1
        End Sub

        ''' <summary>
        ''' This property is write-only here. Excel's NumberFormat can also be read.
        ''' </summary>
        Public WriteOnly Property NumberFormat As Object
            Set(ByVal value As Object)
                If String.Equals(CStr(value), "General", StringComparison.OrdinalIgnoreCase) Then
                    XL.Style.NumberFormat.NumberFormatId = 0
                Else
                    XL.Style.NumberFormat.Format = CStr(value)
                End If
            End Set
        End Property

        Public WriteOnly Property HorizontalAlignment As Object
            Set(ByVal value As Object)
                ' Only centring is applied. Every other alignment leaves the cells as they are,
                ' where Excel applies it.
                If CInt(value) = XlHAlign.xlHAlignCenter Then XL.Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
            End Set
        End Property

        Public WriteOnly Property WrapText As Object
            Set(ByVal value As Object)
                XL.Style.Alignment.WrapText = CBool(value)
            End Set
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(XL)
            End Get
        End Property

        Public ReadOnly Property Borders As Borders
            Get
                Return New Borders(XL)
            End Get
        End Property

        Public ReadOnly Property FormatConditions As FormatConditions
            Get
                If Not Sheet.Conditions.ContainsKey(Address) Then Sheet.Conditions(Address) = New FormatConditions
                Return Sheet.Conditions(Address)
            End Get
        End Property
    End Class

    Public Class Interior
        Private ReadOnly XL As IXLRange

        Friend Sub New(ByVal xl As IXLRange)
            Me.XL = xl
        End Sub

        ''' <summary>An Excel colour is red + green * 256 + blue * 65536.</summary>
        Public WriteOnly Property Color As Object
            Set(ByVal value As Object)
                Dim c = CInt(value)
                XL.Style.Fill.BackgroundColor = XLColor.FromArgb(c And 255, (c >> 8) And 255, (c >> 16) And 255)
            End Set
        End Property
    End Class

    Public Class Borders
        Private ReadOnly XL As IXLRange

        Friend Sub New(ByVal xl As IXLRange)
            Me.XL = xl
        End Sub

        Public WriteOnly Property LineStyle As Object
            Set(ByVal value As Object)
                ' Any style other than continuous removes the borders here, where Excel draws a
                ' dashed, dotted or double line as asked.
                Dim style = If(CInt(value) = XlLineStyle.xlContinuous, XLBorderStyleValues.Thin, XLBorderStyleValues.None)
                XL.Style.Border.OutsideBorder = style
                XL.Style.Border.InsideBorder = style
            End Set
        End Property
    End Class

    ''' <summary>The conditional formats of a range, in priority order: Add appends.</summary>
    Public Class FormatConditions
        Private ReadOnly List As New List(Of FormatCondition)

        ''' <summary>
        ''' The conditions are only kept and listed by Describe. No cell takes their format here, as
        ''' it would in Excel.
        ''' </summary>
        Public Function Add(ByVal Type As XlFormatConditionType, Optional ByVal [Operator] As Object = Nothing, Optional ByVal Formula1 As Object = Nothing) As FormatCondition
            Dim c As New FormatCondition(List) With {.Type = Type, .[Operator] = [Operator], .Formula1 = Formula1}
            List.Add(c)
            Return c
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As FormatCondition
            Get
                Return List(CInt(Index) - 1)
            End Get
        End Property
    End Class

    Public Class FormatCondition
        Private ReadOnly Owner As List(Of FormatCondition)
        Public Property Type As XlFormatConditionType
        Public Property [Operator] As Object
        Public Property Formula1 As Object
        Public Property StopIfTrue As Object = True
        Public ReadOnly Property Font As New Bag
        Public ReadOnly Property Interior As New Bag

        Friend Sub New(ByVal owner As List(Of FormatCondition))
            Me.Owner = owner
        End Sub

        ''' <summary>Moves this condition to index 1.</summary>
        Public Sub SetFirstPriority()
            Owner.Remove(Me)
            Owner.Insert(0, Me)
        End Sub

        Friend Function Describe() As String
            Dim items As New List(Of String)
            Font.Describe("Font.", items)
            Interior.Describe("Interior.", items)
            Return String.Format("{0} {1} {2} StopIfTrue={3} {4}", Type, CType(CInt([Operator]), XlFormatConditionOperator), Formula1, StopIfTrue, String.Join(" ", items))
        End Function
    End Class

End Namespace
