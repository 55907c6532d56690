' Builds a 3D bubble chart from a selected table whose first row holds headers and whose four
' columns hold, in order, a series name, an X value, a Y value and a bubble size. After the
' selection passes Ek1.check1 and the shape check, each data row becomes its own series. Each
' series links by sheet-qualified cell formulas back to its row. Label options come from DialogBB,
' and the axis titles and a free label are linked to the header cells. At the end the chart either
' moves to its own chart sheet or stays embedded with its chart area selected.
Imports Microsoft.Office.Interop.Excel

Module Bubble
    ''' <summary>
    ''' Works on whatever is selected when called, so the selection must be a Range on the active
    ''' worksheet. Nothing is returned; problems are reported only by message boxes.
    ''' </summary>
    Public Sub bubbleyap()
        Dim NoNegativeX As Boolean = True
        Dim NoNegativeY As Boolean = True
        Dim IsValid As Boolean = True
        Dim WC As Worksheet
        Dim SH As Range
        Dim R As Range
        ' WC keeps the worksheet holding the data so the size-header label formula at the end can
        ' name that sheet.
        WC = Globals.ThisAddIn.Application.ActiveSheet
        SH = Globals.ThisAddIn.Application.Selection
        ' A False result skips all charting and shows the non-numeric message at the bottom.
        IsValid = Ek1.check1(SH, "bubble")
        If IsValid Then
            R = Globals.ThisAddIn.Application.Selection
            Dim Count As Integer
            Dim Field As Integer
            Count = R.Rows.Count      ' # of rows in selected range 
            Field = R.Columns.Count   ' # of columns in selected range 
            ' Count includes the header row, so a 6-row selection gives 5 data rows and later 5
            ' series. The width must be exactly 4 columns.
            If Count > 1 And Field = 4 Then
                For i As Integer = 1 To Count - 1
                    ' R(2) is the header cell of column 2, and .Item(i + 1) moves i rows below it,
                    ' so i from 1 to Count - 1 covers the data rows.
                    ' NoNegativeX stays True only if no negative X is found, and that later pins the
                    ' X axis minimum to 0.
                    If R.Item(2).Item(i + 1).value < 0 Then NoNegativeX = False
                    ' Same scan for the Y column; NoNegativeY later decides whether the value axis
                    ' minimum is pinned to 0.
                    If R.Item(3).Item(i + 1).value < 0 Then NoNegativeY = False
                Next

                ' Select makes the new embedded chart the ActiveChart that all following chart
                ' calls act on.
                Globals.ThisAddIn.Application.ActiveSheet.Shapes.AddChart.Select()

                Globals.ThisAddIn.Application.ActiveChart.ChartType = Microsoft.Office.Interop.Excel.XlChartType.xlBubble3DEffect
                ' Excel builds its own series from the range here; they are all removed below and
                ' rebuilt one per row.
                Globals.ThisAddIn.Application.ActiveChart.SetSourceData(R, Microsoft.Office.Interop.Excel.XlRowCol.xlColumns)

                Globals.ThisAddIn.Application.ActiveChart.ChartArea.Width = 500
                Globals.ThisAddIn.Application.ActiveChart.ChartArea.Height = 300

                Dim xx As Object

                ' Delete Default Series
                With Globals.ThisAddIn.Application.ActiveChart
                    ' The upper bound is read once, and each pass deletes index 1 while the
                    ' collection shrinks, so every original series goes.
                    For xx = 1 To .SeriesCollection.count
                        .SeriesCollection(1).delete
                    Next xx
                End With

                With Globals.ThisAddIn.Application.ActiveChart
                    ' With the collection emptied, the q-th NewSeries is always
                    ' SeriesCollection(q), which lets q index it directly.
                    For q As Integer = 1 To Count - 1
                        .SeriesCollection.NewSeries
                        ' Address gives an absolute reference, so for a sheet Data and a table
                        ' starting at A1, row q = 1 yields "='Data'!$A$2". The quotes keep sheet
                        ' names with spaces valid.
                        .SeriesCollection(q).Name = "='" + Globals.ThisAddIn.Application.ActiveSheet.name + "'!" + R(1).Item(q + 1).address
                        .SeriesCollection(q).XValues = "='" + Globals.ThisAddIn.Application.ActiveSheet.name + "'!" + R(2).Item(q + 1).address
                        .SeriesCollection(q).Values = "='" + Globals.ThisAddIn.Application.ActiveSheet.name + "'!" + R(3).Item(q + 1).address
                        .SeriesCollection(q).BubbleSizes = "='" + Globals.ThisAddIn.Application.ActiveSheet.name + "'!" + R(4).Item(q + 1).address
                        .SeriesCollection(q).ApplyDataLabels()

                        ' Values 1 to 5 map to center, left, right, above and below; any other
                        ' value leaves Excel's default label position.
                        Select Case DialogBB.pos
                            Case 1
                                .SeriesCollection(q).DataLabels.Position = Microsoft.Office.Interop.Excel.XlDataLabelPosition.xlLabelPositionCenter
                            Case 2
                                .SeriesCollection(q).DataLabels.Position = Microsoft.Office.Interop.Excel.XlDataLabelPosition.xlLabelPositionLeft
                            Case 3
                                .SeriesCollection(q).DataLabels.Position = Microsoft.Office.Interop.Excel.XlDataLabelPosition.xlLabelPositionRight
                            Case 4
                                .SeriesCollection(q).DataLabels.Position = Microsoft.Office.Interop.Excel.XlDataLabelPosition.xlLabelPositionAbove
                            Case 5
                                .SeriesCollection(q).DataLabels.Position = Microsoft.Office.Interop.Excel.XlDataLabelPosition.xlLabelPositionBelow
                        End Select

                        ' The four DialogBB flags toggle the series name, bubble size, category
                        ' and value parts of each label independently of one another.
                        If DialogBB.lbl1 = True Then
                            .SeriesCollection(q).DataLabels.showseriesname = True
                        Else
                            .SeriesCollection(q).DataLabels.showseriesname = False
                        End If

                        If DialogBB.lbl2 = True Then
                            .SeriesCollection(q).DataLabels.showbubblesize = True
                        Else
                            .SeriesCollection(q).DataLabels.showbubblesize = False
                        End If

                        If DialogBB.lbl3 = True Then
                            .SeriesCollection(q).DataLabels.showcategoryname = True
                        Else
                            .SeriesCollection(q).DataLabels.showcategoryname = False
                        End If

                        If DialogBB.lbl4 = True Then
                            .SeriesCollection(q).DataLabels.showvalue = True
                        Else
                            .SeriesCollection(q).DataLabels.showvalue = False
                        End If

                        ' A line feed separator stacks each enabled label part on its own line.
                        .SeriesCollection(q).DataLabels.Separator = vbLf
                        .SeriesCollection(q).datalabels.font.name = "Comic Sans MS"
                        .SeriesCollection(q).datalabels.font.fontstyle = "bold"
                    Next
                    ' These two elements create the axis titles, so the axistitle objects used on
                    ' the next lines exist.
                    .SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementPrimaryCategoryAxisTitleBelowAxis)
                    .SetElement(Microsoft.Office.Core.MsoChartElementType.msoElementPrimaryValueAxisTitleRotated)
                    ' Axis titles are linked to the header cells of the X and Y columns, so
                    ' renaming a header updates the chart.
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).axistitle.caption = "='" + Globals.ThisAddIn.Application.ActiveSheet.name + "'!" + R(2).Item(1).address
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).axistitle.caption = "='" + Globals.ThisAddIn.Application.ActiveSheet.name + "'!" + R(3).Item(1).address
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).axistitle.font.name = "Calibri"
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).axistitle.font.name = "Calibri"
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).axistitle.font.size = 11
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).axistitle.font.size = 11
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).axistitle.font.fontstyle = "bold"
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).axistitle.font.fontstyle = "bold"
                    ' The legend is removed because every bubble is a separate series and would
                    ' get its own entry.
                    .Legend.Delete()
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).MajorGridlines.Delete()

                    ' The minimum is pinned only when the scan found no negative value; otherwise
                    ' Excel's automatic scaling stays in place.
                    If NoNegativeX = True Then .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).minimumscale = 0
                    If NoNegativeY = True Then .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).minimumscale = 0
                End With

                ' With the chart area set to 500 by 300 points, a 50 by 25 box at (450, 150) sits
                ' at the middle of the right edge. Its formula shows the bubble-size header.
                Globals.ThisAddIn.Application.ActiveChart.Shapes.AddLabel(Microsoft.Office.Core.MsoTextOrientation.msoTextOrientationHorizontal, 450, 150, 50, 25).Select()
                Globals.ThisAddIn.Application.Selection.Formula = "='" + WC.Name + "'!" + R(4).Item(1).address
                Globals.ThisAddIn.Application.Selection.font.name = "Calibri"
                Globals.ThisAddIn.Application.Selection.font.color = RGB(0, 0, 0)
                Globals.ThisAddIn.Application.Selection.font.size = 11
                Globals.ThisAddIn.Application.Selection.font.fontstyle = "bold"

                ' A second small label at (0, 290), 100 by 15, runs along the bottom-left edge of
                ' the 300-point-high chart.
                Globals.ThisAddIn.Application.ActiveChart.Shapes.AddLabel(Microsoft.Office.Core.MsoTextOrientation.msoTextOrientationHorizontal, 0, 290, 100, 15).Select()
                Globals.ThisAddIn.Application.Selection.font.size = 4
                Globals.ThisAddIn.Application.Selection.font.name = "Ravie"
                Globals.ThisAddIn.Application.Selection.font.color = RGB(255, 0, 0)
                Globals.ThisAddIn.Application.Selection.text = "JalsaTia"
                Globals.ThisAddIn.Application.Selection.ShapeRange(1).TextFrame2.TextRange.Characters(5).Font.Fill.ForeColor.RGB = RGB(0, 256, 0)

                Globals.ThisAddIn.Application.ActiveChart.Shapes.Item(1).OnAction = 1

                ' When ys4 is set, the chart moves to a new chart sheet, which becomes the active
                ' sheet. That is why the rename on the following line prefixes "PXBB" to the new
                ' sheet's name, not the data sheet's.
                If DialogBB.ys4 = True Then
                    Globals.ThisAddIn.Application.ActiveChart.Location(Microsoft.Office.Interop.Excel.XlChartLocation.xlLocationAsNewSheet)
                    ThisAddIn.formum(ThisAddIn.ps).Hide()
                    Globals.ThisAddIn.Application.ActiveSheet.name = "PXBB" + Globals.ThisAddIn.Application.ActiveSheet.name
                Else
                    Globals.ThisAddIn.Application.ActiveChart.ChartArea.Select()
                End If

            Else
                ' Reached when the range has fewer than 2 rows or not exactly 4 columns.
                MsgBox("Table must have 4 columns and at least 2 rows")
            End If
        Else
            MsgBox("Non-numeric value for numeric field in Table", , "Data Table Error")
        End If
    End Sub
End Module
