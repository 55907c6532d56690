' Builds a mirrored bar chart from a selected three-column table and keeps its data labels in step
' with the source cells afterwards. mirror1 writes linking formulas into a block of a very hidden
' worksheet named by wftrad, charts that block, and records the block's address in column E of
' that sheet, row = chart number. Cells I3 and I4 of the same sheet hold the next free row offset
' and the chart count, so blocks from successive charts stack without overlapping. Each chart is
' bound to a numbered WithEvents field whose Calculate handler calls guncelle with that number.
' mirroracilis rebinds those fields and chart-sheet handlers by scanning chart names.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Module Mirror


    ''' <summary>
    ''' One field per chart number from 1 to 49. Assigning a chart to field N makes its Calculate
    ''' event run gmrN_Calculate, which refreshes chart N. A chart numbered above 49 matches no
    ''' field and gets no handler.
    ''' </summary>
    Dim WithEvents gmr1 As Chart
    Dim WithEvents gmr2 As Chart
    Dim WithEvents gmr3 As Chart
    Dim WithEvents gmr4 As Chart
    Dim WithEvents gmr5 As Chart
    Dim WithEvents gmr6 As Chart
    Dim WithEvents gmr7 As Chart
    Dim WithEvents gmr8 As Chart
    Dim WithEvents gmr9 As Chart
    Dim WithEvents gmr10 As Chart
    Dim WithEvents gmr11 As Chart
    Dim WithEvents gmr12 As Chart
    Dim WithEvents gmr13 As Chart
    Dim WithEvents gmr14 As Chart
    Dim WithEvents gmr15 As Chart
    Dim WithEvents gmr16 As Chart
    Dim WithEvents gmr17 As Chart
    Dim WithEvents gmr18 As Chart
    Dim WithEvents gmr19 As Chart
    Dim WithEvents gmr20 As Chart
    Dim WithEvents gmr21 As Chart
    Dim WithEvents gmr22 As Chart
    Dim WithEvents gmr23 As Chart
    Dim WithEvents gmr24 As Chart
    Dim WithEvents gmr25 As Chart
    Dim WithEvents gmr26 As Chart
    Dim WithEvents gmr27 As Chart
    Dim WithEvents gmr28 As Chart
    Dim WithEvents gmr29 As Chart
    Dim WithEvents gmr30 As Chart
    Dim WithEvents gmr31 As Chart
    Dim WithEvents gmr32 As Chart
    Dim WithEvents gmr33 As Chart
    Dim WithEvents gmr34 As Chart
    Dim WithEvents gmr35 As Chart
    Dim WithEvents gmr36 As Chart
    Dim WithEvents gmr37 As Chart
    Dim WithEvents gmr38 As Chart
    Dim WithEvents gmr39 As Chart
    Dim WithEvents gmr40 As Chart
    Dim WithEvents gmr41 As Chart
    Dim WithEvents gmr42 As Chart
    Dim WithEvents gmr43 As Chart
    Dim WithEvents gmr44 As Chart
    Dim WithEvents gmr45 As Chart
    Dim WithEvents gmr46 As Chart
    Dim WithEvents gmr47 As Chart
    Dim WithEvents gmr48 As Chart
    Dim WithEvents gmr49 As Chart

    ''' <summary>
    ''' Needs a selection of a header row plus at least one data row across three columns: row
    ''' names, left-hand values and right-hand values. The chart plots the left values negated and
    ''' the right values as they are, so the two sides grow away from a shared centre line.
    ''' </summary>
    Public Sub mirror1()

        Dim alan As Excel.Range
        Dim satir, sutun, si As Integer
        Dim gecerli As Boolean
        Dim ssheet As String
        Dim sheet2 As Worksheet
        Dim labelRange As Excel.Range
        Dim sourceRange As Excel.Range
        Dim say As Integer
        Dim charty As Chart
        Dim sayfaadi As String
        Dim sayi As Integer

        sayi = 0
        alan = Globals.ThisAddIn.Application.Selection
        ' check1 with the "mirror" mode decides whether the selection's contents are acceptable.
        ' When it fails, nothing is written and only the data-table error message is shown.
        gecerli = check1(alan, "mirror")
        If gecerli = True Then
            ssheet = Globals.ThisAddIn.Application.ActiveSheet.name
            satir = alan.Rows.Count
            sutun = alan.Columns.Count
            ' The row count includes the header, so a selection of 1 row, or of any width but 3,
            ' is rejected before any sheet is created or written.
            If satir > 1 And sutun = 3 Then
                ' Waterfall.varmi records whether the helper sheet exists. It is created only on
                ' the first run and then reused for every later chart.
                If Waterfall.varmi = False Then
                    sheet2 = Globals.ThisAddIn.Application.Worksheets.Add
                    sheet2.Name = wftrad
                    Waterfall.varmi = True
                    ' I3 is the number of helper rows already used and I4 the number of charts
                    ' made so far. Both start at 0 on a new sheet.
                    sheet2.Range("I3").Value = 0
                    sheet2.Range("I4").Value = 0
                    say = 0
                    sayi = 0
                Else
                    ' On later runs both counters are read back, so the new block starts right
                    ' after the last one.
                    sheet2 = Globals.ThisAddIn.Application.Worksheets(wftrad)
                    say = sheet2.Range("I3").Value
                    sayi = sheet2.Range("I4").Value

                End If
                ' Very hidden sheets cannot be unhidden from the Excel interface, so users do not
                ' see or edit the linked block.
                sheet2.Visible = Microsoft.Office.Interop.Excel.XlSheetVisibility.xlSheetVeryHidden
                ' alan(c)(si) takes the c-th cell of the selection's top row and then the si-th
                ' cell down from it, so it addresses row si, column c. Columns T, W and X of
                ' helper row say + si receive live formulas pointing at the row name and the two
                ' value cells on the original sheet.
                For si = 2 To satir

                    Globals.ThisAddIn.Application.Worksheets(wftrad).cells(say + si, 20) = "=+'" & ssheet & "'!" + alan(1)(si).address

                    Globals.ThisAddIn.Application.Worksheets(wftrad).cells(say + si, 23) = "=+'" & ssheet & "'!" + alan(2)(si).address

                    Globals.ThisAddIn.Application.Worksheets(wftrad).cells(say + si, 24) = "=+'" & ssheet & "'!" + alan(3)(si).address

                Next
                ' The header row of the block gets only the two value headers in U and V. T stays
                ' empty, so when the chart reads T:V Excel takes the first row as series names and
                ' column T as category labels.
                Globals.ThisAddIn.Application.Worksheets(wftrad).cells(say + 1, 21) = "=+'" & ssheet & "'!" + alan(2)(1).address

                Globals.ThisAddIn.Application.Worksheets(wftrad).cells(say + 1, 22) = "=+'" & ssheet & "'!" + alan(3)(1).address

                ' U holds the negated absolute left value and V the absolute right value. With
                ' left 5 and right -3, U shows -5 and V shows 3, so both bars point outward
                ' whatever the sign of the input.
                For si = 2 To satir

                    Globals.ThisAddIn.Application.Worksheets(wftrad).cells(say + si, 21) = "=-ABS(" + Globals.ThisAddIn.Application.Worksheets(wftrad).cells(say + si, 23).address + ")"

                    Globals.ThisAddIn.Application.Worksheets(wftrad).cells(say + si, 22) = "=ABS(" + Globals.ThisAddIn.Application.Worksheets(wftrad).cells(say + si, 24).address + ")"

                Next

                ' labelRange is the W:X pair holding the untouched linked values, used later as
                ' label text and for the sign test. sourceRange is T:V, which is what the chart
                ' plots.
                labelRange = Globals.ThisAddIn.Application.Range(Globals.ThisAddIn.Application.Worksheets(wftrad).cells(say + 1, 23), Globals.ThisAddIn.Application.Worksheets(wftrad).cells(say + satir, 24))
                sourceRange = Globals.ThisAddIn.Application.Range(Globals.ThisAddIn.Application.Worksheets(wftrad).cells(say + 1, 20), Globals.ThisAddIn.Application.Worksheets(wftrad).cells(say + satir, 22))
                ' Bookkeeping for a first chart from a five-row selection, with say = 0: sayi
                ' becomes 1, E1 gets "T1:X5", and say becomes 5. A second three-row chart then
                ' uses rows 6 to 8, writes "T6:X8" to E2 and leaves say at 8.
                sayi = sayi + 1

                sheet2.Cells(sayi, 5).value = "T" + (say + 1).ToString + ":X" + (say + satir).ToString
                say = say + satir

                ' Writing the counters back right away keeps the next run from reusing these rows.
                sheet2.Range("I3").Value = say
                sheet2.Range("I4").Value = sayi

                ' Selecting the new chart makes it ActiveChart, which every following formatting
                ' call works on.
                Globals.ThisAddIn.Application.ActiveSheet.Shapes.AddChart.Select()

                ' xlColumns makes U and V the two series and T the categories.
                Globals.ThisAddIn.Application.ActiveChart.SetSourceData(sourceRange, XlRowCol.xlColumns)
                Globals.ThisAddIn.Application.ActiveChart.ChartType = XlChartType.xlBarStacked

                Globals.ThisAddIn.Application.ActiveChart.ChartArea.Width = 400
                Globals.ThisAddIn.Application.ActiveChart.ChartArea.Height = 250

                Globals.ThisAddIn.Application.ActiveChart.Shapes.AddLabel(Microsoft.Office.Core.MsoTextOrientation.msoTextOrientationHorizontal, 0, 290, 100, 15).Select()
                Globals.ThisAddIn.Application.Selection.font.size = 4
                Globals.ThisAddIn.Application.Selection.font.name = "Ravie"
                Globals.ThisAddIn.Application.Selection.font.color = RGB(255, 0, 0)
                Globals.ThisAddIn.Application.Selection.text = "JalsaTia"
                Globals.ThisAddIn.Application.Selection.ShapeRange(1).TextFrame2.TextRange.Characters(5).Font.Fill.ForeColor.RGB = RGB(0, 256, 0)
                Globals.ThisAddIn.Application.ActiveChart.Shapes.Item(1).OnAction = 1

                Globals.ThisAddIn.Application.ActiveChart.ChartStyle = 26

                ' Legend keys get fixed colour indexes because each point's fill is set one by one
                ' below, away from the series defaults.
                Globals.ThisAddIn.Application.ActiveChart.Legend.LegendEntries(1).LegendKey.Interior.ColorIndex = 23
                Globals.ThisAddIn.Application.ActiveChart.Legend.LegendEntries(2).LegendKey.Interior.ColorIndex = 50

                charty = Globals.ThisAddIn.Application.ActiveChart
                ' The chart object's name "MR" + number is the key guncelle and mirroracilis
                ' search for, and the number matches the row in column E that holds the block
                ' address.
                charty.Parent.Name = "MR" + sayi.ToString

                ' Overlap 100 puts the negative and positive bar of each category on the same row,
                ' and the small gap width keeps the rows close together.
                charty.ChartGroups(1).GapWidth = 8
                charty.ChartGroups(1).overlap = 100

                ' The low tick-label position keeps the row names at the edge instead of at zero
                ' in the middle.
                charty.Axes(XlAxisType.xlCategory, XlAxisGroup.xlPrimary).TickLabelPosition = XlTickLabelPosition.xlTickLabelPositionLow
                charty.Legend.Position = Microsoft.Office.Interop.Excel.XlLegendPosition.xlLegendPositionTop
                ' The value axis and its gridlines are removed because the left side would show
                ' negative numbers. The data labels carry the real values instead.
                charty.Axes(XlAxisType.xlValue, XlAxisGroup.xlPrimary).MajorGridlines.Delete()
                charty.Axes(XlAxisType.xlValue, XlAxisGroup.xlPrimary).Delete()
                charty.SeriesCollection(1).ApplyDataLabels()
                charty.SeriesCollection(2).ApplyDataLabels()
                charty.SeriesCollection(1).datalabels.font.name = "Comic Sans MS"
                charty.SeriesCollection(1).datalabels.font.fontstyle = "bold"
                charty.SeriesCollection(2).datalabels.font.name = "Comic Sans MS"
                charty.SeriesCollection(2).datalabels.font.fontstyle = "bold"

                ' Point u is data row u + 1 of labelRange, skipping the header. For a five-row
                ' selection, points 1 to 4 take their label text from rows 2 to 5 of W and X, so
                ' the left bar shows the original value rather than its negated plotted value.
                For u = 1 To satir - 1
                    charty.SeriesCollection(1).Points(u).DataLabel.Text = labelRange(1)(u + 1).value
                    charty.SeriesCollection(2).Points(u).DataLabel.Text = labelRange(2)(u + 1).value

                    ' The fill and label colour depend on the sign of the original value, not the
                    ' plotted one. Values above zero get one shade, and zero or negative values
                    ' get a darker shade with a different label colour.
                    If labelRange(1)(u + 1).value > 0 Then
                        charty.SeriesCollection(1).Points(u).Format.Fill.ForeColor.RGB = RGB(0, 112, 192)
                        charty.SeriesCollection(1).Points(u).DataLabel.font.color = RGB(0, 0, 0)
                    Else
                        charty.SeriesCollection(1).Points(u).Format.Fill.ForeColor.RGB = RGB(0, 32, 96)
                        charty.SeriesCollection(1).Points(u).DataLabel.font.color = RGB(256, 256, 256)
                    End If

                    If labelRange(2)(u + 1).value > 0 Then
                        charty.SeriesCollection(2).Points(u).Format.Fill.ForeColor.RGB = RGB(51, 204, 51)
                        charty.SeriesCollection(2).Points(u).DataLabel.font.color = RGB(0, 0, 0)
                    Else
                        charty.SeriesCollection(2).Points(u).Format.Fill.ForeColor.RGB = RGB(0, 130, 59)
                        charty.SeriesCollection(2).Points(u).DataLabel.font.color = RGB(256, 256, 256)
                    End If

                Next
                charty = Nothing

                ' With DialogMR.ys3 set, the chart moves to its own chart sheet "PXMR" + number
                ' and the form is hidden. ActiveChart then refers to that chart sheet, and that is
                ' what gets bound below.
                If DialogMR.ys3 = True Then
                    sayfaadi = "PXMR" & sayi.ToString
                    Globals.ThisAddIn.Application.ActiveChart.Location(XlChartLocation.xlLocationAsNewSheet, sayfaadi)
                    ThisAddIn.formum(ThisAddIn.ps).Hide()
                Else
                    Globals.ThisAddIn.Application.ActiveChart.ChartArea.Select()
                End If
                ' Binds the new chart to the field that matches its number, so its Calculate event
                ' later calls guncelle with that same number.
                Select Case sayi
                    Case 1
                        gmr1 = Globals.ThisAddIn.Application.ActiveChart
                    Case 2
                        gmr2 = Globals.ThisAddIn.Application.ActiveChart
                    Case 3
                        gmr3 = Globals.ThisAddIn.Application.ActiveChart
                    Case 4
                        gmr4 = Globals.ThisAddIn.Application.ActiveChart
                    Case 5
                        gmr5 = Globals.ThisAddIn.Application.ActiveChart
                    Case 6
                        gmr6 = Globals.ThisAddIn.Application.ActiveChart
                    Case 7
                        gmr7 = Globals.ThisAddIn.Application.ActiveChart
                    Case 8
                        gmr8 = Globals.ThisAddIn.Application.ActiveChart
                    Case 9
                        gmr9 = Globals.ThisAddIn.Application.ActiveChart
                    Case 10
                        gmr10 = Globals.ThisAddIn.Application.ActiveChart
                    Case 11
                        gmr11 = Globals.ThisAddIn.Application.ActiveChart
                    Case 12
                        gmr12 = Globals.ThisAddIn.Application.ActiveChart
                    Case 13
                        gmr13 = Globals.ThisAddIn.Application.ActiveChart
                    Case 14
                        gmr14 = Globals.ThisAddIn.Application.ActiveChart
                    Case 15
                        gmr15 = Globals.ThisAddIn.Application.ActiveChart
                    Case 16
                        gmr16 = Globals.ThisAddIn.Application.ActiveChart
                    Case 17
                        gmr17 = Globals.ThisAddIn.Application.ActiveChart
                    Case 18
                        gmr18 = Globals.ThisAddIn.Application.ActiveChart
                    Case 19
                        gmr19 = Globals.ThisAddIn.Application.ActiveChart
                    Case 20
                        gmr20 = Globals.ThisAddIn.Application.ActiveChart
                    Case 21
                        gmr21 = Globals.ThisAddIn.Application.ActiveChart
                    Case 22
                        gmr22 = Globals.ThisAddIn.Application.ActiveChart
                    Case 23
                        gmr23 = Globals.ThisAddIn.Application.ActiveChart
                    Case 24
                        gmr24 = Globals.ThisAddIn.Application.ActiveChart
                    Case 25
                        gmr25 = Globals.ThisAddIn.Application.ActiveChart
                    Case 26
                        gmr26 = Globals.ThisAddIn.Application.ActiveChart
                    Case 27
                        gmr27 = Globals.ThisAddIn.Application.ActiveChart
                    Case 28
                        gmr28 = Globals.ThisAddIn.Application.ActiveChart
                    Case 29
                        gmr29 = Globals.ThisAddIn.Application.ActiveChart
                    Case 30
                        gmr30 = Globals.ThisAddIn.Application.ActiveChart
                    Case 31
                        gmr31 = Globals.ThisAddIn.Application.ActiveChart
                    Case 32
                        gmr32 = Globals.ThisAddIn.Application.ActiveChart
                    Case 33
                        gmr33 = Globals.ThisAddIn.Application.ActiveChart
                    Case 34
                        gmr34 = Globals.ThisAddIn.Application.ActiveChart
                    Case 35
                        gmr35 = Globals.ThisAddIn.Application.ActiveChart
                    Case 36
                        gmr36 = Globals.ThisAddIn.Application.ActiveChart
                    Case 37
                        gmr37 = Globals.ThisAddIn.Application.ActiveChart
                    Case 38
                        gmr38 = Globals.ThisAddIn.Application.ActiveChart
                    Case 39
                        gmr39 = Globals.ThisAddIn.Application.ActiveChart
                    Case 40
                        gmr40 = Globals.ThisAddIn.Application.ActiveChart
                    Case 41
                        gmr41 = Globals.ThisAddIn.Application.ActiveChart
                    Case 42
                        gmr42 = Globals.ThisAddIn.Application.ActiveChart
                    Case 43
                        gmr43 = Globals.ThisAddIn.Application.ActiveChart
                    Case 44
                        gmr44 = Globals.ThisAddIn.Application.ActiveChart
                    Case 45
                        gmr45 = Globals.ThisAddIn.Application.ActiveChart
                    Case 46
                        gmr46 = Globals.ThisAddIn.Application.ActiveChart
                    Case 47
                        gmr47 = Globals.ThisAddIn.Application.ActiveChart
                    Case 48
                        gmr48 = Globals.ThisAddIn.Application.ActiveChart
                    Case 49
                        gmr49 = Globals.ThisAddIn.Application.ActiveChart
                End Select
            Else
                MsgBox("Table must have 3 columns and at least 2 rows")

            End If
        Else
            MsgBox("Non-numeric value for numeric field in Table", , "Data Table Error")

        End If

    End Sub
    ''' <summary>
    ''' Each handler passes its fixed chart number to guncelle. The number also indexes column E of
    ''' the helper sheet and forms the "MR" and "PXMR" names.
    ''' </summary>
    Private Sub gmr1_Calculate() Handles gmr1.Calculate
        guncelle(1)
    End Sub
    Private Sub gmr2_Calculate() Handles gmr2.Calculate
        guncelle(2)
    End Sub
    Private Sub gmr3_Calculate() Handles gmr3.Calculate
        guncelle(3)
    End Sub
    Private Sub gmr4_Calculate() Handles gmr4.Calculate
        guncelle(4)
    End Sub
    Private Sub gmr5_Calculate() Handles gmr5.Calculate
        guncelle(5)
    End Sub

    Private Sub gmr6_Calculate() Handles gmr6.Calculate
        guncelle(6)
    End Sub
    Private Sub gmr7_Calculate() Handles gmr7.Calculate
        guncelle(7)
    End Sub

    Private Sub gmr8_Calculate() Handles gmr8.Calculate
        guncelle(8)
    End Sub
    Private Sub gmr9_Calculate() Handles gmr9.Calculate
        guncelle(9)
    End Sub
    Private Sub gmr10_Calculate() Handles gmr10.Calculate
        guncelle(10)
    End Sub

    Private Sub gmr11_Calculate() Handles gmr11.Calculate
        guncelle(11)
    End Sub
    Private Sub gmr12_Calculate() Handles gmr12.Calculate
        guncelle(12)
    End Sub

    Private Sub gmr13_Calculate() Handles gmr13.Calculate
        guncelle(13)
    End Sub
    Private Sub gmr14_Calculate() Handles gmr14.Calculate
        guncelle(14)
    End Sub
    Private Sub gmr15_Calculate() Handles gmr15.Calculate
        guncelle(15)
    End Sub

    Private Sub gmr16_Calculate() Handles gmr16.Calculate
        guncelle(16)
    End Sub
    Private Sub gmr17_Calculate() Handles gmr17.Calculate
        guncelle(17)
    End Sub

    Private Sub gmr18_Calculate() Handles gmr18.Calculate
        guncelle(18)
    End Sub
    Private Sub gmr19_Calculate() Handles gmr19.Calculate
        guncelle(19)
    End Sub
    Private Sub gmr20_Calculate() Handles gmr20.Calculate
        guncelle(20)
    End Sub
    Private Sub gmr21_Calculate() Handles gmr21.Calculate
        guncelle(21)
    End Sub
    Private Sub gmr22_Calculate() Handles gmr22.Calculate
        guncelle(22)
    End Sub

    Private Sub gmr23_Calculate() Handles gmr23.Calculate
        guncelle(23)
    End Sub
    Private Sub gmr24_Calculate() Handles gmr24.Calculate
        guncelle(24)
    End Sub

    Private Sub gmr25_Calculate() Handles gmr25.Calculate
        guncelle(25)
    End Sub
    Private Sub gmr26_Calculate() Handles gmr26.Calculate
        guncelle(26)
    End Sub
    Private Sub gmr27_Calculate() Handles gmr27.Calculate
        guncelle(27)
    End Sub

    Private Sub gmr28_Calculate() Handles gmr28.Calculate
        guncelle(28)
    End Sub
    Private Sub gmr29_Calculate() Handles gmr29.Calculate
        guncelle(29)
    End Sub
    Private Sub gmr30_Calculate() Handles gmr30.Calculate
        guncelle(30)
    End Sub
    Private Sub gmr31_Calculate() Handles gmr31.Calculate
        guncelle(31)
    End Sub
    Private Sub gmr32_Calculate() Handles gmr32.Calculate
        guncelle(32)
    End Sub
    Private Sub gmr33_Calculate() Handles gmr33.Calculate
        guncelle(33)
    End Sub

    Private Sub gmr34_Calculate() Handles gmr34.Calculate
        guncelle(34)
    End Sub
    Private Sub gmr35_Calculate() Handles gmr35.Calculate
        guncelle(35)
    End Sub

    Private Sub gmr36_Calculate() Handles gmr36.Calculate
        guncelle(36)
    End Sub
    Private Sub gmr37_Calculate() Handles gmr37.Calculate
        guncelle(37)
    End Sub
    Private Sub gmr38_Calculate() Handles gmr38.Calculate
        guncelle(38)
    End Sub
    Private Sub gmr39_Calculate() Handles gmr39.Calculate
        guncelle(39)
    End Sub
    Private Sub gmr40_Calculate() Handles gmr40.Calculate
        guncelle(40)
    End Sub

    Private Sub gmr41_Calculate() Handles gmr41.Calculate
        guncelle(41)
    End Sub
    Private Sub gmr42_Calculate() Handles gmr42.Calculate
        guncelle(42)
    End Sub

    Private Sub gmr43_Calculate() Handles gmr43.Calculate
        guncelle(43)
    End Sub
    Private Sub gmr44_Calculate() Handles gmr44.Calculate
        guncelle(44)
    End Sub
    Private Sub gmr45_Calculate() Handles gmr45.Calculate
        guncelle(45)
    End Sub

    Private Sub gmr46_Calculate() Handles gmr46.Calculate
        guncelle(46)
    End Sub
    Private Sub gmr47_Calculate() Handles gmr47.Calculate
        guncelle(47)
    End Sub

    Private Sub gmr48_Calculate() Handles gmr48.Calculate
        guncelle(48)
    End Sub
    Private Sub gmr49_Calculate() Handles gmr49.Calculate
        guncelle(49)
    End Sub
    ''' <summary>
    ''' Refreshes the labels and colours of chart "MR" + nr, or of the chart sheet "PXMR" + nr, from
    ''' its block on the hidden sheet.
    ''' Labels are plain text, so without this they would keep showing the values from the time the
    ''' chart was created.
    ''' </summary>
    Public Sub guncelle(ByVal nr As Integer)

        Dim gecerli As Boolean
        Dim chart As String
        Dim cname As String
        Dim alan As Excel.Range
        Dim sayfa, m, p As Integer

        ' Column E, row nr, holds the T:X address of this chart's block on the helper sheet, as
        ' written by mirror1.
        chart = Globals.ThisAddIn.Application.Worksheets(wftrad).cells(nr, 5).value
        alan = Globals.ThisAddIn.Application.Worksheets(wftrad).range(chart)

        ' The block is validated again on every recalculation. If it fails, the chart is left
        ' unchanged and the error message is shown.
        gecerli = check1(alan, "mirror")
        If gecerli = True Then

            ' Only embedded chart objects carry the "MR" name. The chart-sheet case is looked up
            ' by sheet name below.
            cname = "MR" + nr.ToString
            sayfa = Globals.ThisAddIn.Application.Worksheets.Count
            Dim charty As Chart
            ' Every worksheet is scanned for the matching chart, which need not be on the active
            ' sheet, and if several charts match, the last one wins.
            For m = 1 To sayfa
                p = Globals.ThisAddIn.Application.Worksheets(m).chartobjects.count
                If p <> 0 Then
                    For n = 1 To p
                        If Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).name = cname Then
                            charty = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                        End If
                    Next
                End If
            Next
            ' A chart moved to a new sheet is the chart sheet "PXMR" + nr instead.
            For m = 1 To Globals.ThisAddIn.Application.ActiveWorkbook.Sheets.Count
                ' A chart sheet with the matching "PXMR" name overrides any embedded chart found
                ' by the scan above.
                If Globals.ThisAddIn.Application.ActiveWorkbook.Sheets(m).Name = "PXMR" + nr.ToString Then charty = Globals.ThisAddIn.Application.ActiveWorkbook.Sheets(m)
            Next

            ' Within the five-column T:X block, columns 4 and 5 are W and X, the original values.
            ' Row u + 1 skips the header, so point u gets the same text and colour rules mirror1
            ' applied when the chart was created.
            For u = 1 To alan.Rows.Count - 1

                charty.SeriesCollection(1).Points(u).DataLabel.Text = alan(4)(u + 1).value
                charty.SeriesCollection(2).Points(u).DataLabel.Text = alan(5)(u + 1).value

                If alan(4)(u + 1).value > 0 Then
                    charty.SeriesCollection(1).Points(u).Format.Fill.ForeColor.RGB = RGB(0, 112, 192)
                    charty.SeriesCollection(1).Points(u).DataLabel.font.color = RGB(0, 0, 0)
                Else
                    charty.SeriesCollection(1).Points(u).Format.Fill.ForeColor.RGB = RGB(0, 32, 96)
                    charty.SeriesCollection(1).Points(u).DataLabel.font.color = RGB(256, 256, 256)
                End If

                If alan(5)(u + 1).value > 0 Then
                    charty.SeriesCollection(2).Points(u).Format.Fill.ForeColor.RGB = RGB(51, 204, 51)
                    charty.SeriesCollection(2).Points(u).DataLabel.font.color = RGB(0, 0, 0)
                Else
                    charty.SeriesCollection(2).Points(u).Format.Fill.ForeColor.RGB = RGB(0, 130, 59)
                    charty.SeriesCollection(2).Points(u).DataLabel.font.color = RGB(256, 256, 256)
                End If


            Next
            charty = Nothing
        Else
            MsgBox("Non-numeric value for numeric field in Table", , "Data Table Error")

        End If
    End Sub

    ''' <summary>
    ''' Rebinds the numbered Calculate handlers to charts that already exist in the workbook, so
    ''' their labels refresh again after the event links have been lost. Nothing is done unless the
    ''' helper sheet is flagged as present.
    ''' </summary>
    Public Sub mirroracilis()
        Dim cname As String
        Dim kname As Integer
        Dim sayfa, m, p As Integer
        If Waterfall.varmi = True Then
            sayfa = Globals.ThisAddIn.Application.Worksheets.Count
            For m = 1 To sayfa
                p = Globals.ThisAddIn.Application.Worksheets(m).chartobjects.count
                If p <> 0 Then
                    For n = 1 To p
                        cname = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).name
                        ' A name such as "MR12" gives 12 and is bound to gmr12. Numbers outside 1
                        ' to 49 fall through the Select Case and stay unbound.
                        If cname.Substring(0, 2) = "MR" Then
                            kname = CInt(cname.Substring(2))
                            Select Case kname

                                Case 1
                                    gmr1 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 2
                                    gmr2 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 3
                                    gmr3 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 4
                                    gmr4 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 5
                                    gmr5 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 6
                                    gmr6 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 7
                                    gmr7 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 8
                                    gmr8 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 9
                                    gmr9 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 10
                                    gmr10 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 11
                                    gmr11 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 12
                                    gmr12 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 13
                                    gmr13 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 14
                                    gmr14 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 15
                                    gmr15 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 16
                                    gmr16 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 17
                                    gmr17 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 18
                                    gmr18 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 19
                                    gmr19 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 20
                                    gmr20 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 21
                                    gmr21 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 22
                                    gmr22 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 23
                                    gmr23 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 24
                                    gmr24 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 25
                                    gmr25 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 26
                                    gmr26 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 27
                                    gmr27 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 28
                                    gmr28 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 29
                                    gmr29 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 30
                                    gmr30 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 31
                                    gmr31 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 32
                                    gmr32 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 33
                                    gmr33 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 34
                                    gmr34 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 35
                                    gmr35 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 36
                                    gmr36 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 37
                                    gmr37 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 38
                                    gmr38 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 39
                                    gmr39 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 40
                                    gmr40 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 41
                                    gmr41 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 42
                                    gmr42 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 43
                                    gmr43 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 44
                                    gmr44 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 45
                                    gmr45 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 46
                                    gmr46 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 47
                                    gmr47 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 48
                                    gmr48 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                                Case 49
                                    gmr49 = Globals.ThisAddIn.Application.Worksheets(m).chartobjects(n).chart
                            End Select
                        End If
                    Next
                End If

            Next
            ' A chart moved to a sheet of its own is the chart sheet "PXMR" + number. It has no
            ' chart object to rebind, so its Calculate event is routed to guncelle directly.
            For m = 1 To Globals.ThisAddIn.Application.ActiveWorkbook.Sheets.Count
                ' Names such as "PXMR3" give 3. Sheets of the workbook that do not start with
                ' "PXMR" are skipped.
                cname = Globals.ThisAddIn.Application.ActiveWorkbook.Sheets(m).Name
                If cname.StartsWith("PXMR") Then
                    Dim nr As Integer = CInt(cname.Substring(4))
                    ' nr is declared inside the loop, so each lambda captures its own chart
                    ' number. The handler is added directly, without a WithEvents field, and
                    ' nothing in this module removes it later.
                    AddHandler CType(Globals.ThisAddIn.Application.ActiveWorkbook.Sheets(m), Chart).Calculate, Sub() guncelle(nr)
                End If
            Next
        End If

    End Sub


End Module
