' Builds waterfall charts in Excel from a selected three-column table and keeps them in step with
' later edits. kontrol checks the selection and then runs the steps in order: sayfayap finds or
' creates the helper sheet, adim1 works out each row's invisible base and visible bar into the
' module arrays, tabloyazdir writes them to the helper sheet, and grafik draws a stacked column
' chart from those cells and records it in a registry row. The module-level wfsayac picks the slot
' in every per-chart array, so each helper works on whichever chart that counter names when it is
' called. When a chart recalculates, its WithEvents handler calls hadi, which reruns adim1,
' tabloyenile and grafikyenile for that slot. After a workbook opens, yeniacilis reads the
' registry back into the arrays and re-hooks the handlers.
Option Explicit On

Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Core
Module Waterfall
    'Alan değişkeni tanımlamaları
    Dim sira As Integer

    ''' <summary>
    ''' wc is the row count of the table adim1 is working on. ppp is the layout state that adim1
    ''' dispatches on; each formul routine sets it to choose how the next row is computed.
    ''' </summary>
    Dim wc, ppp As Integer

    ''' <summary>
    ''' Colour last picked for a change bar. grafik and grafikyenile reuse it for the base of a row
    ''' that crosses zero, so both parts of that column match.
    ''' </summary>
    Dim renk As Long

    ''' <summary>
    ''' Sheet that was active when sayfayap ran; grafik returns to it and places the new chart
    ''' there.
    ''' </summary>
    Dim wfsayfa As Worksheet
    ''' <summary>
    ''' Helper sheet holding each chart's computed table, its live links and the registry rows.
    ''' </summary>
    Dim yenisayfa As Worksheet

    'Grafik nesnesi tanımlamaları
    Dim WithEvents graf1 As Chart
    ''' <summary>
    ''' Each graf-n is declared WithEvents so that its Calculate handler at the end of the module
    ''' runs once a chart is assigned to it; slot n matches chart number n.
    ''' </summary>
    Dim WithEvents graf2 As Chart
    Dim WithEvents graf3 As Chart
    Dim WithEvents graf4 As Chart
    Dim WithEvents graf5 As Chart
    Dim WithEvents graf6 As Chart
    Dim WithEvents graf7 As Chart
    Dim WithEvents graf8 As Chart
    Dim WithEvents graf9 As Chart
    Dim WithEvents graf10 As Chart
    Dim WithEvents graf11 As Chart
    Dim WithEvents graf12 As Chart
    Dim WithEvents graf13 As Chart
    Dim WithEvents graf14 As Chart
    Dim WithEvents graf15 As Chart
    Dim WithEvents graf16 As Chart
    Dim WithEvents graf17 As Chart
    Dim WithEvents graf18 As Chart
    Dim WithEvents graf19 As Chart
    Dim WithEvents graf20 As Chart
    Dim WithEvents graf21 As Chart
    Dim WithEvents graf22 As Chart
    Dim WithEvents graf23 As Chart
    Dim WithEvents graf24 As Chart
    Dim WithEvents graf25 As Chart
    Dim WithEvents graf26 As Chart
    Dim WithEvents graf27 As Chart
    Dim WithEvents graf28 As Chart
    Dim WithEvents graf29 As Chart
    Dim WithEvents graf30 As Chart
    Dim WithEvents graf31 As Chart
    Dim WithEvents graf32 As Chart
    Dim WithEvents graf33 As Chart
    Dim WithEvents graf34 As Chart
    Dim WithEvents graf35 As Chart
    Dim WithEvents graf36 As Chart
    Dim WithEvents graf37 As Chart
    Dim WithEvents graf38 As Chart
    Dim WithEvents graf39 As Chart
    Dim WithEvents graf40 As Chart
    Dim WithEvents graf41 As Chart
    Dim WithEvents graf42 As Chart
    Dim WithEvents graf43 As Chart
    Dim WithEvents graf44 As Chart
    Dim WithEvents graf45 As Chart
    Dim WithEvents graf46 As Chart
    Dim WithEvents graf47 As Chart
    Dim WithEvents graf48 As Chart
    Dim WithEvents graf49 As Chart

    'Grafik dizisi
    Dim graf(49) As Chart

    'WfChart sıra sayısını tutan değişken
    Dim wfsayac As Integer = 0

    'Sayısal değerlerin tutuldugu dizi
    Dim sayilar(49, 100, 100) As Double

    'Tabloyu olusturan dizi...string donusumunu otomatik yapıyor
    Dim yazilar(49, 100, 3) As String

    'İlk alan dizileri
    Dim ilkalan(49) As Range

    'Yeni tablo alanı dizileri
    Dim sonalan(49) As Range

    'Yeni tablonun sayfalarını tutan diziler
    ''' <summary>
    ''' Like the other per-chart arrays, this one is indexed by chart number 1 to 49; index 0 is
    ''' never used.
    ''' </summary>
    Dim sonsayfa(49) As Worksheet

    'İşlem yapılan sayfayı gösteren dizi
    Dim ilksayfa(49) As Worksheet

    'Yardımcı sayfanın varlığını kontrol eden değişken
    Public varmi As Boolean = False

    ''' <summary>
    ''' The name of the very hidden helper sheet that Waterfall, Gantt, Mirror and Donut share.
    ''' </summary>
    Public Const wftrad As String = "…"

    ''' <summary>
    ''' This is the entry point that builds one waterfall chart from the selection. The selection
    ''' must be exactly 3 columns and 3 to 100 rows: a header row, one or more change rows and a
    ''' closing total row.
    ''' </summary>
    Public Sub kontrol()
        ' Stays True unless check1 returns a value, so a failure inside check1 does not refuse the
        ' table.
        Dim gecerli As Boolean = True
        'Girilebilecek WFChart sayısı kontrolü
        If wfsayac < 49 Then
            'Seçilen Kullanıcıdan alınan Tablonun odrnek düzene uygun olup olmadıgı kontrolu
            ' The per-chart arrays hold at most 100 rows.
            If Globals.ThisAddIn.Application.Selection.columns.count = 3 And Globals.ThisAddIn.Application.Selection.rows.count > 2 And Globals.ThisAddIn.Application.Selection.rows.count <= 100 Then
                ' wfsayac becomes the new chart's number; the check above keeps it at 49 or less.
                ' A refused table gives its number back, so the registry rows stay contiguous.
                wfsayac = wfsayac + 1
                ' Stored before the check so that check1, adim1 and the later steps can all reach
                ' the table through the chart's number.
                ilkalan(wfsayac) = Globals.ThisAddIn.Application.Selection
                'Yanlış Değer girilmesi kontrolü
                Try
                    ' If check1 throws, gecerli keeps its initial True and the table is processed.
                    gecerli = check1(ilkalan(wfsayac), "wf")
                Catch hata As Exception
                End Try

                If gecerli = True Then
                    ' The source sheet's Name is built into the link formulas and the registry
                    ' row, and hadi activates this sheet again on every rebuild.
                    ilksayfa(wfsayac) = Globals.ThisAddIn.Application.ActiveSheet

                    ' sayfayap must run before tabloyazdir and grafik, because it sets yenisayfa
                    ' and wfsayfa, which both of them use.
                    Call Waterfall.sayfayap()

                    ilksayfa(wfsayac).Select()
                    ' tabloyazdir and grafik activate the helper sheet and select a range on it,
                    ' and Excel only allows that on a visible sheet.
                    yenisayfa.Visible = XlSheetVisibility.xlSheetVisible

                    ' adim1 fills sayilar and yazilar for this slot, and tabloyazdir writes
                    ' exactly those values, so this order cannot change.
                    Call adim1()
                    Call Waterfall.tabloyazdir()
                    Call Waterfall.grafik()

                    ' Very hidden keeps the helper sheet out of the sheet tabs and out of Excel's
                    ' Unhide dialog.
                    yenisayfa.Visible = XlSheetVisibility.xlSheetVeryHidden

                Else
                    ' The number handed out above is taken back, so the next table reuses it.
                    wfsayac = wfsayac - 1
                    MsgBox("Non-numeric value for numeric field in Table", , "Data Table Error")
                End If

            Else : MsgBox("Table must have 3 columns and 3 to 100 rows")
            End If
        Else : MsgBox("Maximum 49 WFCharts")
        End If
    End Sub

    Public Sub sayfayap()
        ' Read before Worksheets.Add, because adding a sheet makes the new sheet the active one.
        wfsayfa = Globals.ThisAddIn.Application.ActiveSheet
        If varmi = False Then
            ' Runs only the first time in a session, or when yeniacilis found no helper sheet in
            ' the workbook.
            yenisayfa = Globals.ThisAddIn.Application.Worksheets.Add()
            yenisayfa.Name = wftrad
            varmi = True
            ' I1 stores the row offset sira on the sheet itself, so yeniacilis can restore it
            ' after the workbook is reopened.
            yenisayfa.Range("I1").Value = 0
            ' Row offset of the last block written; the next chart's rows start at sira + 1.
            sira = 0
        Else : yenisayfa = Globals.ThisAddIn.Application.Worksheets(wftrad)
        End If
    End Sub

    ''' <summary>
    ''' Writes this chart's label, base and bar as a block of rows in columns K, L and M of the
    ''' helper sheet, starting below any earlier blocks, and remembers where that block is.
    ''' </summary>
    Private Sub tabloyazdir()
        '*********************yazgit tablosunu yeni sayfaya dökme**********************
        Dim i As Integer
        Dim maxrow As Integer
        ' The unqualified Application.Cells and Range below refer to the active sheet, so the
        ' helper sheet has to be active first.
        yenisayfa.activate()
        maxrow = ilkalan(wfsayac).rows.count
        ' With sira = 0 and a 5-row table, rows 1 to 5 are written; with sira = 5 the next chart's
        ' rows go to 6 to 10.
        For i = 1 To maxrow Step 1
            Globals.ThisAddIn.Application.Cells(sira + i, 11) = yazilar(wfsayac, i, 1)
            Globals.ThisAddIn.Application.Cells(sira + i, 12) = sayilar(wfsayac, i, 3)
            Globals.ThisAddIn.Application.Cells(sira + i, 13) = sayilar(wfsayac, i, 4)
        Next i
        '************************************************************************
        Globals.ThisAddIn.Application.Range(Globals.ThisAddIn.Application.Cells(sira + 1, 11), Globals.ThisAddIn.Application.Cells(sira + ilkalan(wfsayac).rows.count, ilkalan(wfsayac).Columns.count + 12)).select()
        ' The selection ends at column Columns.count + 12 = 15 (O), so it also covers columns N
        ' and O, which grafik fills with links. This five-column block becomes the chart's source.
        sonalan(wfsayac) = Globals.ThisAddIn.Application.Selection
        ' The helper range and its sheet are what tabloyenile later rewrites in place.
        sonsayfa(wfsayac) = Globals.ThisAddIn.Application.ActiveSheet
    End Sub

    ''' <summary>
    ''' Puts in the live links, draws and styles the chart, writes the registry row, applies the
    ''' dialog options, and finally hooks the chart to its event handler.
    ''' </summary>
    Public Sub grafik()

        '************************Grafigi Oluştur*******************************
        Dim maxrow As Integer
        Dim i As Integer
        Dim sayfaadi As String

        ' maxrow is the table's row count and also the chart's point count, so the last point is
        ' the closing total.
        maxrow = ilkalan(wfsayac).rows.count
        yenisayfa.activate()
        For i = 2 To maxrow
            ' Column N gets a formula that points to the source table's column 2, from row 2 on.
            ' Example: with sira = 0, N2 refers to the second cell of the selection's column 2 on
            ' the source sheet. An edit to the source therefore changes the chart's data, and the
            ' chart raises Calculate.
            Globals.ThisAddIn.Application.ActiveSheet.Cells(sira + i, 14) = "=+'" & ilksayfa(wfsayac).Name & "'!" & ilkalan(wfsayac).Cells(i, 2).Address
        Next i
        For i = 2 To maxrow
            ' Column O does the same for the source table's column 3.
            Globals.ThisAddIn.Application.ActiveSheet.Cells(sira + i, 15) = "=+'" & ilksayfa(wfsayac).Name & "'!" & ilkalan(wfsayac).Cells(i, 3).Address
        Next i
        ' The block is used now, so the offset moves past it. For example, 0 + 5 = 5.
        sira = sira + maxrow
        ' Saved to I1 at once, so the offset survives a save and reopen even if a later step
        ' fails.
        yenisayfa.Range("I1").Value = sira

        ' The chart is added to the sheet that was active when the process began, not to the
        ' helper sheet.
        wfsayfa.Select()
        yenisayfa.Visible = XlSheetVisibility.xlSheetVeryHidden

        ' AddChart followed by Select makes the new chart the ActiveChart, which every following
        ' line relies on.
        Globals.ThisAddIn.Application.ActiveSheet.Shapes.AddChart.Select()
        Globals.ThisAddIn.Application.ActiveChart.ChartType = XlChartType.xlColumnStacked
        ' With the five columns K to O, the series are base, bar and the two link columns, in that
        ' order.
        Globals.ThisAddIn.Application.ActiveChart.SetSourceData(Source:=sonalan(wfsayac))

        Globals.ThisAddIn.Application.ActiveChart.ChartArea.Width = 500
        Globals.ThisAddIn.Application.ActiveChart.ChartArea.Height = 300


        ' The label sits at the bottom-left corner: Top 290 inside the 300-point chart height.
        Globals.ThisAddIn.Application.ActiveChart.Shapes.AddLabel(Orientation:= _
   Microsoft.Office.Core.MsoTextOrientation.msoTextOrientationHorizontal, Left:= _
   0, Top:=290, Width:=100, Height:=15).Select()

        Globals.ThisAddIn.Application.Selection.font.size = 4
        Globals.ThisAddIn.Application.Selection.font.name = "Ravie"
        Globals.ThisAddIn.Application.Selection.font.color = RGB(255, 0, 0)
        Globals.ThisAddIn.Application.Selection.text = "JalsaTia"


        Globals.ThisAddIn.Application.Selection.ShapeRange(1).TextFrame2.TextRange.Characters(5).Font.Fill.ForeColor.RGB = RGB(0, 256, 0)

        '*****************************************************Grafik**************************************
        Globals.ThisAddIn.Application.ActiveChart.Shapes.Item(1).OnAction = 1

        ' This object name is the key that yeniacilis searches for among ChartObjects to find the
        ' chart again.
        Globals.ThisAddIn.Application.ActiveChart.Parent.Name = "PXWF" & wfsayac.ToString

        ' Kept in the plain array for styling; that array slot raises no events.
        graf(wfsayac) = Globals.ThisAddIn.Application.ActiveChart


        ' Registry row n belongs to chart n. Column A holds the number, and yeniacilis stops
        ' reading at the first empty A cell.
        Globals.ThisAddIn.Application.Worksheets(wftrad).cells(wfsayac, 1) = wfsayac.ToString
        Globals.ThisAddIn.Application.Worksheets(wftrad).cells(wfsayac, 2) = "PXWF" & wfsayac.ToString
        ' Stored as a formula so that Excel keeps the address current if the source range moves;
        ' yeniacilis splits it into sheet name and range.
        Globals.ThisAddIn.Application.Worksheets(wftrad).cells(wfsayac, 3) = "=+'" & ilksayfa(wfsayac).Name & "'!" & ilkalan(wfsayac).Address
        ' The helper range has no sheet prefix because the formula lives on the helper sheet
        ' itself.
        Globals.ThisAddIn.Application.Worksheets(wftrad).cells(wfsayac, 4) = "=+" & sonalan(wfsayac).Address


        With graf(wfsayac)
            ' The legend would list the helper series, so it is removed.
            .Legend.Delete()

            '**************************kılavuz** çizgilerini kaldırır
            .Axes(XlAxisType.xlCategory, XlAxisGroup.xlPrimary).MajorGridlines.Delete()
            .Axes(XlAxisType.xlValue, XlAxisGroup.xlPrimary).MajorGridlines.Delete()

            '*****************************Sütun Aralarındaki Boşluğu ayarlama*********************************
            .ChartGroups(1).GapWidth = 0

            .SeriesCollection(1).Fill.Visible = MsoTriState.msoTrue
            .SeriesCollection(2).Format.Line.Visible = MsoTriState.msoTrue
            .SeriesCollection(2).Format.Line.ForeColor.RGB = RGB(0, 0, 0)

            '*****************************Aralıkları boyama (ilk eleman)********************************************
            .SeriesCollection(1).Points(1).Format.Fill.ForeColor.RGB = RGB(50, 50, 256)
            ' The first and last points are the opening and closing totals, and they are drawn in
            ' full from zero.
            .SeriesCollection(1).Points(ilkalan(wfsayac).rows.count).Format.Fill.ForeColor.RGB = RGB(50, 50, 256)
            .SeriesCollection(1).Points(1).Format.Line.Visible = MsoTriState.msoTrue
            .SeriesCollection(1).Points(ilkalan(wfsayac).rows.count).Format.Line.Visible = MsoTriState.msoTrue
            .SeriesCollection(1).Points(1).Format.Line.ForeColor.RGB = RGB(0, 0, 0)
            .SeriesCollection(1).Points(ilkalan(wfsayac).rows.count).Format.Line.ForeColor.RGB = RGB(0, 0, 0)

            ' Labels go on the two totals only; the change rows are labelled from series 2 further
            ' down.
            .SeriesCollection(1).Points(1).ApplyDataLabels()
            .SeriesCollection(1).datalabels.font.name = "Comic Sans MS"
            .SeriesCollection(1).datalabels.font.fontstyle = "bold"

            '************************************************'ilk - sıfırınci eleman için
            .SeriesCollection(1).Points(ilkalan(wfsayac).rows.count).ApplyDataLabels()
            ' White label text on the filled total columns.
            .SeriesCollection(1).Points(1).DataLabel.Format.TextFrame2.TextRange.Font.Fill.ForeColor.RGB = RGB(255, 255, 255)
            .SeriesCollection(1).Points(ilkalan(wfsayac).rows.count).DataLabel.Format.TextFrame2.TextRange.Font.Fill.ForeColor.RGB = RGB(255, 255, 255)


            '........................................line chart için***********************************
            .SeriesCollection(3).ChartType = XlChartType.xlLine
            ' The link columns become lines with no visible stroke on the secondary axis. They
            ' stay in the chart's source, so source edits reach the chart, but they do not affect
            ' the stacked columns or the primary scale.
            .SeriesCollection(4).ChartType = XlChartType.xlLine
            .SeriesCollection(3).Format.Line.Visible = MsoTriState.msoFalse
            .SeriesCollection(4).Format.Line.Visible = MsoTriState.msoFalse

            .SeriesCollection(3).axisgroup = XlAxisGroup.xlSecondary
            .SeriesCollection(4).axisgroup = XlAxisGroup.xlSecondary
            .SeriesCollection(1).axisgroup = XlAxisGroup.xlPrimary
            .SeriesCollection(2).axisgroup = XlAxisGroup.xlPrimary

            '***********************************yedek kapat
            .Axes(XlAxisType.xlValue, XlAxisGroup.xlPrimary).Format.Line.Visible = False
            ' Axis lines are hidden and tick labels are drawn in white on both value axes, so no
            ' scale shows.
            .Axes(XlAxisType.xlValue, XlAxisGroup.xlSecondary).Format.Line.Visible = False
            .Axes(XlAxisType.xlValue, XlAxisGroup.xlPrimary).TickLabels.font.color = RGB(255, 255, 255)
            .Axes(XlAxisType.xlValue, XlAxisGroup.xlSecondary).TickLabels.font.color = RGB(255, 255, 255)

            .ChartArea.Select()

        End With

        '************************************************************************************Grafikleri boyama fonksiyonu
        For i = 2 To ilkalan(wfsayac).rows.count - 1
            ' Each change row starts with an invisible base, so only the bar (series 2) shows. The
            ' column looks like it floats between the old and new running totals.
            graf(wfsayac).SeriesCollection(1).Points(i).Fill.Visible = MsoTriState.msoFalse
            graf(wfsayac).SeriesCollection(2).Points(i).ApplyDataLabels()
            ' The label shows the signed change from adim1, because the bar's own value takes its
            ' sign from the running total, not from the change.
            graf(wfsayac).SeriesCollection(2).Points(i).DataLabel.Text = sayilar(wfsayac, i, 1)
            graf(wfsayac).SeriesCollection(2).datalabels.font.name = "Comic Sans MS"
            graf(wfsayac).SeriesCollection(2).datalabels.font.fontstyle = "bold"
            ' A change of exactly zero falls through to the red branch.
            If sayilar(wfsayac, i, 1) > 0 Then
                graf(wfsayac).SeriesCollection(2).Points(i).Format.Fill.ForeColor.RGB = RGB(0, 256, 0)
                renk = RGB(0, 256, 0)
            Else
                graf(wfsayac).SeriesCollection(2).Points(i).Format.Fill.ForeColor.RGB = RGB(256, 0, 0)
                renk = RGB(256, 0, 0)
            End If

            ' Rows marked A or B cross zero. Their base holds the part on the other side of zero,
            ' so it is made visible in the same colour as the bar.
            If yazilar(wfsayac, i, 2) = "A" Or yazilar(wfsayac, i, 2) = "B" Then
                graf(wfsayac).SeriesCollection(1).Points(i).Fill.Visible = MsoTriState.msoTrue
                graf(wfsayac).SeriesCollection(1).Points(i).Format.Fill.ForeColor.RGB = renk
                graf(wfsayac).SeriesCollection(1).Points(i).Format.Line.ForeColor.RGB = RGB(0, 0, 0)

            Else : graf(wfsayac).SeriesCollection(1).Points(i).Fill.Visible = MsoTriState.msoFalse
            End If

        Next i

        '*****************************************************GRAFIK OLUSTUR*************

        If DialogWF.lab = True Then
            ' DialogWF.lab turns on category-name labels for the base series.
            graf(wfsayac).SeriesCollection(1).ApplyDataLabels()
            ' The category axis labels are hidden because the data labels below carry the
            ' category names.
            graf(wfsayac).Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).TickLabelposition = Microsoft.Office.Interop.Excel.XlTickLabelPosition.xlTickLabelPositionNone
            graf(wfsayac).SeriesCollection(1).DataLabels.ShowCategoryName = True
            graf(wfsayac).SeriesCollection(1).DataLabels.Separator = vbLf
            graf(wfsayac).SeriesCollection(1).DataLabels.ShowCategoryName = True
            graf(wfsayac).SeriesCollection(1).DataLabels.ShowValue = False

            ' On the two totals the value stays visible next to the category name.
            graf(wfsayac).SeriesCollection(1).points(1).DataLabel.ShowValue = True
            ' maxrow equals the table's row count, which is the last point.
            graf(wfsayac).SeriesCollection(1).points(maxrow).DataLabel.ShowValue = True
            graf(wfsayac).SeriesCollection(1).datalabels.font.size = 8
            graf(wfsayac).SeriesCollection(1).points(1).datalabel.font.size = 10
            graf(wfsayac).SeriesCollection(1).points(maxrow).datalabel.font.size = 10

            ' Inside-end placement puts each label at the outer end of its base column.
            graf(wfsayac).SeriesCollection(1).DataLabels.Position = XlDataLabelPosition.xlLabelPositionInsideEnd
        End If

        '********************************************Yeni sayfa oluştur
        If DialogWF.ys1 = True Then
            ' The chart sheet takes the same name as the chart object.
            sayfaadi = "PXWF" & wfsayac.ToString
            Globals.ThisAddIn.Application.ActiveChart.Location(Where:=XlChartLocation.xlLocationAsNewSheet, Name:=sayfaadi)
            ThisAddIn.formum(ThisAddIn.ps).Hide()
        End If

        ' Assigning the chart to the WithEvents field with the same number hooks its Calculate
        ' event to that field's handler. This happens after any move, so ActiveChart is the chart
        ' where it now sits.
        Select Case wfsayac
            Case 1
                graf1 = Globals.ThisAddIn.Application.ActiveChart
            Case 2
                graf2 = Globals.ThisAddIn.Application.ActiveChart
            Case 3
                graf3 = Globals.ThisAddIn.Application.ActiveChart
            Case 4
                graf4 = Globals.ThisAddIn.Application.ActiveChart
            Case 5
                graf5 = Globals.ThisAddIn.Application.ActiveChart
            Case 6
                graf6 = Globals.ThisAddIn.Application.ActiveChart
            Case 7
                graf7 = Globals.ThisAddIn.Application.ActiveChart
            Case 8
                graf8 = Globals.ThisAddIn.Application.ActiveChart
            Case 9
                graf9 = Globals.ThisAddIn.Application.ActiveChart
            Case 10
                graf10 = Globals.ThisAddIn.Application.ActiveChart
            Case 11
                graf11 = Globals.ThisAddIn.Application.ActiveChart
            Case 12
                graf12 = Globals.ThisAddIn.Application.ActiveChart
            Case 13
                graf13 = Globals.ThisAddIn.Application.ActiveChart
            Case 14
                graf14 = Globals.ThisAddIn.Application.ActiveChart
            Case 15
                graf15 = Globals.ThisAddIn.Application.ActiveChart
            Case 16
                graf16 = Globals.ThisAddIn.Application.ActiveChart
            Case 17
                graf17 = Globals.ThisAddIn.Application.ActiveChart
            Case 18
                graf18 = Globals.ThisAddIn.Application.ActiveChart
            Case 19
                graf19 = Globals.ThisAddIn.Application.ActiveChart
            Case 20
                graf20 = Globals.ThisAddIn.Application.ActiveChart
            Case 21
                graf21 = Globals.ThisAddIn.Application.ActiveChart
            Case 22
                graf22 = Globals.ThisAddIn.Application.ActiveChart
            Case 23
                graf23 = Globals.ThisAddIn.Application.ActiveChart
            Case 24
                graf24 = Globals.ThisAddIn.Application.ActiveChart
            Case 25
                graf25 = Globals.ThisAddIn.Application.ActiveChart
            Case 26
                graf26 = Globals.ThisAddIn.Application.ActiveChart
            Case 27
                graf27 = Globals.ThisAddIn.Application.ActiveChart
            Case 28
                graf28 = Globals.ThisAddIn.Application.ActiveChart
            Case 29
                graf29 = Globals.ThisAddIn.Application.ActiveChart
            Case 30
                graf30 = Globals.ThisAddIn.Application.ActiveChart
            Case 31
                graf31 = Globals.ThisAddIn.Application.ActiveChart
            Case 32
                graf32 = Globals.ThisAddIn.Application.ActiveChart
            Case 33
                graf33 = Globals.ThisAddIn.Application.ActiveChart
            Case 34
                graf34 = Globals.ThisAddIn.Application.ActiveChart
            Case 35
                graf35 = Globals.ThisAddIn.Application.ActiveChart
            Case 36
                graf36 = Globals.ThisAddIn.Application.ActiveChart
            Case 37
                graf37 = Globals.ThisAddIn.Application.ActiveChart
            Case 38
                graf38 = Globals.ThisAddIn.Application.ActiveChart
            Case 39
                graf39 = Globals.ThisAddIn.Application.ActiveChart
            Case 40
                graf40 = Globals.ThisAddIn.Application.ActiveChart
            Case 41
                graf41 = Globals.ThisAddIn.Application.ActiveChart
            Case 42
                graf42 = Globals.ThisAddIn.Application.ActiveChart
            Case 43
                graf43 = Globals.ThisAddIn.Application.ActiveChart
            Case 44
                graf44 = Globals.ThisAddIn.Application.ActiveChart
            Case 45
                graf45 = Globals.ThisAddIn.Application.ActiveChart
            Case 46
                graf46 = Globals.ThisAddIn.Application.ActiveChart
            Case 47
                graf47 = Globals.ThisAddIn.Application.ActiveChart
            Case 48
                graf48 = Globals.ThisAddIn.Application.ActiveChart
            Case 49
                graf49 = Globals.ThisAddIn.Application.ActiveChart
        End Select
    End Sub

    ''' <summary>
    ''' Writes the recomputed label, base and bar back over the same helper block. It needs the
    ''' table to have the same row count as when the chart was made, and it leaves sira unchanged.
    ''' </summary>
    Public Sub tabloyenile()
        Dim i As Integer
        Dim maxrow As Integer
        maxrow = ilkalan(wfsayac).rows.count
        For i = 1 To maxrow Step 1
            ' Columns 1 to 3 of the stored helper range are K, L and M, matching what tabloyazdir
            ' wrote.
            sonalan(wfsayac).cells(i, 1) = yazilar(wfsayac, i, 1)
            sonalan(wfsayac).cells(i, 2) = sayilar(wfsayac, i, 3)
            sonalan(wfsayac).cells(i, 3) = sayilar(wfsayac, i, 4)
        Next i
    End Sub

    ''' <summary>
    ''' Repeats grafik's per-row colouring on an existing chart after adim1 has recomputed the
    ''' arrays. The totals are not touched here, since their values come straight from the helper
    ''' cells.
    ''' </summary>
    Public Sub grafikyenile(ByVal grafx As Chart)
        Dim i As Integer
        ' Any failure on a point ends the recolouring for the remaining rows without a message.
        Try
            For i = 2 To ilkalan(wfsayac).rows.count - 1
                grafx.SeriesCollection(1).Points(i).Fill.Visible = MsoTriState.msoFalse
                grafx.SeriesCollection(2).Points(i).ApplyDataLabels()
                grafx.SeriesCollection(2).Points(i).DataLabel.Text = sayilar(wfsayac, i, 1)

                grafx.SeriesCollection(1).Points(i).Format.Line.ForeColor.RGB = RGB(0, 0, 256)
                If sayilar(wfsayac, i, 1) > 0 Then
                    grafx.SeriesCollection(2).Points(i).Format.Fill.ForeColor.RGB = RGB(0, 256, 0)
                    renk = RGB(0, 256, 0)
                Else
                    grafx.SeriesCollection(2).Points(i).Format.Fill.ForeColor.RGB = RGB(256, 0, 0)
                    renk = RGB(256, 0, 0)
                End If

                If yazilar(wfsayac, i, 2) = "A" Or yazilar(wfsayac, i, 2) = "B" Then
                    grafx.SeriesCollection(1).Points(i).Fill.Visible = MsoTriState.msoTrue
                    grafx.SeriesCollection(1).Points(i).Format.Fill.ForeColor.RGB = renk
                    grafx.SeriesCollection(1).Points(i).Format.Line.visible = MsoTriState.msoTrue
                Else : grafx.SeriesCollection(1).Points(i).Fill.Visible = MsoTriState.msoFalse
                    grafx.SeriesCollection(1).Points(i).Format.Line.visible = MsoTriState.msoFalse
                End If

            Next i
        Catch hata As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Redraws chart wfs after its source recalculates. Every helper reads the module-level
    ''' wfsayac, so it is switched to wfs for the call and restored to the saved value on every
    ''' path. The next new chart takes its number from that value.
    ''' </summary>
    Public Sub hadi(ByVal wfs As Integer, ByVal grf As Chart)
        ' Starts as True, as in kontrol, so a failure inside check1 does not block the rebuild.
        Dim gecerli As Boolean = True
        Dim eskisayac As Integer = wfsayac
        wfsayac = wfs
        'Yanlış Değer girilmesi kontrolü
        Try
            ' The range recorded for this chart is checked again, because the user's edit may have
            ' put a non-number into it.
            gecerli = check1(ilkalan(wfsayac), "wf")
        Catch hata As Exception
        End Try

        If gecerli = True Then
            ' Activates the source sheet at the start of every rebuild.
            ilksayfa(wfsayac).Activate()

            ' Events are off while the helper cells are rewritten, so these writes do not raise
            ' events back into this code. They come back on, and wfsayac is restored, even when
            ' the rebuild fails.
            Globals.ThisAddIn.Application.EnableEvents = False
            Try
                ' adim1 must finish before tabloyenile, which writes the arrays adim1 has just
                ' filled.
                Call adim1()
                Call Waterfall.tabloyenile()
                Call Waterfall.grafikyenile(grf)
            Finally
                Globals.ThisAddIn.Application.EnableEvents = True
                wfsayac = eskisayac
            End Try
            ' Uses wfs, not wfsayac, because the Finally block has already restored the counter.
            ilksayfa(wfs).Activate()
        Else
            wfsayac = eskisayac
            MsgBox("Non-numeric value for numeric field in Table", , "Data Table Error")
        End If

    End Sub

    ''' <summary>
    ''' Fills the arrays for slot wfsayac from the table in ilkalan. For each row, yazilar index 1
    ''' is the category label and index 2 is the zero-crossing mark. In sayilar, index 1 is the
    ''' change, 2 the running total, 3 the base (series 1) and 4 the bar (series 2). Row 1 is the
    ''' opening total and row wc the closing total.
    ''' </summary>
    Public Sub adim1()
        Dim i As Integer

        '*******************************************hatalı kod başlangıç
        wc = ilkalan(wfsayac).rows.count
        '*********************************diziye dökme********************
        For i = 2 To wc - 1
            ' Middle rows keep their own column-1 text as the category.
            yazilar(wfsayac, i, 1) = ilkalan(wfsayac).Cells(i, 1).value
        Next i
        yazilar(wfsayac, 1, 1) = ilkalan(wfsayac).Cells(wc, 1).value.ToString & " " & ilkalan(wfsayac).Cells(1, 3).value.ToString
        yazilar(wfsayac, wc, 1) = ilkalan(wfsayac).Cells(wc, 1).value.ToString & " " & ilkalan(wfsayac).Cells(1, 2).value.ToString
        '*****************************farksayilarini hesapla dizi 2
        sayilar(wfsayac, 1, 1) = 0
        ' The opening total is column 3 of the last row, so column 3 holds starting values and
        ' column 2 holds ending values.
        sayilar(wfsayac, 1, 2) = ilkalan(wfsayac).Cells(wc, 3).value
        For i = 2 To wc - 1
            ' Change = column 2 - column 3. Example: 150 and 130 give +20.
            sayilar(wfsayac, i, 1) = ilkalan(wfsayac).Cells(i, 2).value - ilkalan(wfsayac).Cells(i, 3).value
        Next i

        '**************************************Set all zeroes************************
        For i = 1 To wc Step 1
            ' Every row starts marked "-", meaning it does not cross zero.
            yazilar(wfsayac, i, 2) = "-"
        Next i
        ''*****************************sayilar- dizi 3
        For i = 2 To wc - 1
            ' Running total. Example: start 100, changes +20 then -150, gives 120 then -30.
            sayilar(wfsayac, i, 2) = sayilar(wfsayac, i - 1, 2) + sayilar(wfsayac, i, 1)
        Next i

        'Matematik Pratiğini Unutmayın! - son toplam
        sayilar(wfsayac, 1, 3) = ilkalan(wfsayac).Cells(wc, 3).value
        ' The closing total is the last row's column 2; the bar values for these two rows are not
        ' set here.
        sayilar(wfsayac, wc, 3) = ilkalan(wfsayac).Cells(wc, 2).value

        For i = 2 To wc - 1
            ' The product is negative only when the two totals have opposite signs and neither is
            ' zero. Example: 120 then -30 marks the second row "B"; -30 then 10 would mark it "A".
            If sayilar(wfsayac, i, 2) * sayilar(wfsayac, i - 1, 2) < 0 Then
                If sayilar(wfsayac, i, 2) > 0 Then
                    yazilar(wfsayac, i, 2) = "A"
                Else : yazilar(wfsayac, i, 2) = "B"
                End If
            End If
        Next i

        For i = 2 To wc - 1
            If sayilar(wfsayac, i, 2) > 0 Then
                ' The bar takes the sign of the running total. A stacked column piles positive
                ' values up from zero and negative values down from zero, so the bar must be on
                ' the side of zero where the total is.
                sayilar(wfsayac, i, 4) = Math.Abs(sayilar(wfsayac, i, 1))
            Else : sayilar(wfsayac, i, 4) = -Math.Abs(sayilar(wfsayac, i, 1))
            End If
        Next i

        ' ppp is set to 4 only here. That makes formulx run at most once, for row 2, where it
        ' reads the opening total from sayilar(1,3).
        ppp = 4 '#################################################################################bu yeni
        For i = 2 To wc - 1
            ' These tests run in order, so a later one overrides an earlier one. A previous total
            ' of zero wins over a crossing, and a current zero after a positive total wins over
            ' both.
            If Not yazilar(wfsayac, i, 2) = "-" Then ppp = 1
            If sayilar(wfsayac, i - 1, 2) = 0 Then ppp = 5
            If sayilar(wfsayac, i, 2) = 0 Then
                If sayilar(wfsayac, i - 1, 2) > 0 Then ppp = 6
            End If

            ' State transitions: 4 goes to formulx and then 3. 1 goes to formul1 and then 2, and
            ' formul2 then goes to 3. 5 and 6 go to formuly or formulz and then 2. formul3 leaves
            ' ppp at 3.
            Select Case ppp
                Case 1
                    Call Waterfall.formul1(i)
                Case 2
                    Call Waterfall.formul2(i)
                Case 3
                    Call Waterfall.formul3(i)
                Case 4
                    Call Waterfall.formulx(i)
                Case 5
                    Call Waterfall.formuly(i)
                Case 6
                    Call Waterfall.formulz(i)
            End Select

        Next i
    End Sub

    ''' <summary>
    ''' For a row that crosses zero, the base is set to the previous running total and the bar to
    ''' the new one. Because they have opposite signs, the stacked column spans across zero.
    ''' Example: 120 to -30 gives base 120 and bar -30, so the column runs from -30 to 120.
    ''' </summary>
    Public Sub formul1(ByVal i As Integer)
        sayilar(wfsayac, i, 3) = sayilar(wfsayac, i - 1, 2)
        sayilar(wfsayac, i, 4) = sayilar(wfsayac, i, 2)
        ppp = 2
    End Sub
    ''' <summary>
    ''' Used on the row after a crossing or after a zero. There, the previous bar equals the level
    ''' reached. Example: previous bar -30 and change -10 give base -30 and bar -10, spanning -40 to
    ''' -30. A change of +5 gives base -25 and bar -5, spanning -30 to -25.
    ''' </summary>
    Public Sub formul2(ByVal i As Integer)
        If sayilar(wfsayac, i - 1, 2) > 0 Then
            If sayilar(wfsayac, i, 1) < 0 Then
                sayilar(wfsayac, i, 3) = sayilar(wfsayac, i - 1, 4) + sayilar(wfsayac, i, 1)
            Else : sayilar(wfsayac, i, 3) = sayilar(wfsayac, i - 1, 4)
            End If
        Else
            If sayilar(wfsayac, i, 1) > 0 Then
                sayilar(wfsayac, i, 3) = sayilar(wfsayac, i - 1, 4) + sayilar(wfsayac, i, 1)
            Else : sayilar(wfsayac, i, 3) = sayilar(wfsayac, i - 1, 4)
            End If
        End If
        ppp = 3
    End Sub
    ''' <summary>
    ''' Ordinary row after an ordinary row. The level reached is the previous base when the previous
    ''' change moved toward zero, and the previous base plus bar when it moved away. The new column
    ''' then hangs from that level.
    ''' </summary>
    Public Sub formul3(ByVal i As Integer)
        If sayilar(wfsayac, i - 1, 2) > 0 Then
            If sayilar(wfsayac, i - 1, 1) < 0 Then
                If sayilar(wfsayac, i, 1) < 0 Then
                    ' Positive side, previous change negative: the level is the previous base, and
                    ' a further drop lowers the base by the change.
                    sayilar(wfsayac, i, 3) = sayilar(wfsayac, i - 1, 3) + sayilar(wfsayac, i, 1)
                Else : sayilar(wfsayac, i, 3) = sayilar(wfsayac, i - 1, 3)
                End If
            Else
                If sayilar(wfsayac, i, 1) < 0 Then
                    ' Positive side, previous change non-negative: the level is the top of the
                    ' previous column. Example: base 100 and bar 20 give a level of 120; a change
                    ' of -5 gives base 115 and bar 5, spanning 115 to 120.
                    sayilar(wfsayac, i, 3) = (sayilar(wfsayac, i - 1, 3) + sayilar(wfsayac, i - 1, 4)) - sayilar(wfsayac, i, 4)
                Else : sayilar(wfsayac, i, 3) = (sayilar(wfsayac, i - 1, 3) + sayilar(wfsayac, i - 1, 4))
                End If
            End If
        Else
            ' Negative side: here the base is the end nearer zero and the bar hangs below it, so
            ' the branches mirror the positive case.
            If sayilar(wfsayac, i - 1, 1) > 0 Then
                If sayilar(wfsayac, i, 1) > 0 Then
                    sayilar(wfsayac, i, 3) = sayilar(wfsayac, i - 1, 3) + sayilar(wfsayac, i, 1)
                Else : sayilar(wfsayac, i, 3) = sayilar(wfsayac, i - 1, 3)
                End If
            Else
                If sayilar(wfsayac, i, 1) > 0 Then
                    sayilar(wfsayac, i, 3) = (sayilar(wfsayac, i - 1, 3) + sayilar(wfsayac, i - 1, 4)) - sayilar(wfsayac, i, 4)
                Else : sayilar(wfsayac, i, 3) = (sayilar(wfsayac, i - 1, 3) + sayilar(wfsayac, i - 1, 4))
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Row 2 when it neither crosses zero nor follows a zero total. The level is the opening total.
    ''' Example: 100 and -30 give base 70 and bar 30, spanning 70 to 100; 100 and +20 give base 100
    ''' and bar 20.
    ''' </summary>
    Public Sub formulx(ByVal i As Integer)
        If sayilar(wfsayac, i - 1, 2) > 0 Then
            If sayilar(wfsayac, i, 1) < 0 Then
                sayilar(wfsayac, i, 3) = sayilar(wfsayac, i - 1, 3) + sayilar(wfsayac, i, 1)
            Else : sayilar(wfsayac, i, 3) = sayilar(wfsayac, i - 1, 3)
            End If
        Else
            If sayilar(wfsayac, i, 1) > 0 Then
                sayilar(wfsayac, i, 3) = sayilar(wfsayac, i - 1, 3) + sayilar(wfsayac, i, 1)
            Else : sayilar(wfsayac, i, 3) = sayilar(wfsayac, i - 1, 3)
            End If
        End If
        ppp = 3
    End Sub
    Public Sub formuly(ByVal i As Integer)
        sayilar(wfsayac, i, 3) = 0
        ppp = 2
    End Sub
    ''' <summary>
    ''' When the total falls exactly to zero from a positive value, the bar is forced positive so
    ''' the column spans zero to the previous total. Example: 40 then -40 gives base 0 and bar 40.
    ''' </summary>
    Public Sub formulz(ByVal i As Integer)
        sayilar(wfsayac, i, 3) = 0
        sayilar(wfsayac, i, 4) = Math.Abs(sayilar(wfsayac, i, 1))
        ppp = 2
    End Sub

    ''' <summary>
    ''' Reconnects saved charts after a workbook opens. It finds the helper sheet, rebuilds the
    ''' per-chart ranges from the registry rows and re-assigns each graf-n so its Calculate handler
    ''' runs again.
    ''' </summary>
    Public Sub yeniacilis()
        Dim sayfa, sayi, c, d As Integer
        Dim a, k, i, f1, f2, Sayi2 As Integer
        Dim ad1, ad2, formul1, formul2, sayfaad, alanad, alanad2 As String
        ' The active sheet may be a chart sheet.
        Dim appac As Object = Globals.ThisAddIn.Application.ActiveSheet

        ' Reset first, so a workbook without the helper sheet leaves varmi False and sayfayap
        ' creates a new one.
        varmi = False
        sayfa = Globals.ThisAddIn.Application.Worksheets.Count
        For sayi = 1 To sayfa
            If Globals.ThisAddIn.Application.Worksheets.Item(sayi).name = wftrad Then
                varmi = True
                ' Restores the row offset saved by grafik, so new charts are written below the
                ' existing blocks.
                sira = Globals.ThisAddIn.Application.Worksheets.Item(sayi).range("I1").value
                yenisayfa = Globals.ThisAddIn.Application.Worksheets.Item(sayi)
                yenisayfa.Visible = XlSheetVisibility.xlSheetVeryHidden
            End If
        Next sayi

        If varmi = True Then
            ' Reads registry rows until the first empty column A, or at most 100 rows; setting a
            ' to 100 ends the loop after this pass.
            For a = 1 To 100
                If String.IsNullOrEmpty(yenisayfa.cells(a, 1).value) Then
                    a = 100
                Else
                    ad1 = yenisayfa.cells(a, 1).value
                    ad2 = yenisayfa.cells(a, 2).value
                    formul1 = yenisayfa.cells(a, 3).formula
                    formul2 = yenisayfa.cells(a, 4).formula
                    ' wfsayac is left at the last registry number read, so the next kontrol call
                    ' numbers its chart one past it.
                    wfsayac = ad1

                    ' c and d are the last character indexes of the two formulas.
                    c = formul1.Length - 1
                    d = formul2.Length - 1
                    ' Index 0 is "=", so the scan starts at 1 and keeps the last "+" and the last
                    ' "!". Example: "=+'Data'!$A$1:$C$5" gives f1 = 1, f2 = 8 and c = 17, so the
                    ' sheet name, its quotes trimmed, is "Data" and the range is "$A$1:$C$5".
                    For k = 1 To c
                        If formul1(k) = "+" Then
                            f1 = k
                        End If
                        If formul1(k) = "!" Then
                            f2 = k
                        End If
                    Next k

                    ' "=+$K$1:$O$5" has d = 10, so Substring(2, 9) gives "$K$1:$O$5", the text
                    ' after "=+".
                    alanad = formul2.Substring(2, d - 1)
                    sayfaad = formul1.Substring(f1 + 1, f2 - f1 - 1).Trim("'"c)
                    alanad2 = formul1.Substring(f2 + 1, c - f2)

                    ' Rebuilds the source sheet and range for this slot, which hadi needs to rerun
                    ' adim1.
                    ilksayfa(wfsayac) = Globals.ThisAddIn.Application.Worksheets(sayfaad)
                    ilkalan(wfsayac) = Globals.ThisAddIn.Application.Worksheets(sayfaad).range(alanad2)

                    ' Rebuilds the helper range for this slot, which tabloyenile writes into.
                    sonsayfa(wfsayac) = Globals.ThisAddIn.Application.Worksheets(wftrad)
                    sonalan(wfsayac) = Globals.ThisAddIn.Application.Worksheets(wftrad).range(alanad)

                    ' Every worksheet's chart objects are searched for the name stored in column B
                    ' of the registry.
                    For i = 1 To sayfa
                        Sayi2 = Globals.ThisAddIn.Application.Worksheets.Item(i).chartobjects.count
                        If Not Sayi2 = 0 Then
                            For k = 1 To Sayi2
                                If Globals.ThisAddIn.Application.Worksheets.Item(i).chartobjects(k).name = ad2 Then
                                    ' Activating the sheet and selecting the object makes it the
                                    ' ActiveChart, which the Select Case below assigns to the
                                    ' matching WithEvents field.
                                    Globals.ThisAddIn.Application.Worksheets.Item(i).activate()
                                    Globals.ThisAddIn.Application.Worksheets.Item(i).chartobjects(k).select()
                                    Select Case wfsayac
                                        Case 1
                                            graf1 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 2
                                            graf2 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 3
                                            graf3 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 4
                                            graf4 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 5
                                            graf5 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 6
                                            graf6 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 7
                                            graf7 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 8
                                            graf8 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 9
                                            graf9 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 10
                                            graf10 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 11
                                            graf11 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 12
                                            graf12 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 13
                                            graf13 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 14
                                            graf14 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 15
                                            graf15 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 16
                                            graf16 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 17
                                            graf17 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 18
                                            graf18 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 19
                                            graf19 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 20
                                            graf20 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 21
                                            graf21 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 22
                                            graf22 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 23
                                            graf23 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 24
                                            graf24 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 25
                                            graf25 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 26
                                            graf26 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 27
                                            graf27 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 28
                                            graf28 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 29
                                            graf29 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 30
                                            graf30 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 31
                                            graf31 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 32
                                            graf32 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 33
                                            graf33 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 34
                                            graf34 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 35
                                            graf35 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 36
                                            graf36 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 37
                                            graf37 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 38
                                            graf38 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 39
                                            graf39 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 40
                                            graf40 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 41
                                            graf41 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 42
                                            graf42 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 43
                                            graf43 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 44
                                            graf44 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 45
                                            graf45 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 46
                                            graf46 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 47
                                            graf47 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 48
                                            graf48 = Globals.ThisAddIn.Application.ActiveChart
                                        Case 49
                                            graf49 = Globals.ThisAddIn.Application.ActiveChart
                                    End Select
                                End If
                            Next k
                        End If
                    Next i
                End If
            Next a
        End If
        ' Brings back the sheet that was active before the search activated other sheets.
        appac.Activate()
        If varmi = True Then
            yenisayfa.Visible = XlSheetVisibility.xlSheetVeryHidden
        End If
    End Sub

    ''' <summary>
    ''' Each handler passes its own number and chart to hadi, so the rebuild works on the right slot
    ''' whatever wfsayac holds at that moment.
    ''' </summary>
    Public Sub graf1_Calculate() Handles graf1.Calculate
        hadi(1, graf1)
    End Sub
    Public Sub graf2_Calculate() Handles graf2.Calculate
        hadi(2, graf2)
    End Sub
    Public Sub graf3_Calculate() Handles graf3.Calculate
        hadi(3, graf3)
    End Sub
    Public Sub graf4_Calculate() Handles graf4.Calculate
        hadi(4, graf4)
    End Sub
    Public Sub graf5_Calculate() Handles graf5.Calculate
        hadi(5, graf5)
    End Sub
    Public Sub graf6_Calculate() Handles graf6.Calculate
        hadi(6, graf6)
    End Sub
    Public Sub graf7_Calculate() Handles graf7.Calculate
        hadi(7, graf7)
    End Sub
    Public Sub graf8_Calculate() Handles graf8.Calculate
        hadi(8, graf8)
    End Sub
    Public Sub graf9_Calculate() Handles graf9.Calculate
        hadi(9, graf9)
    End Sub
    Public Sub graf10_Calculate() Handles graf10.Calculate
        hadi(10, graf10)
    End Sub
    Public Sub graf11_Calculate() Handles graf11.Calculate
        hadi(11, graf11)
    End Sub
    Public Sub graf12_Calculate() Handles graf12.Calculate
        hadi(12, graf12)
    End Sub
    Public Sub graf13_Calculate() Handles graf13.Calculate
        hadi(13, graf13)
    End Sub
    Public Sub graf14_Calculate() Handles graf14.Calculate
        hadi(14, graf14)
    End Sub
    Public Sub graf15_Calculate() Handles graf15.Calculate
        hadi(15, graf15)
    End Sub
    Public Sub graf16_Calculate() Handles graf16.Calculate
        hadi(16, graf16)
    End Sub
    Public Sub graf17_Calculate() Handles graf17.Calculate
        hadi(17, graf17)
    End Sub
    Public Sub graf18_Calculate() Handles graf18.Calculate
        hadi(18, graf18)
    End Sub
    Public Sub graf19_Calculate() Handles graf19.Calculate
        hadi(19, graf19)
    End Sub
    Public Sub graf20_Calculate() Handles graf20.Calculate
        hadi(20, graf20)
    End Sub
    Public Sub graf21_Calculate() Handles graf21.Calculate
        hadi(21, graf21)
    End Sub
    Public Sub graf22_Calculate() Handles graf22.Calculate
        hadi(22, graf22)
    End Sub
    Public Sub graf23_Calculate() Handles graf23.Calculate
        hadi(23, graf23)
    End Sub
    Public Sub graf24_Calculate() Handles graf24.Calculate
        hadi(24, graf24)
    End Sub
    Public Sub graf25_Calculate() Handles graf25.Calculate
        hadi(25, graf25)
    End Sub
    Public Sub graf26_Calculate() Handles graf26.Calculate
        hadi(26, graf26)
    End Sub
    Public Sub graf27_Calculate() Handles graf27.Calculate
        hadi(27, graf27)
    End Sub
    Public Sub graf28_Calculate() Handles graf28.Calculate
        hadi(28, graf28)
    End Sub
    Public Sub graf29_Calculate() Handles graf29.Calculate
        hadi(29, graf29)
    End Sub
    Public Sub graf30_Calculate() Handles graf30.Calculate
        hadi(30, graf30)
    End Sub
    Public Sub graf31_Calculate() Handles graf31.Calculate
        hadi(31, graf31)
    End Sub
    Public Sub graf32_Calculate() Handles graf32.Calculate
        hadi(32, graf32)
    End Sub
    Public Sub graf33_Calculate() Handles graf33.Calculate
        hadi(33, graf33)
    End Sub
    Public Sub graf34_Calculate() Handles graf34.Calculate
        hadi(34, graf34)
    End Sub
    Public Sub graf35_Calculate() Handles graf35.Calculate
        hadi(35, graf35)
    End Sub
    Public Sub graf36_Calculate() Handles graf36.Calculate
        hadi(36, graf36)
    End Sub
    Public Sub graf37_Calculate() Handles graf37.Calculate
        hadi(37, graf37)
    End Sub
    Public Sub graf38_Calculate() Handles graf38.Calculate
        hadi(38, graf38)
    End Sub
    Public Sub graf39_Calculate() Handles graf39.Calculate
        hadi(39, graf39)
    End Sub
    Public Sub graf40_Calculate() Handles graf40.Calculate
        hadi(40, graf40)
    End Sub
    Public Sub graf41_Calculate() Handles graf41.Calculate
        hadi(41, graf41)
    End Sub
    Public Sub graf42_Calculate() Handles graf42.Calculate
        hadi(42, graf42)
    End Sub
    Public Sub graf43_Calculate() Handles graf43.Calculate
        hadi(43, graf43)
    End Sub
    Public Sub graf44_Calculate() Handles graf44.Calculate
        hadi(44, graf44)
    End Sub
    Public Sub graf45_Calculate() Handles graf45.Calculate
        hadi(45, graf45)
    End Sub
    Public Sub graf46_Calculate() Handles graf46.Calculate
        hadi(46, graf46)
    End Sub
    Public Sub graf47_Calculate() Handles graf47.Calculate
        hadi(47, graf47)
    End Sub
    Public Sub graf48_Calculate() Handles graf48.Calculate
        hadi(48, graf48)
    End Sub
    Public Sub graf49_Calculate() Handles graf49.Calculate
        hadi(49, graf49)
    End Sub
End Module
