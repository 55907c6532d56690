' Stand-in for Excel's object model: charts, their series and points, chart objects, text labels
' and the format objects under them. A chart knows its source range and the values it plots,
' and raises Calculate when they change after an edit; what the add-in sets on fills, lines,
' fonts, labels, axes and the legend is kept, can be read back, and is saved with the workbook.
Imports System.Dynamic
Imports System.Globalization
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Interop.Excel

    ''' <summary>
    ''' A format object (fill, line, font, data label, axis, chart group...): each member that is
    ''' set is kept under its name, and a member that was never set is a new Bag, so that
    ''' .Format.Fill.ForeColor.RGB = x works at any depth. Late-bound reads arrive as calls: Delete()
    ''' and Select() are marked, and a call with arguments, such as Characters(5), gives the part
    ''' that they name.
    ''' </summary>
    Public Class Bag
        Inherits DynamicObject
        Friend ReadOnly Items As New SortedDictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Friend Function Child(ByVal name As String) As Object
            Dim v As Object = Nothing
            If Not Items.TryGetValue(name, v) Then
                v = New Bag
                Items(name) = v
            End If
            Return v
        End Function

        ''' <summary>
        ''' Any member name is accepted and a member that was never set gives a new Bag, whereas
        ''' Excel's objects raise an error for a name they do not have.
        ''' </summary>
        Public Overrides Function TryGetMember(ByVal binder As GetMemberBinder, ByRef result As Object) As Boolean
            result = Child(binder.Name)
            Return True
        End Function

        Public Overrides Function TrySetMember(ByVal binder As SetMemberBinder, ByVal value As Object) As Boolean
            Items(binder.Name) = value
            Return True
        End Function

        ''' <summary>
        ''' Delete() and Select() here only record True under their name and change nothing else,
        ''' unlike Excel, where Delete removes the element and Select changes the selection.
        ''' </summary>
        Public Overrides Function TryInvokeMember(ByVal binder As InvokeMemberBinder, ByVal args() As Object, ByRef result As Object) As Boolean
            If args.Length > 0 Then
                result = Child(binder.Name & "(" & String.Join(",", args) & ")")
            ElseIf {"Delete", "Select"}.Contains(binder.Name, StringComparer.OrdinalIgnoreCase) Then
                Items(binder.Name) = True
                result = Nothing
            Else
                result = Child(binder.Name)
            End If
            Return True
        End Function

        Friend Sub Describe(ByVal prefix As String, ByVal lines As List(Of String))
            For Each kv In Items
                If TypeOf kv.Value Is Bag Then
                    CType(kv.Value, Bag).Describe(prefix & kv.Key & ".", lines)
                ElseIf TypeOf kv.Value Is String Then
                    lines.Add(prefix & kv.Key & "=""" & CStr(kv.Value).Replace(vbLf, "\n") & """")
                Else
                    lines.Add(prefix & kv.Key & "=" & Convert.ToString(kv.Value, CultureInfo.InvariantCulture))
                End If
            Next
        End Sub

        Friend Function ToXml(ByVal name As String) As XElement
            Dim x As New XElement(name)
            For Each kv In Items
                If TypeOf kv.Value Is Bag Then
                    Dim b = CType(kv.Value, Bag).ToXml("bag")
                    b.SetAttributeValue("key", kv.Key)
                    x.Add(b)
                Else
                    Dim v = kv.Value
                    If TypeOf v Is [Enum] Then v = Convert.ToInt32(v)
                    x.Add(New XElement("v", New XAttribute("key", kv.Key), New XAttribute("type", Type.GetTypeCode(v?.GetType())), Convert.ToString(v, CultureInfo.InvariantCulture)))
                End If
            Next
            Return x
        End Function

        Friend Overridable Sub Load(ByVal x As XElement)
            For Each e In x.Elements("bag")
                Dim b As New Bag
                b.Load(e)
                Items(e.@key) = b
            Next
            For Each e In x.Elements("v")
                Dim t = CType([Enum].Parse(GetType(TypeCode), e.@type), TypeCode)
                Items(e.@key) = If(t = TypeCode.Empty, Nothing, Convert.ChangeType(e.Value, t, CultureInfo.InvariantCulture))
            Next
        End Sub
    End Class

    Public Class Chart
        Public Event Calculate()
        Friend ReadOnly Book As Workbook
        Friend ReadOnly SeriesList As New List(Of Series)
        ''' <summary>Axes, chart groups, elements and style.</summary>
        Friend ReadOnly Props As New Bag
        Friend Source As Range
        Public Property Parent As Object
        Public Property Name As String
        Public Property ChartType As XlChartType
        Public ReadOnly Property ChartArea As ChartArea
        Public ReadOnly Property Legend As New Legend
        Public ReadOnly Property Shapes As Shapes

        Friend Sub New(ByVal book As Workbook)
            Me.Book = book
            ChartArea = New ChartArea(Me)
            Shapes = New Shapes(Nothing, Me)
        End Sub

        ''' <summary>
        ''' Only a setter is given here, so reading ChartStyle fails late-bound, while Excel's
        ''' Chart.ChartStyle can be read as well as written.
        ''' </summary>
        Public WriteOnly Property ChartStyle As Object
            Set(ByVal value As Object)
                Props.Items("ChartStyle") = value
            End Set
        End Property

        ''' <summary>
        ''' As Excel reads a range by columns: a first column of text gives the categories, a
        ''' first row of text the series names (both when the top-left cell is empty), and each
        ''' other column one series.
        ''' </summary>
        Public Sub SetSourceData(ByVal Source As Range, Optional ByVal PlotBy As Object = Nothing)
            ' PlotBy is ignored in this stub and the range is always split by columns, unlike
            ' Excel, where xlRows makes each row a series.
            Me.Source = Source
            SeriesList.Clear()
            Dim rows = Source.Bottom - Source.Top + 1, cols = Source.Right - Source.Left + 1
            Dim blank = Source.At(1, 1).Value Is Nothing
            Dim cats = cols > 1 AndAlso (blank OrElse Enumerable.Range(Math.Min(2, rows), Math.Max(rows - 1, 1)).All(Function(r) IsText(Source.At(r, 1).Value)))
            Dim names = rows > 1 AndAlso (blank OrElse Enumerable.Range(Math.Min(2, cols), Math.Max(cols - 1, 1)).All(Function(c) IsText(Source.At(1, c).Value)))
            Dim first = If(names, 2, 1)
            For c = If(cats, 2, 1) To cols
                Dim s As New Series(Me)
                If names Then s.NameRange = Source.At(1, c)
                s.ValueRange = Source.Sheet.Range(Source.At(first, c), Source.At(rows, c))
                If cats Then s.XRange = Source.Sheet.Range(Source.At(first, 1), Source.At(rows, 1))
                SeriesList.Add(s)
            Next
        End Sub

        Private Shared Function IsText(ByVal v As Object) As Boolean
            Return TypeOf v Is String AndAlso CStr(v) <> ""
        End Function

        Public Function SeriesCollection(Optional ByVal Index As Object = Nothing) As Object
            If Index Is Nothing Then Return New SeriesCollection(Me)
            ' Only a number is taken as the index here, since CInt is applied to it, while Excel's
            ' SeriesCollection also accepts a series name.
            Return SeriesList(CInt(Index) - 1)
        End Function

        Public Function Axes(Optional ByVal Type As Object = Nothing, Optional ByVal AxisGroup As Object = Nothing) As Object
            ' With Type omitted this gives the Bag keyed by axis type 0 rather than the whole Axes
            ' collection that Excel returns when Axes is called without arguments.
            Return Props.Child("Axes(" & CInt(Type) & "," & CInt(If(AxisGroup, 1)) & ")")
        End Function

        Public Function ChartGroups(Optional ByVal Index As Object = Nothing) As Object
            ' With Index omitted this gives the Bag keyed "ChartGroups(0)", whereas Excel returns
            ' the ChartGroups collection when no index is passed.
            Return Props.Child("ChartGroups(" & CInt(Index) & ")")
        End Function

        Public Sub SetElement(ByVal Element As MsoChartElementType)
            Props.Items("SetElement(" & Element.ToString() & ")") = True
        End Sub

        ''' <summary>As a new sheet, the chart leaves its chart object for a chart sheet of its own
        ''' (Chart1, Chart2... unless named), which becomes the active sheet.</summary>
        Public Function Location(ByVal Where As XlChartLocation, Optional ByVal Name As Object = Nothing) As Chart
            ' Only xlLocationAsNewSheet is handled in this stub; any other location leaves the
            ' chart where it is and just returns it, while Excel's xlLocationAsObject moves the
            ' chart onto the named worksheet.
            If Where = XlChartLocation.xlLocationAsNewSheet Then
                Dim holder = CType(Parent, ChartObject)
                holder.Sheet.ChartList.Remove(holder)
                Dim n = 1
                While Book.Sheets.Find("Chart" & n) IsNot Nothing
                    n += 1
                End While
                Me.Name = If(CStr(Name), "Chart" & n)
                Parent = Book
                Book.SheetList.Insert(Book.SheetList.IndexOf(holder.Sheet), Me)
                Activate()
            End If
            Return Me
        End Function

        Public Sub Activate()
            Book.ActiveSheet = Me
            Book.ActiveChart = Me
            Book.Selection = ChartArea
        End Sub

        ''' <summary>What the chart plots now: its series' names, values and categories.</summary>
        Friend Function Plot() As String
            Return String.Join(";", SeriesList.Select(Function(s) s.Plot()))
        End Function

        Friend Sub OnCalculate()
            RaiseEvent Calculate()
        End Sub

        Friend Function ToXml(ParamArray where() As XAttribute) As XElement
            Dim x As New XElement("chart", where, New XAttribute("type", CInt(ChartType)), Props.ToXml("props"), ChartArea.ToXml("area"), Legend.ToXml("legend"))
            If Parent Is Book Then x.SetAttributeValue("name", Name)
            If Source IsNot Nothing Then x.SetAttributeValue("source", "='" & Source.Sheet.Name & "'!" & Source.Address)
            x.Add(SeriesList.Select(Function(s) s.ToXml()))
            x.Add(Shapes.Labels.Select(Function(l) l.ToXml("label")))
            Return x
        End Function

        Friend Sub Load(ByVal x As XElement)
            ChartType = CType(CInt(x.@type), XlChartType)
            Name = x.@name
            If x.@source IsNot Nothing Then Source = Book.Resolve(x.@source)
            Props.Load(x.Element("props"))
            ChartArea.Load(x.Element("area"))
            Legend.Load(x.Element("legend"))
            For Each e In x.Elements("series")
                Dim s As New Series(Me)
                s.Load(e)
                SeriesList.Add(s)
            Next
            For Each e In x.Elements("label")
                Dim l As New Shape(Me)
                l.Load(e)
                Shapes.Labels.Add(l)
            Next
        End Sub

        Friend Sub Describe(ByVal lines As List(Of String))
            Dim where = If(TypeOf Parent Is ChartObject, CType(Parent, ChartObject).Name & " on " & CType(Parent, ChartObject).Sheet.Name, "chart sheet " & Name)
            lines.Add("chart " & where & ": " & ChartType.ToString() & If(Source Is Nothing, "", ", source " & Source.Sheet.Name & "!" & Source.Address))
            Dim items As New List(Of String)
            ChartArea.Describe("ChartArea.", items)
            Legend.Describe("Legend.", items)
            Props.Describe("", items)
            lines.AddRange(items.Select(Function(i) "  " & i))
            For i = 1 To SeriesList.Count
                SeriesList(i - 1).Describe(i, lines)
            Next
            For i = 1 To Shapes.Labels.Count
                Dim l = Shapes.Labels(i - 1), parts As New List(Of String)
                l.Describe("", parts)
                Dim f As Object = Nothing
                If l.Items.TryGetValue("Formula", f) Then parts.Add("shows """ & Convert.ToString(Book.Resolve(CStr(f)).Value, CultureInfo.InvariantCulture) & """")
                lines.Add("  label " & i & ": " & String.Join(" ", parts))
            Next
        End Sub
    End Class

    Public Class ChartObject
        Public Property Name As String
        Public ReadOnly Property Chart As Chart
        Friend ReadOnly Sheet As Worksheet

        Friend Sub New(ByVal sheet As Worksheet, ByVal chart As Chart, ByVal name As String)
            Me.Sheet = sheet
            Me.Chart = chart
            Me.Name = name
            chart.Parent = Me
        End Sub

        ''' <summary>As in Excel, only a chart on the active sheet can be selected.</summary>
        Public Sub [Select]()
            If Sheet.Book.ActiveSheet IsNot Sheet Then Throw New InvalidOperationException("Select method of ChartObject class failed")
            Sheet.Book.ActiveChart = Chart
            Sheet.Book.Selection = Me
        End Sub
    End Class

    ''' <summary>A worksheet's shapes hold its charts; a chart's shapes hold its text labels.</summary>
    Public Class Shapes
        Private ReadOnly Sheet As Worksheet
        Private ReadOnly Chart As Chart
        Friend ReadOnly Labels As New List(Of Shape)

        Friend Sub New(ByVal sheet As Worksheet, ByVal chart As Chart)
            Me.Sheet = sheet
            Me.Chart = chart
        End Sub

        Public Function AddChart() As ChartObject
            Dim o As New ChartObject(Sheet, New Chart(Sheet.Book), "Chart " & (Sheet.ChartList.Count + 1))
            Sheet.ChartList.Add(o)
            Return o
        End Function

        Public Function AddLabel(ByVal Orientation As MsoTextOrientation, ByVal Left As Single, ByVal Top As Single, ByVal Width As Single, ByVal Height As Single) As Shape
            Dim s As New Shape(Chart)
            s.Items("Place") = String.Format(CultureInfo.InvariantCulture, "{0},{1} {2}x{3}", Left, Top, Width, Height)
            Labels.Add(s)
            Return s
        End Function

        Public Function Item(ByVal Index As Object) As Shape
            ' Only a number is taken here, and it indexes the labels alone, so the charts that
            ' AddChart puts on a worksheet are not reachable through Item, unlike Excel, where
            ' Shapes.Item takes a name or number over all shapes.
            Return Labels(CInt(Index) - 1)
        End Function
    End Class

    ''' <summary>A text label on a chart: its text, formula and font are kept as set.</summary>
    Public Class Shape
        Inherits Bag
        Private ReadOnly Chart As Chart

        Friend Sub New(ByVal chart As Chart)
            Me.Chart = chart
        End Sub

        Public WriteOnly Property OnAction As String
            Set(ByVal value As String)
                Items("OnAction") = value
            End Set
        End Property

        Public Sub [Select]()
            Chart.Book.Selection = Me
        End Sub
    End Class

    Public Class ChartArea
        Inherits Bag
        Private ReadOnly Chart As Chart

        Friend Sub New(ByVal chart As Chart)
            Me.Chart = chart
        End Sub

        Public WriteOnly Property Width As Double
            Set(ByVal value As Double)
                Items("Width") = value
            End Set
        End Property

        Public WriteOnly Property Height As Double
            Set(ByVal value As Double)
                Items("Height") = value
            End Set
        End Property

        Public Sub [Select]()
            Chart.Book.ActiveChart = Chart
            Chart.Book.Selection = Me
        End Sub
    End Class

    Public Class Legend
        Inherits Bag

        Public Sub Delete()
            Items("Delete") = True
        End Sub

        Public WriteOnly Property Position As XlLegendPosition
            Set(ByVal value As XlLegendPosition)
                Items("Position") = value
            End Set
        End Property

        Public Function LegendEntries(Optional ByVal Index As Object = Nothing) As Object
            Return Child("LegendEntries(" & CInt(Index) & ")")
        End Function
    End Class

    Public Class SeriesCollection
        Private ReadOnly Chart As Chart

        Friend Sub New(ByVal chart As Chart)
            Me.Chart = chart
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Chart.SeriesList.Count
            End Get
        End Property

        Public Function NewSeries() As Series
            Dim s As New Series(Chart)
            Chart.SeriesList.Add(s)
            Return s
        End Function
    End Class

    ''' <summary>
    ''' A series plots the cells of its ranges: names, values, categories and bubble sizes are
    ''' set as references such as =Sheet1!$C$2 and read live; it has a point for each value.
    ''' </summary>
    Public Class Series
        Inherits Bag
        Private ReadOnly Chart As Chart
        Private ReadOnly PointList As New List(Of Point)
        Private FixedName As String
        Friend NameRange, ValueRange, XRange, SizeRange As Range
        Public Property ChartType As Object
        Public Property AxisGroup As Object = XlAxisGroup.xlPrimary

        Friend Sub New(ByVal chart As Chart)
            Me.Chart = chart
        End Sub

        Private Function Ref(ByVal r As Range) As String
            Return If(r Is Nothing, Nothing, "='" & r.Sheet.Name & "'!" & r.Address)
        End Function

        Private Function Resolve(ByVal reference As Object) As Range
            Return If(reference Is Nothing, Nothing, Chart.Book.Resolve(CStr(reference)))
        End Function

        Public Property Name As Object
            Get
                Return If(NameRange Is Nothing, FixedName, Convert.ToString(NameRange.Value, CultureInfo.InvariantCulture))
            End Get
            Set(ByVal value As Object)
                If CStr(value).StartsWith("=") Then NameRange = Resolve(value) Else FixedName = CStr(value)
            End Set
        End Property

        Public Property Values As Object
            Get
                Return If(ValueRange Is Nothing, New Double() {}, ValueRange.All().Select(Function(c) Range.Number(Range.Read(c))).ToArray())
            End Get
            Set(ByVal value As Object)
                ' A string reference is required here, since the value goes through CStr and
                ' Book.Resolve, unlike Excel, where Values can also be set to an array of
                ' constants.
                ValueRange = Resolve(value)
            End Set
        End Property

        Public Property XValues As Object
            Get
                Return If(XRange Is Nothing, New Object() {}, XRange.All().Select(Function(c) Range.Read(c)).ToArray())
            End Get
            Set(ByVal value As Object)
                XRange = Resolve(value)
            End Set
        End Property

        Public WriteOnly Property BubbleSizes As Object
            Set(ByVal value As Object)
                SizeRange = Resolve(value)
            End Set
        End Property

        ''' <summary>Point i exists for each value, 1 to the count of values.</summary>
        Public Function Points(ByVal Index As Object) As Object
            Dim n = CType(Values, Double()).Length, i = CInt(Index)
            If i < 1 OrElse i > n Then Throw New ArgumentOutOfRangeException("Index", "Points(" & i & ") of a series with " & n & " points")
            While PointList.Count < n
                PointList.Add(New Point)
            End While
            Return PointList(i - 1)
        End Function

        Public Sub ApplyDataLabels()
            Items("HasDataLabels") = True
        End Sub

        Public Sub Delete()
            Chart.SeriesList.Remove(Me)
        End Sub

        Friend Function Plot() As String
            Return Name & ":" & String.Join(",", CType(Values, Double())) & ":" & String.Join(",", CType(XValues, Object()))
        End Function

        Friend Overloads Function ToXml() As XElement
            Dim x = MyBase.ToXml("series")
            x.SetAttributeValue("name", If(Ref(NameRange), FixedName))
            x.SetAttributeValue("values", Ref(ValueRange))
            x.SetAttributeValue("xvalues", Ref(XRange))
            x.SetAttributeValue("sizes", Ref(SizeRange))
            x.SetAttributeValue("type", If(ChartType Is Nothing, Nothing, CStr(CInt(ChartType))))
            x.SetAttributeValue("axis", CInt(AxisGroup))
            x.Add(PointList.Select(Function(p) p.ToXml("point")))
            Return x
        End Function

        Friend Overrides Sub Load(ByVal x As XElement)
            MyBase.Load(x)
            If x.@name IsNot Nothing Then Name = x.@name
            Values = x.@values
            XValues = x.@xvalues
            BubbleSizes = x.@sizes
            If x.@type IsNot Nothing Then ChartType = CInt(x.@type)
            AxisGroup = CInt(x.@axis)
            For Each e In x.Elements("point")
                Dim p As New Point
                p.Load(e)
                PointList.Add(p)
            Next
        End Sub

        Friend Overloads Sub Describe(ByVal index As Integer, ByVal lines As List(Of String))
            Dim type = If(ChartType Is Nothing, "", " type " & CType(CInt(ChartType), XlChartType).ToString())
            lines.Add(String.Format(CultureInfo.InvariantCulture, "  series {0} ""{1}"": values {2}; categories {3};{4} axis {5}", index, Name, String.Join(" ", CType(Values, Double())), String.Join(" | ", CType(XValues, Object())), type, CInt(AxisGroup)))
            Dim items As New List(Of String)
            Describe("", items)
            If items.Count > 0 Then lines.Add("    " & String.Join(" ", items))
            For i = 1 To PointList.Count
                items.Clear()
                PointList(i - 1).Describe("", items)
                If items.Count > 0 Then lines.Add("    point " & i & ": " & String.Join(" ", items))
            Next
        End Sub
    End Class

    Public Class Point
        Inherits Bag

        Public Sub ApplyDataLabels()
            Items("HasDataLabel") = True
        End Sub
    End Class

End Namespace
