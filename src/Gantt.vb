' Builds a Gantt-style stacked bar chart from a selected three-column table on the active sheet.
' gant1 validates the selection, then writes it as formulas onto a very hidden helper sheet. It
' charts the start and duration columns from that helper sheet, so the chart follows later edits
' to the source cells. Each run adds its block below earlier ones on the helper sheet, using the
' row offset stored in cell I2 and the module fields, which keep their values between calls. The
' ch argument chooses whether the third column already holds durations or holds end dates from
' which durations are computed.
Imports Microsoft.Office.Interop.Excel
Imports Excel = Microsoft.Office.Interop.Excel
Module Gantt
    ''' <summary>
    ''' Module-level state shared across calls: sira2 is the next free row offset on the helper
    ''' sheet and is re-read from I2 on later runs; ssd and ssd1 are the plotted data and label
    ''' ranges, and z1 is the earliest start value.
    ''' </summary>
    Dim ganttalan, ssd, ssd1 As Excel.Range, sira2, r, z1 As Integer, gasayfa, yenisayfa As Excel.Worksheet
    Sub gant1(ByVal ch As Integer)
        Dim gecerli As Boolean
        ' Index 0 is unused; bars take colours 1 to 5 in turn.
        Dim renk(5) As Long
        Dim sayfaadi As String, ad, ad1, ps As Integer
        renk(1) = RGB(204, 5, 5)
        renk(2) = RGB(5, 188, 88)
        renk(3) = RGB(5, 121, 204)
        renk(4) = RGB(242, 117, 15)
        renk(5) = RGB(121, 55, 171)
        gasayfa = Globals.ThisAddIn.Application.ActiveSheet
        ganttalan = Globals.ThisAddIn.Application.Selection
        ' check1 decides whether the table is usable; when it returns False, only the data-table
        ' error message at the end is shown and nothing is written.
        gecerli = check1(ganttalan, "gantt" + ch.ToString)
        If gecerli = True Then
            ' More than one row means a header plus at least one task.
            If (ganttalan.Rows.Count > 1) And (ganttalan.Columns.Count = 3) Then
                ganttalan.Copy()
                ' The helper sheet is created once, and later runs reuse it, continuing from the
                ' row count kept in I2.
                If varmi = False Then
                    yenisayfa = Globals.ThisAddIn.Application.Worksheets.Add
                    yenisayfa.Name = wftrad
                    varmi = True
                    yenisayfa.Range("I2").Value = 0
                    sira2 = 0

                Else
                    Globals.ThisAddIn.Application.Worksheets(wftrad).visible = XlSheetVisibility.xlSheetVisible
                    Globals.ThisAddIn.Application.Worksheets(wftrad).select()
                    yenisayfa = Globals.ThisAddIn.Application.Worksheets(wftrad)
                    sira2 = yenisayfa.Range("I2").Value
                End If
                ' Set in both branches, so the helper sheet stays out of the normal unhide list
                ' while its formulas keep feeding the chart.
                yenisayfa.Visible = XlSheetVisibility.xlSheetVeryHidden
                If ch = 1 Then

                    ' Each cell becomes a formula pointing back to its source cell, placed in
                    ' columns P to R from row sira2 + 1; with ch = 1 the third column is plotted
                    ' as the duration directly.
                    For ad = 1 To ganttalan.Rows.Count
                        For ad1 = 1 To ganttalan.Columns.Count
                            Globals.ThisAddIn.Application.Worksheets(wftrad).cells(sira2 + ad, 16 + ad1 - 1) = "='" + gasayfa.Name + "'!" + ganttalan(ad1)(ad).address
                            Globals.ThisAddIn.Application.Worksheets(wftrad).cells(sira2 + ad, 16 + ad1 - 1).numberformat = "General"
                        Next
                    Next
                Else
                    For ad = 1 To ganttalan.Rows.Count

                        For ad1 = 1 To ganttalan.Columns.Count - 1
                            Globals.ThisAddIn.Application.Worksheets(wftrad).cells(sira2 + ad, 16 + ad1 - 1) = "='" + gasayfa.Name + "'!" + ganttalan(ad1)(ad).address
                            Globals.ThisAddIn.Application.Worksheets(wftrad).cells(sira2 + ad, 16 + ad1 - 1).numberformat = "General"
                        Next
                        ' The last source column goes one column further right, to S, which leaves
                        ' R free for the computed duration.
                        Globals.ThisAddIn.Application.Worksheets(wftrad).cells(sira2 + ad, 16 + ganttalan.Columns.Count) = "='" + gasayfa.Name + "'!" + ganttalan(ganttalan.Columns.Count)(ad).address
                        Globals.ThisAddIn.Application.Worksheets(wftrad).cells(sira2 + ad, 16 + ganttalan.Columns.Count).numberformat = "General"
                        ' The header row (ad = 1) gets no duration formula. For example, a start
                        ' of 45000 in Q and an end of 45010 in S give R = S - Q = 10 days.
                        If ad > 1 Then
                            Globals.ThisAddIn.Application.Worksheets(wftrad).cells(sira2 + ad, 16 + ganttalan.Columns.Count - 1).value = "=+" + (Globals.ThisAddIn.Application.Worksheets(wftrad).cells(sira2 + ad, 16 + ganttalan.Columns.Count).address) + "-" + (Globals.ThisAddIn.Application.Worksheets(wftrad).cells(sira2 + ad, 16 + ganttalan.Columns.Count - 2).address)
                        End If

                    Next

                End If
                ' The smallest start over the data rows (header skipped) becomes the value-axis
                ' minimum, so the bars do not all begin at zero.
                z1 = Globals.ThisAddIn.Application.WorksheetFunction.Min(Globals.ThisAddIn.Application.Range(Globals.ThisAddIn.Application.Worksheets(wftrad).cells(sira2 + 2, 17), Globals.ThisAddIn.Application.Worksheets(wftrad).cells(sira2 + ganttalan.Rows.Count, 17)))
                ssd1 = Globals.ThisAddIn.Application.Range(Globals.ThisAddIn.Application.Worksheets(wftrad).cells(sira2 + 2, 16), Globals.ThisAddIn.Application.Worksheets(wftrad).cells(sira2 + ganttalan.Rows.Count, 16))
                ' Columns Q and R of the data rows: series 1 is the start and series 2 the
                ' duration, so stacking them spans each task from start to end.
                ssd = Globals.ThisAddIn.Application.Range(Globals.ThisAddIn.Application.Worksheets(wftrad).cells(sira2 + 2, 17), Globals.ThisAddIn.Application.Worksheets(wftrad).cells(sira2 + ganttalan.Rows.Count, 16 + ganttalan.Columns.Count - 1))

                r = ssd.Rows.Count
                ' r excludes the header, so r + 1 equals the selection's row count. For example, a
                ' 5-row first table fills rows 1 to 5, sira2 becomes 5, and the next table starts
                ' at row 6. Saving the value in I2 lets later runs continue from there.
                sira2 += r + 1
                yenisayfa.Range("I2").Value = sira2
                ssd.NumberFormat = "general"
                gasayfa.Select()
                Globals.ThisAddIn.Application.ActiveSheet.Shapes.AddChart.Select()
                Globals.ThisAddIn.Application.ActiveChart.SetSourceData(Source:=ssd, PlotBy:=XlRowCol.xlColumns)
                Globals.ThisAddIn.Application.ActiveChart.ChartType = XlChartType.xlBarStacked
                Globals.ThisAddIn.Application.ActiveChart.ChartArea.Width = 500
                Globals.ThisAddIn.Application.ActiveChart.ChartArea.Height = 300
                Globals.ThisAddIn.Application.ActiveChart.Shapes.AddLabel(Microsoft.Office.Core.MsoTextOrientation.msoTextOrientationHorizontal, 0, 290, 100, 15).Select()
                Globals.ThisAddIn.Application.Selection.font.size = 4
                Globals.ThisAddIn.Application.Selection.font.name = "Ravie"
                Globals.ThisAddIn.Application.Selection.font.color = RGB(255, 0, 0)
                Globals.ThisAddIn.Application.Selection.Text = "JalsaTia"
                Globals.ThisAddIn.Application.Selection.ShapeRange(1).TextFrame2.TextRange.Characters(5).Font.Fill.ForeColor.RGB = RGB(0, 256, 0)


                Globals.ThisAddIn.Application.ActiveChart.Shapes.Item(1).OnAction = 1
                Globals.ThisAddIn.Application.ActiveChart.ChartStyle = 26
                Globals.ThisAddIn.Application.ActiveChart.ChartGroups(1).GapWidth = 10
                Globals.ThisAddIn.Application.ActiveChart.Axes(XlAxisType.xlValue).MinimumScale = z1
                Globals.ThisAddIn.Application.ActiveChart.Axes(XlAxisType.xlValue).ticklabels.numberformat = "date"
                ' This second assignment replaces the previous one, so the ticks show month and
                ' year.
                Globals.ThisAddIn.Application.ActiveChart.Axes(XlAxisType.xlValue).ticklabels.numberformat = "mm.yy"
                ' With the start series unfilled, only the duration bars are visible, floating at
                ' their start dates.
                Globals.ThisAddIn.Application.ActiveChart.SeriesCollection(1).Fill.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                Globals.ThisAddIn.Application.ActiveChart.SeriesCollection(2).applydatalabels()
                Globals.ThisAddIn.Application.ActiveChart.SeriesCollection(2).datalabels.font.name = "Comic Sans MS"
                Globals.ThisAddIn.Application.ActiveChart.SeriesCollection(2).datalabels.font.fontstyle = "bold"


                Globals.ThisAddIn.Application.ActiveChart.Legend.Delete()
                ' Axis units are days, so 31 gives roughly monthly ticks.
                Globals.ThisAddIn.Application.ActiveChart.Axes(XlAxisType.xlValue, XlAxisGroup.xlPrimary).majorunit = 31
                Globals.ThisAddIn.Application.ActiveChart.SeriesCollection(1).format.shadow.transparency = 1
                ' Task names from column P of the helper sheet label the categories.
                Globals.ThisAddIn.Application.ActiveChart.SeriesCollection(1).xValues = "=" & yenisayfa.Name & "!" & ssd1.Address
                For ad = 1 To r
                    ' Both branches give the same cycle 1 to 5; for example, ad = 7 gives ((7 - 1)
                    ' Mod 5) + 1 = 2.
                    If ad < 6 Then
                        ps = ad
                    Else
                        ps = ((ad - 1) Mod 5) + 1

                    End If
                    Globals.ThisAddIn.Application.ActiveChart.SeriesCollection(2).Points(ad).Format.Fill.ForeColor.RGB = renk(ps)

                    Globals.ThisAddIn.Application.ActiveChart.SeriesCollection(2).Points(ad).Format.Fill.transparency = 0.15
                    Globals.ThisAddIn.Application.ActiveChart.SeriesCollection(2).Points(ad).Format.line.ForeColor.RGB = RGB(0, 0, 255)
                    Globals.ThisAddIn.Application.ActiveChart.SeriesCollection(2).Points(ad).Format.line.weight = 1


                Next

                ' The sheet name uses the already advanced sira2, which grows on each run, so
                ' successive charts moved to new sheets get different names.
                If DialogGA.ys2 = True Then
                    sayfaadi = "PXGA" + sira2.ToString
                    Globals.ThisAddIn.Application.ActiveChart.Location(XlChartLocation.xlLocationAsNewSheet, sayfaadi)
                    ThisAddIn.formum(ThisAddIn.ps).Hide()
                Else
                    Globals.ThisAddIn.Application.ActiveChart.ChartArea.Select()
                End If


            Else
                MsgBox("Table must have 3 columns and at least 2 rows")

            End If
        Else
            MsgBox("Non-numeric value for numeric field in Table", MsgBoxStyle.OkOnly, "Data Table Error")
        End If
    End Sub

End Module
