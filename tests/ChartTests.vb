Imports NUnit.Framework
Imports Excel = Microsoft.Office.Interop.Excel

Public Class ChartTests
    Inherits HostTest

    ''' <summary>
    ''' Colours are compared as Excel's RGB integers, red + 256 × green + 65536 × blue, so Red 255
    ''' is RGB(255, 0, 0) and Green 65280 is RGB(0, 255, 0).
    ''' </summary>
    Private Const Blue = 16724530, Green = 65280, Red = 255

    <Test>
    Public Sub WaterfallChartFromTable()
        ' Row 4 is the closing row: 2019's total 70 opens the chart and 2020's total 60 closes it,
        ' with Sales 50 − 30 = +20 and Costs 10 − 40 = −30 as the steps between.
        Table("A1", "Item,2020,2019", "Sales,50,30", "Costs,10,40", "Total,60,70")
        Dim printed = Run("select A1:C4", "click Waterfall Chart", "press OK")

        Assert.That(printed, Does.Contain("window Waterfall Chart: Table: | $A$1:$C$4"))
        ' The helper sheet is very hidden, so it isn't offered in Excel's Unhide list; the tests
        ' reach it by name through Helper.
        Assert.That(Helper().Visible, [Is].EqualTo(Excel.XlSheetVisibility.xlSheetVeryHidden))
        ' The helper holds one row per bar: the label in K, series 1 (totals and the bases the
        ' steps stand on) in L, and series 2 (step heights) in M. Sales rises from 70 by 20 (base
        ' 70, bar 20), and Costs falls from 90 to 60 (base 60, bar 30).
        Assert.That(Values(Helper(), "K1:M4"), [Is].EqualTo(New Object() {"Total 2019", 70, 0, "Sales", 70, 20, "Costs", 60, 30, "Total 2020", 60, 0}))
        ' N2 keeps a live reference to the source cell B2 rather than a copied value.
        Assert.That(Helper().Range("N2").Formula, [Is].EqualTo("=+'Sheet1'!$B$2"))
        Dim c = Chart()
        Assert.That(c.Name, Does.StartWith("PXWF"))
        Assert.That(c.Chart.ChartType, [Is].EqualTo(Excel.XlChartType.xlColumnStacked))
        Assert.That(Plotted(c.Chart, 1), [Is].EqualTo({70, 70, 60, 60}))
        Assert.That(Plotted(c.Chart, 2), [Is].EqualTo({0, 20, 30, 0}))
        Dim s1 = c.Chart.SeriesCollection(1), s2 = c.Chart.SeriesCollection(2)
        ' Totals in series 1 are blue. In series 2 the rise is green and the fall red, and the
        ' labels carry the signed change, so the fall's label is −30 though its bar height is 30.
        Assert.That({s1.Points(1).Format.Fill.ForeColor.RGB, s1.Points(4).Format.Fill.ForeColor.RGB}, [Is].EqualTo({Blue, Blue}))
        Assert.That({s2.Points(2).Format.Fill.ForeColor.RGB, s2.Points(3).Format.Fill.ForeColor.RGB}, [Is].EqualTo({Green, Red}))
        Assert.That({s2.Points(2).DataLabel.Text, s2.Points(3).DataLabel.Text}, [Is].EqualTo({20, -30}))
    End Sub

    <Test>
    Public Sub WaterfallOptionsLabelCategoriesAndMoveToNewSheet()
        Table("A1", "Item,2020,2019", "Sales,50,30", "Total,80,30")
        ' The chart goes to a chart sheet, which becomes the active sheet, so c is a Chart rather
        ' than a ChartObject; the form is hidden once OK has drawn it.
        Run("select A1:C3", "click Waterfall Chart", "check Category names in the data labels", "check Chart on a new sheet", "press OK")
        Dim c = CType(App.ActiveSheet, Excel.Chart)
        Assert.That(JalsaTia.ThisAddIn.formum(JalsaTia.ThisAddIn.ps).Visible, [Is].False)
        ' The dialog is reopened with both options turned back and then cancelled; the assertions
        ' below check that the chart keeps the options it was drawn with.
        Run("click Waterfall Chart", "uncheck Category names in the data labels", "uncheck Chart on a new sheet", "press Cancel")

        Assert.That(c.Name, Does.StartWith("PXWF"))
        Dim s1 = c.SeriesCollection(1)
        ' The series' labels show category names without values, but the two total points, 1 and
        ' 3, show their values as well.
        Assert.That({s1.DataLabels.ShowCategoryName, s1.DataLabels.ShowValue, s1.Points(1).DataLabel.ShowValue, s1.Points(3).DataLabel.ShowValue}, [Is].EqualTo({True, False, True, True}))
        ' With the names in the labels, the category axis shows no tick labels.
        Assert.That(c.Axes(1, 1).TickLabelposition, [Is].EqualTo(Excel.XlTickLabelPosition.xlTickLabelPositionNone))
    End Sub

    <Test>
    Public Sub WaterfallRedrawsAfterEdit()
        Table("A1", "Item,2020,2019", "Sales,50,30", "Costs,10,40", "Total,60,70")
        Run("select A1:C4", "click Waterfall Chart", "press OK", "put B2 80")

        ' B2 80 makes Sales +50, so Costs now falls from 120 to 90 (base 90, bar 30). The closing
        ' bar stays 60 from B4, the table's own total, not the running sum.
        Assert.That(Values(Helper(), "L1:M4"), [Is].EqualTo(New Object() {70, 0, 70, 50, 90, 30, 60, 0}))
        Dim c = Chart().Chart
        Assert.That(Plotted(c, 2), [Is].EqualTo({0, 50, 30, 0}))
        Assert.That(c.SeriesCollection(2).Points(2).DataLabel.Text, [Is].EqualTo(50))
    End Sub

    ''' <summary>A redraw that fails, here on a cleared total label, leaves events on and the next chart a number of its own.</summary>
    <Test>
    Public Sub WaterfallRecoversFromAFailedRedraw()
        Table("A1", "Item,2020,2019", "Sales,50,30", "Total,60,70")
        Table("E1", "Item,2020,2019", "Sales,5,3", "Total,6,7")
        ' Clearing A3 makes a redraw of the first chart fail. Once A3 is restored, B2 90 redraws
        ' that chart to Sales 90 − 30 = 60.
        Dim printed = Run("select A1:C3", "click Waterfall Chart", "press OK", "select E1:G3", "click Waterfall Chart", "press OK",
                          "put A3", "put B2 80", "put A3 Total", "put B2 90", "select A1:C3", "click Waterfall Chart", "press OK")

        Assert.That(printed, Does.Contain("error: Object reference not set"))
        Assert.That(Chart(1).Chart.SeriesCollection(2).Points(2).DataLabel.Text, [Is].EqualTo(60))
        ' The third chart, drawn after the failure, gets a name of its own rather than the second
        ' chart's.
        Assert.That(Chart(3).Name, [Is].Not.EqualTo(Chart(2).Name))
    End Sub

    <Test>
    Public Sub WaterfallBarsCrossingZeroBothWays()
        ' Opening 10, then -30 (to -20), +5 (to -15) and +40 (to 25).
        Table("A1", "Item,New,Old", "A,0,30", "B,5,0", "C,40,0", "Total,25,10")
        Run("select A1:C5", "click Waterfall Chart", "press OK")

        ' Stacked columns put positives above zero and negatives below, so a step that crosses
        ' zero is split between base and bar. −30 from 10 is base 10 and bar −20, and +40 from −15
        ' is base −15 and bar 25. −20 to −15 stays below zero, so base −15 lies under bar −5.
        Assert.That(Values(Helper(), "L1:M5"), [Is].EqualTo(New Object() {10, 0, 10, -20, -15, -5, -15, 25, 25, 0}))
        Dim s1 = Chart().Chart.SeriesCollection(1)
        ' A crossing step's base is filled in the step's colour (red for the fall, green for the
        ' rise). The base under a step that stays on one side is not filled.
        Assert.That({s1.Points(2).Fill.Visible, s1.Points(3).Fill.Visible, s1.Points(4).Fill.Visible}, [Is].EqualTo({Microsoft.Office.Core.MsoTriState.msoTrue, Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoTrue}))
        Assert.That({s1.Points(2).Format.Fill.ForeColor.RGB, s1.Points(4).Format.Fill.ForeColor.RGB}, [Is].EqualTo({Red, Green}))
    End Sub

    <Test>
    Public Sub WaterfallBarsFromZero()
        ' Opening 30, then -30 falls to zero, and +10 starts from zero.
        Table("A1", "Item,New,Old", "A,0,30", "B,10,0", "Total,10,30")
        Run("select A1:C4", "click Waterfall Chart", "press OK")

        ' A fall that ends at zero and a rise that starts there both get base 0, with the whole
        ' change, 30 and then 10, in the bar column.
        Assert.That(Values(Helper(), "L1:M4"), [Is].EqualTo(New Object() {30, 0, 0, 30, 0, 10, 10, 0}))
    End Sub

    <Test>
    Public Sub GanttWithDurations()
        Table("A1", "Task,Start,Days", "T1,2024-01-10,5", "T2,2024-01-05,3", "T3,2024-01-20,2", "T4,2024-02-01,4", "T5,2024-02-03,1", "T6,2024-02-05,6")
        Run("select A1:C7", "click Gantt Chart", "press OK")

        ' Helper columns P to R hold the task, the start as an OLE Automation date number, and the
        ' days; P2 refers to the source name cell rather than copying it.
        Assert.That(Helper().Range("P2").Formula, [Is].EqualTo("='Sheet1'!$A$2"))
        Assert.That(Values(Helper(), "P2:R2"), [Is].EqualTo(New Object() {"T1", New DateTime(2024, 1, 10).ToOADate(), 5}))
        Dim c = Chart().Chart
        Assert.That(c.ChartType, [Is].EqualTo(Excel.XlChartType.xlBarStacked))
        ' Series 2 stacks the durations on series 1's start dates, and the date axis begins at the
        ' earliest start, T2's 2024-01-05, not at T1's.
        Assert.That(Plotted(c, 2), [Is].EqualTo({5, 3, 2, 4, 1, 6}))
        Assert.That(c.SeriesCollection(1).XValues, [Is].EqualTo(New Object() {"T1", "T2", "T3", "T4", "T5", "T6"}))
        Assert.That(c.Axes(2).MinimumScale, [Is].EqualTo(New DateTime(2024, 1, 5).ToOADate()))
        Dim s2 = c.SeriesCollection(2)
        ' The two longest tasks, T6 with 6 days and T1 with 5, are expected in RGB(204, 5, 5), and
        ' T5 with 1 day in RGB(121, 55, 171).
        Assert.That(s2.Points(6).Format.Fill.ForeColor.RGB, [Is].EqualTo(RGB(204, 5, 5)))
        Assert.That(s2.Points(1).Format.Fill.ForeColor.RGB, [Is].EqualTo(RGB(204, 5, 5)))
        Assert.That(s2.Points(5).Format.Fill.ForeColor.RGB, [Is].EqualTo(RGB(121, 55, 171)))
    End Sub

    <Test>
    Public Sub GanttWithEndDatesOnNewSheet()
        Table("A1", "Task,Start,End", "T1,2024-03-01,2024-03-11", "T2,2024-03-05,2024-03-08")
        ' In end-date mode the third column holds end dates; the chart again goes to a chart
        ' sheet, and the options are turned back in a cancelled dialog.
        Run("select A1:C3", "click Gantt Chart", "check Start date and end date", "check Chart on a new sheet", "press OK")
        Dim c = CType(App.ActiveSheet, Excel.Chart)
        Run("click Gantt Chart", "check Start date and duration", "uncheck Chart on a new sheet", "press Cancel")

        Assert.That(c.Name, Does.StartWith("PXGA"))
        ' The helper works out each duration as end (S) minus start (Q): 2024-03-11 − 2024-03-01 =
        ' 10 and 2024-03-08 − 2024-03-05 = 3.
        Assert.That(Helper().Range("R2").Formula, [Is].EqualTo("=+$S$2-$Q$2"))
        Assert.That(Plotted(c, 2), [Is].EqualTo({10, 3}))
        Assert.That(JalsaTia.ThisAddIn.formum(JalsaTia.ThisAddIn.ps).Visible, [Is].False)
    End Sub

    <Test>
    Public Sub MirrorChart()
        Table("A1", "Region,Plan,Actual", "North,5,-3", "South,-2,4")
        Run("select A1:C3", "click Mirror Chart", "press OK")

        Assert.That(Helper().Range("X2").Formula, [Is].EqualTo("=+'Sheet1'!$C$2"))
        ' The helper row T:X holds the region, −|Plan|, |Actual| and then the two source values,
        ' with X2 linked to C2: North's 5 and −3 give −5 and 3.
        Assert.That(Values(Helper(), "T2:X2"), [Is].EqualTo(New Object() {"North", -5, 3, 5, -3}))
        Dim c = Chart()
        Assert.That(c.Name, Does.StartWith("MR"))
        ' Plan bars point left and Actual bars right whatever their sign: South's Plan −2 plots as
        ' −2 and its Actual 4 as 4.
        Assert.That(Plotted(c.Chart, 1), [Is].EqualTo({-5, -2}))
        Assert.That(Plotted(c.Chart, 2), [Is].EqualTo({3, 4}))
        Dim s1 = c.Chart.SeriesCollection(1), s2 = c.Chart.SeriesCollection(2)
        Assert.That({s1.Name, s2.Name}, [Is].EqualTo({"Plan", "Actual"}))
        ' The labels keep the signed source values, and each series has one colour for a positive
        ' value and another for a negative one. Plan 5 is RGB(0, 112, 192) and Plan −2 is RGB(0,
        ' 32, 96); Actual −3 is RGB(0, 130, 59) and Actual 4 is RGB(51, 204, 51).
        Assert.That({s1.Points(1).DataLabel.Text, s1.Points(2).DataLabel.Text, s2.Points(1).DataLabel.Text}, [Is].EqualTo({5, -2, -3}))
        Assert.That({s1.Points(1).Format.Fill.ForeColor.RGB, s1.Points(2).Format.Fill.ForeColor.RGB}, [Is].EqualTo({RGB(0, 112, 192), RGB(0, 32, 96)}))
        Assert.That({s2.Points(1).Format.Fill.ForeColor.RGB, s2.Points(2).Format.Fill.ForeColor.RGB}, [Is].EqualTo({RGB(0, 130, 59), RGB(51, 204, 51)}))
    End Sub

    <Test>
    Public Sub MirrorRedrawsAfterEdit()
        Table("A1", "Region,Plan,Actual", "North,5,-3")
        ' C2 follows the copy's C2, so an edit there redraws a chart on a sheet that isn't active.
        Run("click PageCopy", "sheet Sheet1", "put C2 ='Sheet1 (2)'!C2", "select A1:C2", "click Mirror Chart", "press OK", "put B2 -7",
            "sheet Sheet1 (2)", "put C2 4", "sheet Sheet1")

        Dim s1 = Chart().Chart.SeriesCollection(1), s2 = Chart().Chart.SeriesCollection(2)
        ' B2 −7 turns North's Plan negative and the copy's C2 4 turns its Actual positive, so
        ' label and colour both change on each series.
        Assert.That(s1.Points(1).DataLabel.Text, [Is].EqualTo(-7))
        Assert.That(s1.Points(1).Format.Fill.ForeColor.RGB, [Is].EqualTo(RGB(0, 32, 96)))
        Assert.That({s2.Points(1).DataLabel.Text, s2.Points(1).Format.Fill.ForeColor.RGB}, [Is].EqualTo({4, RGB(51, 204, 51)}))
    End Sub

    <Test>
    Public Sub MirrorOnItsOwnSheetRedrawsAfterEdit()
        Table("A5", "Region,Men,Women", "West,2,4")
        ' The chart goes to its own sheet, PXMR1. The edit to C6 back on Sheet1 must redraw it
        ' without printing an error.
        Dim printed = Run("select A5:C6", "click Mirror Chart", "check Chart on a new sheet", "press OK", "sheet Sheet1", "put C6 -9",
                          "click Mirror Chart", "uncheck Chart on a new sheet", "press Cancel")

        Assert.That(printed, Does.Not.Contain("error:"))
        Dim s2 = CType(App.ActiveWorkbook.Sheets("PXMR1"), Excel.Chart).SeriesCollection(2)
        ' Actual −9 is labelled −9 and takes the negative Actual colour.
        Assert.That({s2.Points(1).DataLabel.Text, s2.Points(1).Format.Fill.ForeColor.RGB}, [Is].EqualTo({-9, RGB(0, 130, 59)}))
    End Sub

    <Test>
    Public Sub BubbleChartLabelsAndAxes()
        Table("A1", "Name,X,Y,Size", "Alpha,1,2,3", "Beta,4,5,6")
        ' B4 and C4 get −1 just below the first selection, A1:D3, so they lie outside what that
        ' chart uses.
        Table("B4", "-1,-1")
        Table("F1", "Name,X,Y,Size", "Gamma,-1,2,3")
        Run("select A1:D3", "click BubbleX Chart", "check Above", "check Value (Y)", "press OK")
        ' The first chart puts labels above the bubbles with values; the second, from F1:I2,
        ' centres them and leaves values off.
        Run("select F1:I2", "click BubbleX Chart", "check Centre", "uncheck Value (Y)", "press OK")
        Dim printed = Run("show")

        Dim c = Chart(1).Chart
        Assert.That(c.ChartType, [Is].EqualTo(Excel.XlChartType.xlBubble3DEffect))
        Assert.That(c.SeriesCollection.Count, [Is].EqualTo(2))
        Dim s2 = c.SeriesCollection(2)
        ' Each data row becomes a series named by its first cell, with X from the second column
        ' and Y from the third: Beta plots Y 5 at X 4.
        Assert.That({s2.Name, Plotted(c, 2)(0), s2.XValues(0)}, [Is].EqualTo(New Object() {"Beta", 5, 4}))
        Assert.That(s2.DataLabels.Position, [Is].EqualTo(Excel.XlDataLabelPosition.xlLabelPositionAbove))
        Assert.That({s2.DataLabels.showseriesname, s2.DataLabels.showvalue, s2.DataLabels.showbubblesize, s2.DataLabels.showcategoryname}, [Is].EqualTo({True, True, False, False}))
        ' The chart's first shape has a formula linked to the Size header D1.
        Assert.That(CObj(c.Shapes.Item(1)).Formula, [Is].EqualTo("='Sheet1'!$D$1"))
        Dim charts = printed.Split({"chart "}, StringSplitOptions.None)
        ' The minimum is pinned at 0 only on an axis whose selected values have no negative. The
        ' first chart's X and Y are all positive, since the −1s in B4 and C4 aren't selected.
        ' Gamma's X of −1 leaves the second chart's X minimum unset.
        Assert.That(charts(1), Does.Contain("Axes(1,1).minimumscale=0").And.Contains("Axes(2,1).minimumscale=0"))
        Assert.That(charts(2), Does.Not.Contain("Axes(1,1).minimumscale").And.Contains("Axes(2,1).minimumscale=0"))
    End Sub

    <Test>
    Public Sub DoubleDonut()
        ' This table has no header row: every row, row 1 included, is a category, an item and a
        ' value, and Apple appears twice under Fruit.
        Table("A1", "Fruit,Apple,3", "Fruit,Pear,4", "Veg,Kale,5", "Fruit,Apple,1")
        Dim printed = Run("select A1:C4", "click Double Donut", "press OK", "show")

        ' AD1 sums column C over the rows whose A matches the helper's AA1, so both Apple rows, 3
        ' and 1, add up to 4.
        Assert.That(Helper().Range("AD1").Formula, Does.StartWith("=sumifs('Sheet1'!$C$1:$C$4,'Sheet1'!$A$1:$A$4,$AA$1"))
        Assert.That(Values(Helper(), "AD1:AD3"), [Is].EqualTo(New Object() {4, 4, 5}))
        ' Categories are then totalled, Fruit 4 + 4 = 8 and Veg 5, with the grand total 13 in AA4.
        Assert.That(Values(Helper(), "AB4:AC5"), [Is].EqualTo(New Object() {"Fruit", 8, "Veg", 5}))
        Assert.That(Helper().Range("AA4").Value, [Is].EqualTo(13))
        Dim c = Chart().Chart
        Assert.That(c.ChartType, [Is].EqualTo(Excel.XlChartType.xlDoughnut))
        Dim s1 = c.SeriesCollection(1), s2 = c.SeriesCollection(2)
        ' Series 2's items take their category's colour, Apple and Pear that of Fruit and Kale
        ' that of Veg; series 1's points 4 and 5 carry the same two colours.
        Assert.That({s1.Points(4).Format.Fill.ForeColor.RGB, s1.Points(5).Format.Fill.ForeColor.RGB}, [Is].EqualTo({RGB(204, 5, 5), RGB(5, 188, 88)}))
        Assert.That({s2.Points(1).Format.Fill.ForeColor.RGB, s2.Points(2).Format.Fill.ForeColor.RGB, s2.Points(3).Format.Fill.ForeColor.RGB}, [Is].EqualTo({RGB(204, 5, 5), RGB(204, 5, 5), RGB(5, 188, 88)}))
        ' The chart's second shape shows the grand total through a link to AA4, and show prints
        ' its text as 13.
        Assert.That(CObj(c.Shapes.Item(2)).Formula, [Is].EqualTo("=…!$AA$4"))
        Assert.That(printed, Does.Contain("shows ""13"""))
    End Sub

    ''' <summary>Each chart builds from a sheet whose name needs quotes in a formula, as PageCopy's copies have.</summary>
    <Test>
    Public Sub ChartsFromASheetWhoseNameNeedsQuotes()
        Table("A1", "Item,2020,2019", "Sales,50,30", "Total,80,30")
        Table("E1", "Task,Start,Days", "T1,2024-01-10,5")
        Table("I1", "Region,Plan,Actual", "North,5,-3")
        Table("M1", "Name,X,Y,Size", "Alpha,1,2,3")
        Table("R1", "Fruit,Apple,3", "Veg,Kale,5")
        ' PageCopy makes and activates the copy Sheet1 (2), so each table is edited and charted
        ' there; the space in that name makes formulas quote it.
        Dim printed = Run("click PageCopy", "put B2 40", "put F2 2024-01-12", "put J2 6", "put O2 7", "put T2 9",
                          "select A1:C3", "click Waterfall Chart", "press OK", "select E1:G2", "click Gantt Chart", "press OK",
                          "select I1:K2", "click Mirror Chart", "press OK", "select M1:P2", "click BubbleX Chart", "press OK",
                          "select R1:T2", "click Double Donut", "press OK", "show")

        Assert.That(printed, Does.Not.Contain("error:"))
        ' Each chart type keeps its own columns on the one helper sheet: waterfall from K, Gantt
        ' from P, mirror from T and double donut from AA.
        Assert.That(Helper().Range("N2").Formula, [Is].EqualTo("=+'Sheet1 (2)'!$B$2"))
        ' The copy's edits show in each chart: Sales 40 − 30 = +10, T1 now starting 2024-01-12,
        ' Plan 6 as −6, Alpha's Y as 7, and Kale's 9 on the donut.
        Assert.That(Plotted(Chart(1).Chart, 2), [Is].EqualTo({0, 10, 0}))
        Assert.That(Plotted(Chart(2).Chart, 1), [Is].EqualTo({New DateTime(2024, 1, 12).ToOADate()}))
        Assert.That(Plotted(Chart(3).Chart, 1), [Is].EqualTo({-6}))
        Assert.That(Plotted(Chart(4).Chart, 1), [Is].EqualTo({7}))
        Assert.That(Values(Helper(), "AD1:AD2"), [Is].EqualTo(New Object() {3, 9}))
    End Sub

    <Test>
    Public Sub NonNumericTablesAreRefused()
        ' Each table has one value that a numeric field can't take. For the donut table it is the
        ' header Value in K1, since Double Donut reads every selected row as data.
        Table("A1", "Task,Start,Days", "T1,soon,5")
        Table("E1", "Task,Start,End", "T1,2024-01-10,7")
        Table("I1", "Cat,Sub,Value", "Fruit,Apple,3")
        Table("M1", "Region,Plan,Actual", "North,x,1")
        Table("Q1", "Item,2020,2019", "Sales,x,1", "Total,2,1")
        ' Each refusal opens an error window that a second OK closes, and afterwards the Gantt
        ' dialog is turned back to durations and cancelled.
        Dim printed = Run("select A1:C2", "click Gantt Chart", "press OK", "press OK",
                          "select E1:G2", "click Gantt Chart", "check Start date and end date", "press OK", "press OK",
                          "click Gantt Chart", "check Start date and duration", "press Cancel",
                          "select I1:K2", "click Double Donut", "press OK", "press OK",
                          "select M1:O2", "click Mirror Chart", "press OK", "press OK",
                          "select Q1:S3", "click Waterfall Chart", "press OK", "press OK")

        Dim refusals = printed.Split({"window Data Table Error: Non-numeric value for numeric field in Table"}, StringSplitOptions.None).Length - 1
        ' Five refusals are expected, one for each table, including the end-date table whose End
        ' column holds a bare 7.
        Assert.That(refusals, [Is].EqualTo(5))
        Assert.That(Sheet().ChartObjects().Count, [Is].EqualTo(0))
    End Sub

    <Test>
    Public Sub WrongShapesAreRefused()
        Table("A1", "Item,2020,2019", "Total,5,4")
        Table("A5", "Name,1,2,3")
        Table("A7", "Fruit,Apple,3")
        ' A waterfall needs a change row between header and total, so A1:C2, at two rows, falls
        ' short of its three-row minimum. A5:C5 stays selected for both Gantt and Mirror, so the
        ' one-row message comes three times with the donut's A7:C7.
        Dim printed = Run("select A1:C2", "click Waterfall Chart", "press OK", "press OK",
                          "select A5:C5", "click Gantt Chart", "press OK", "press OK",
                          "click Mirror Chart", "press OK", "press OK",
                          "select A7:C7", "click Double Donut", "press OK", "press OK",
                          "select A5:D5", "click BubbleX Chart", "press OK", "press OK")

        Assert.That(printed, Does.Contain(": Table must have 3 columns and 3 to 100 rows"))
        Assert.That(printed.Split({": Table must have 3 columns and at least 2 rows"}, StringSplitOptions.None).Length - 1, [Is].EqualTo(3))
        Assert.That(printed, Does.Contain(": Table must have 4 columns and at least 2 rows"))
        Assert.That(Sheet().ChartObjects().Count, [Is].EqualTo(0))
    End Sub
End Class
