' Builds a two-ring doughnut chart from a selected three-column table, where the first two columns
' are labels and the third holds values. The code collects the distinct first-column values
' (categories) and the distinct first/second-column pairs, then writes linking and SUMIFS/SUMIF
' formulas into a very hidden helper sheet named by wftrad. The chart is fed from that helper
' block. Pair slices are coloured to match their category's slice. Each run appends its block
' below the previous one, using the row offset kept in cell I6 of the helper sheet, so repeated
' charts share that sheet without overwriting each other.
Imports Excel = Microsoft.Office.Interop.Excel
Imports Office = Microsoft.Office.Core

Module Donut

    Sub donut2()

        ' Rows 1 and 2 of xs and xp hold the first- and second-column value and cell address of
        ' each distinct pair, and row 3 of xs holds the key that combines the two values; the
        ' bound of 100 caps how many distinct pairs fit.
        Dim xs(3, 100) As String
        ' xn and xn2 keep each distinct first-column value and its cell address, in order of first
        ' appearance.
        Dim xn(100) As String
        Dim xp(3, 100) As String
        Dim xn2(100) As String
        ' a counts distinct pairs and b counts distinct categories; both start at 1 because the
        ' first data row is stored before the loops run.
        Dim a As Integer = 1
        Dim b As Integer = 1

        Dim kontrol1 As Boolean
        Dim mxp As Long()
        Dim i As Integer
        Dim m As Integer
        Dim n As Integer

        Dim ar As Excel.Range
        Dim pr As Excel.Range
        Dim vv As Boolean = False

        Dim sayac2 As Integer
        Dim yr As Excel.Worksheet
        Dim x As Integer


        Dim shx As Excel.Worksheet
        Dim y As Integer
        Dim y0 As Integer


        ' Palette slots 1 to 20 are used; slot 0 is never read.
        ReDim mxp(20)
        i = 1
        m = 1
        n = 1


        mxp(1) = RGB(204, 5, 5)
        mxp(2) = RGB(5, 188, 88)
        mxp(3) = RGB(5, 121, 204)
        mxp(4) = RGB(242, 117, 15)
        mxp(5) = RGB(121, 55, 171)
        mxp(6) = RGB(204, 55, 55)
        mxp(7) = RGB(55, 135, 88)
        mxp(8) = RGB(5, 121, 204)
        mxp(9) = RGB(142, 117, 110)
        mxp(10) = RGB(200, 55, 200)

        mxp(11) = RGB(256, 0, 0)
        mxp(12) = RGB(0, 256, 0)
        mxp(13) = RGB(0, 0, 256)
        mxp(14) = RGB(120, 0, 0)
        mxp(15) = RGB(0, 120, 0)
        mxp(16) = RGB(0, 0, 120)
        mxp(17) = RGB(120, 120, 0)
        mxp(18) = RGB(0, 120, 120)
        mxp(19) = RGB(120, 0, 120)
        mxp(20) = RGB(50, 50, 50)



        yr = Globals.ThisAddIn.Application.ActiveSheet
        pr = Globals.ThisAddIn.Application.Selection
        y = pr.Rows.Count
        y0 = pr.Columns.Count
        ' Ek1.check1 must accept the selection for the "donut" kind before anything is read or
        ' written; otherwise only the error box at the end runs.
        kontrol1 = Ek1.check1(pr, "donut")

        If kontrol1 Then

            ' pr(k)(r) reads column k, row r of the selection, so pr(1)(1) is the top-left cell
            ' and pr(3)(y) is the last value cell.
            xn(1) = pr(1)(1).value
            xn2(1) = pr(1)(1).address()

            For sayac2 = 2 To y
                vv = True
                ' A row that repeats the most recently added category is skipped cheaply; any
                ' other row is checked against every stored category before being appended.
                If pr(1)(sayac2).value = xn(b) Then
                Else
                    For i = 1 To b
                        If pr(1)(sayac2).value = xn(i) Then
                            vv = False
                        End If

                    Next i

                    If vv = True Then
                        b = b + 1
                        xn(b) = pr(1)(sayac2).value
                        xn2(b) = pr(1)(sayac2).address()

                    End If

                End If
            Next sayac2


            xs(1, 1) = pr(1)(1).value
            xp(1, 1) = pr(1)(1).address()

            xs(2, 1) = pr(2)(1).value
            xp(2, 1) = pr(2)(1).address()

            ' The pair key combines the first two cells; for example, rows A/X, A/Y, A/X, B/X give
            ' three distinct pairs, so a ends at 3, and two categories, so b ends at 2.
            xs(3, 1) = pr(1)(1).value + pr(2)(1).value

            For sayac2 = 2 To y
                vv = True
                If pr(1)(sayac2).value + pr(2)(sayac2).value = xs(3, a) Then
                Else
                    For i = 1 To a
                        If pr(1)(sayac2).value + pr(2)(sayac2).value = xs(3, i) Then
                            vv = False
                        End If

                    Next i

                    If vv = True Then
                        a = a + 1
                        xs(3, a) = pr(1)(sayac2).value + pr(2)(sayac2).value
                        xs(2, a) = pr(2)(sayac2).value
                        xp(2, a) = pr(2)(sayac2).address()
                        xs(1, a) = pr(1)(sayac2).value
                        xp(1, a) = pr(1)(sayac2).address()

                    End If

                End If
            Next sayac2


            ' Every entry is shifted down one slot so pairs sit at indexes 0 to a-1, which is the
            ' range that all later loops use.
            For i = 0 To a - 1
                For m = 1 To 3
                    xs(m, i) = xs(m, i + 1)
                    xp(m, i) = xp(m, i + 1)

                Next m

            Next i

            For i = 0 To b - 1
                xn(i) = xn(i + 1)
                xn2(i) = xn2(i + 1)
            Next i

            ' After trimming, xn.Length equals b, and the chart loops and the offset update rely
            ' on that.
            ReDim Preserve xn(b - 1)
            ReDim Preserve xn2(b - 1)

            If y > 1 And y0 = 3 Then

                ' The helper sheet is created only once per Waterfall.varmi flag; later runs
                ' reopen it and resume at the row offset stored in I6.
                If Not Waterfall.varmi Then
                    shx = Globals.ThisAddIn.Application.Worksheets.Add()
                    shx.Name = wftrad
                    Waterfall.varmi = True
                    shx.Range("I6").Value = 0
                    shx.Range("I7").Value = 0
                    x = 0
                    sayac2 = 0
                Else
                    shx = Globals.ThisAddIn.Application.Worksheets(wftrad)
                    x = shx.Range("I6").Value
                    sayac2 = shx.Range("I7").Value

                End If

                ' Very hidden keeps the helper sheet out of the Unhide dialog while its formulas
                ' still feed the chart.
                shx.Visible = Excel.XlSheetVisibility.xlSheetVeryHidden

                ' Rows x+1 to x+a hold one pair each: column 27 links to the first label, column
                ' 28 to the second, and column 30 sums the values.
                m = 0
                For i = 0 To a - 1

                    m = m + 1

                    Globals.ThisAddIn.Application.Worksheets(wftrad).cells(x + m, 27).value = "='" & yr.Name & "'!" & xp(1, i)
                    Globals.ThisAddIn.Application.Worksheets(wftrad).cells(x + m, 28).value = "='" & yr.Name & "'!" & xp(2, i)
                    ' For pair A/X, the formula totals column 3 of the source over the rows whose
                    ' first column equals the AA link and whose second column equals the AB link.
                    Globals.ThisAddIn.Application.Worksheets(wftrad).cells(x + m, 30).formula = "=sumifs('" + yr.Name + "'!" + pr(3)(1).address() + ":" + pr(3)(y).address() + ",'" + yr.Name + "'!" + pr(1)(1).address() + ":" + pr(1)(y).address() + "," + Globals.ThisAddIn.Application.Worksheets(wftrad).cells(x + m, 27).address() + ",'" + yr.Name + "'!" + pr(2)(1).address() + ":" + pr(2)(y).address() + "," + Globals.ThisAddIn.Application.Worksheets(wftrad).cells(x + m, 28).address() + ")"

                Next i

                ' Rows x+a+1 to x+a+b hold one category each, directly under the pair rows.
                For m = 1 To b

                    Globals.ThisAddIn.Application.Worksheets(wftrad).cells(a + x + m, 28).value = "='" & yr.Name & "'!" & xn2(m - 1)
                    ' With y0 = 3 this writes into column 29 and reads the category from column
                    ' 28, giving SUMIF(pair first labels, category, pair sums); for A this is A/X
                    ' plus A/Y.
                    Globals.ThisAddIn.Application.Worksheets(wftrad).cells(x + a + m, 26 + y0).formula = "=sumif(" + Globals.ThisAddIn.Application.Range(Globals.ThisAddIn.Application.Worksheets(wftrad).cells(x + 1, 27), Globals.ThisAddIn.Application.Worksheets(wftrad).cells(x + a, 27)).Address + "," + Globals.ThisAddIn.Application.Worksheets(wftrad).cells(x + a + m, 27 + y0 - 2).address() + "," + Globals.ThisAddIn.Application.Range(Globals.ThisAddIn.Application.Worksheets(wftrad).cells(x + 1, 30), Globals.ThisAddIn.Application.Worksheets(wftrad).cells(x + a, 30)).Address + ")"

                Next m

                With Globals.ThisAddIn.Application.Worksheets(wftrad).cells(a + x + 1, 27)
                    ' The grand total of all pair sums goes into column 27 of the first category
                    ' row, where the centre label reads it.
                    .value = "=sum(" + Globals.ThisAddIn.Application.Worksheets(wftrad).cells(x + 1, 30).address() + ":" + Globals.ThisAddIn.Application.Worksheets(wftrad).cells(x + a, 30).address() + ")"

                End With

                ' ar spans column 27 from the block start; only its first a rows, the pair first
                ' labels, are read when colouring.
                ar = Globals.ThisAddIn.Application.Range(Globals.ThisAddIn.Application.Worksheets(wftrad).cells(x + 1, 27), Globals.ThisAddIn.Application.Worksheets(wftrad).cells(y + a + x, 27))
                ' pr is reused as the chart source, covering columns 28 to 30 across both pair and
                ' category rows.
                pr = Globals.ThisAddIn.Application.Range(Globals.ThisAddIn.Application.Worksheets(wftrad).cells(x + 1, 28), Globals.ThisAddIn.Application.Worksheets(wftrad).cells(b + a + x, 30))


                ' The source sheet is activated so that AddChart places the chart there and not on
                ' the hidden sheet.
                yr.Select()

                Globals.ThisAddIn.Application.ActiveSheet.Shapes.AddChart().Select()
                Globals.ThisAddIn.Application.ActiveChart.ChartType = Excel.XlChartType.xlDoughnut
                Globals.ThisAddIn.Application.ActiveChart.ChartStyle = 26
                Globals.ThisAddIn.Application.ActiveChart.ChartArea.Width = 300
                Globals.ThisAddIn.Application.ActiveChart.ChartArea.Height = 300
                Globals.ThisAddIn.Application.ActiveChart.Shapes.AddLabel(Office.MsoTextOrientation.msoTextOrientationHorizontal, 0, 290, 100, 15).Select()
                Globals.ThisAddIn.Application.Selection.font.size = 4
                Globals.ThisAddIn.Application.Selection.font.name = "Ravie"
                Globals.ThisAddIn.Application.Selection.font.color = RGB(255, 0, 0)
                Globals.ThisAddIn.Application.Selection.text = "JalsaTia"
                Globals.ThisAddIn.Application.Selection.ShapeRange(1).TextFrame2.TextRange.Characters(5).Font.Fill.ForeColor.RGB = RGB(0, 256, 0)
                Globals.ThisAddIn.Application.ActiveChart.Shapes.Item(1).OnAction = 1

                ' The loops below treat series 1 as the column-29 category totals (points a+1 to
                ' a+b) and series 2 as the column-30 pair sums (points 1 to a); the blank cells
                ' elsewhere give empty points.
                Globals.ThisAddIn.Application.ActiveChart.SetSourceData(pr, Excel.XlRowCol.xlColumns)

                With Globals.ThisAddIn.Application.ActiveChart
                    .SeriesCollection(2).ApplyDataLabels()
                    .SeriesCollection(2).DataLabels.showcategoryname = True
                    .SeriesCollection(2).DataLabels.showvalue = True
                    .SeriesCollection(2).DataLabels.Separator = vbLf

                    .SeriesCollection(1).ApplyDataLabels()
                    .SeriesCollection(1).DataLabels.showcategoryname = True
                    .SeriesCollection(1).DataLabels.showvalue = True
                    .SeriesCollection(1).DataLabels.showpercentage = True
                    .SeriesCollection(1).DataLabels.Separator = vbLf

                    .ChartGroups(1).doughnutholesize = 20

                    .Legend.Delete()
                    .SeriesCollection(1).Format.Line.Visible = Office.MsoTriState.msoTrue
                    .SeriesCollection(1).Format.Line.ForeColor.RGB = RGB(0, 0, 0)
                    .SeriesCollection(2).Format.Line.Visible = Office.MsoTriState.msoTrue
                    .SeriesCollection(2).Format.Line.ForeColor.RGB = RGB(0, 0, 0)


                    .SeriesCollection(1).datalabels.font.name = "Calibri"
                    .SeriesCollection(1).datalabels.font.fontstyle = "bold"
                    .SeriesCollection(1).datalabels.font.color = RGB(255, 255, 255)

                    .SeriesCollection(2).datalabels.font.name = "Calibri"
                    .SeriesCollection(2).datalabels.font.fontstyle = "bold"
                    .SeriesCollection(2).datalabels.font.color = RGB(255, 255, 255)


                    ' Category points follow the pair points, so they are numbered a+1 to a+b.
                    ' They are painted mxp(1..20) in turn, so colours repeat after 20 categories.
                    n = 1
                    For y = a + 1 To a + xn.Length()
                        With .SeriesCollection(1).Points(y)
                            .Format.Fill.ForeColor.RGB = mxp(n)
                        End With
                        ' Reading the fill back stores the colour Excel actually applied, so the
                        ' pair slices below match it exactly.
                        mxp(n) = .SeriesCollection(1).Points(y).Format.Fill.ForeColor.RGB
                        n = n Mod 20 + 1
                    Next y

                    For i = 0 To xn.Length - 1
                        For y = 1 To a
                            ' Category index i is zero-based and was painted mxp(i Mod 20 + 1)
                            ' above, so each pair whose first label equals that category gets the
                            ' same colour.
                            If ar(1)(y).value = xn(i) Then
                                With .SeriesCollection(2).Points(y)
                                    .Format.Fill.ForeColor.RGB = mxp(i Mod 20 + 1)
                                End With
                            End If

                        Next y
                    Next i


                    Globals.ThisAddIn.Application.ActiveChart.Shapes.AddLabel(Office.MsoTextOrientation.msoTextOrientationHorizontal, 135, 135, 50, 25).Select()
                    ' The centre label is linked by formula to the grand-total cell, so it updates
                    ' with the source data.
                    Globals.ThisAddIn.Application.Selection.Formula = "=" + shx.Name + "!" + Globals.ThisAddIn.Application.Worksheets(wftrad).cells(a + x + 1, 27).address()
                    Globals.ThisAddIn.Application.Selection.font.name = "Calibri"
                    Globals.ThisAddIn.Application.Selection.font.fontstyle = "bold"
                    Globals.ThisAddIn.Application.Selection.font.size = 12

                End With


                ' When DialogDT.ys5 is set, the chart moves to its own sheet named with a "PXDT"
                ' prefix and the form is hidden; otherwise the embedded chart stays selected.
                If DialogDT.ys5 Then
                    Globals.ThisAddIn.Application.ActiveChart.Location(Excel.XlChartLocation.xlLocationAsNewSheet)
                    Globals.ThisAddIn.Application.ActiveSheet.name = "PXDT" + Globals.ThisAddIn.Application.ActiveSheet.name
                    ThisAddIn.formum(ThisAddIn.ps).Hide()

                Else
                    Globals.ThisAddIn.Application.ActiveChart.ChartArea.Select()

                End If

                ' The offset moves past the a pair rows and b category rows just written, for
                ' example 3 + 2 = 5 rows, so the next chart's block starts below this one.
                x = x + a + xn.Length()
                shx.Range("I6").Value = x

            Else

                MsgBox("Table must have 3 columns and at least 2 rows")

            End If

        Else

            MsgBox("Non-numeric value for numeric field in Table", , "Data Table Error")

        End If

    End Sub

End Module
