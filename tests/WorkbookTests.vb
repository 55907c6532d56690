Imports NUnit.Framework
Imports Excel = Microsoft.Office.Interop.Excel

Public Class WorkbookTests
    Inherits HostTest

    Private Shared Function TempBook() As String
        Return IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
    End Function

    <Test>
    Public Sub AllChartsShareOneHelperSheet()
        Table("A1", "Item,2020,2019", "Sales,50,30", "Total,80,30")
        Table("E1", "Region,Plan,Actual", "North,5,-3")
        Table("I1", "Fruit,Apple,3", "Veg,Kale,5")
        Table("M1", "Task,Start,Days", "T1,2024-01-10,5")
        ' Each select, click and press OK triple builds one chart. The host replays the triples in
        ' order, so the charts are made waterfall first and Gantt last.
        Run("select A1:C3", "click Waterfall Chart", "press OK",
            "select E1:G2", "click Mirror Chart", "press OK",
            "select I1:K2", "click Double Donut", "press OK",
            "select M1:O2", "click Gantt Chart", "press OK")

        ' Two worksheets in all means the four charts added only one sheet between them, and that
        ' sheet is the one Helper() reads.
        Assert.That(App.Worksheets.Count, [Is].EqualTo(2))
        Assert.That(Sheet().ChartObjects().Count, [Is].EqualTo(4))
        ' Each chart kind writes its helper row at fixed columns: K to M for the waterfall, T to X
        ' for the mirror, AB to AD for the donut and P to R for the Gantt. If one kind moved its
        ' columns, it would overwrite another kind's row.
        Assert.That(Values(Helper(), "K2:M2"), [Is].EqualTo(New Object() {"Sales", 30, 20}))
        Assert.That(Values(Helper(), "T2:X2"), [Is].EqualTo(New Object() {"North", -5, 3, 5, -3}))
        Assert.That(Values(Helper(), "AB1:AD2"), [Is].EqualTo(New Object() {"Apple", Nothing, 3, "Kale", Nothing, 5}))
        ' The start date is expected back as its OLE Automation serial number, a Double, and not
        ' as a DateTime.
        Assert.That(Values(Helper(), "P1:R2"), [Is].EqualTo(New Object() {"Task", "Start", "Days", "T1", New DateTime(2024, 1, 10).ToOADate(), 5}))
    End Sub

    ''' <summary>A host started anew, on the file if one is given, with the lines typed on its input; what it printed.</summary>
    Private Shared Function Session(ByVal file As String, ParamArray lines() As String) As String
        ' Runs the ExcelHost assembly under mono as a separate process, with input and output
        ' redirected. The file follows the quoted assembly path, so an empty string starts the
        ' host with no workbook.
        Dim start As New ProcessStartInfo("mono", """" & GetType(ExcelHost).Assembly.Location & """ " & file) With {.UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True}
        Dim host = Process.Start(start)
        For Each line In lines
            host.StandardInput.WriteLine(line)
        Next
        ' Closing input ends the command stream, so the host sees the end after "quit". ReadToEnd
        ' then gathers everything it printed before WaitForExit.
        host.StandardInput.Close()
        Dim printed = host.StandardOutput.ReadToEnd()
        host.WaitForExit()
        Return printed
    End Function

    ''' <summary>
    ''' As a user runs it: the host started anew on a saved workbook, as the README's start command
    ''' does. Its waterfall and mirror charts are reconnected, so that an edit redraws them, and a
    ''' new chart can be made. The waterfall's table was refused once first, which takes no number.
    ''' </summary>
    <Test>
    Public Sub ReopenedChartsRedrawAfterEdit()
        Dim file = TempBook()
        ' B2 holds "x" at first, so the waterfall table is refused, and the second press OK
        ' dismisses that refusal. B2 then becomes 50 and the waterfall is made again, followed by
        ' the mirror chart, a save and quit.
        Session("", "put A1 Item", "put B1 2020", "put C1 2019", "put A2 Sales", "put B2 x", "put C2 30", "put A3 Costs", "put B3 10", "put C3 40",
                "put A4 Total", "put B4 60", "put C4 70", "select A1:C4", "click Waterfall Chart", "press OK", "press OK",
                "put B2 50", "click Waterfall Chart", "press OK",
                "put E1 Region", "put F1 Plan", "put G1 Actual", "put E2 North", "put F2 5", "put G2 -3", "select E1:G2", "click Mirror Chart", "press OK",
                "save " & file, "quit")
        ' A fresh host opens the saved file and edits B2 and F2, which feed the two saved charts.
        ' It then adds a Gantt chart from I1:K2, and "show" prints the state that the assertions
        ' search.
        Dim printed = Session(file, "put B2 80", "put F2 -9", "put I1 Task", "put J1 Start", "put K1 Days", "put I2 Plan", "put J2 2024-03-01", "put K2 4",
                              "select I1:K2", "click Gantt Chart", "press OK", "show", "quit")
        IO.File.Delete(file)

        Assert.That(printed, Does.Not.Contain("error:"))
        Assert.That(printed, Does.Contain("chart PXWF1 on Sheet1").And.Contains("series 2 """": values 0 50 30 0;"))
        Assert.That(printed, Does.Contain("point 2: DataLabel.Text=50 "))
        ' The mirror's first point label must read -9 from the edit to F2 made after reopening,
        ' which proves the chart was reconnected.
        Assert.That(printed, Does.Contain("chart MR1 on Sheet1").And.Contains("point 1: DataLabel.font.color=16777215 DataLabel.Text=-9 "))
        ' The Gantt chart keeps the default name Chart 3, after the two reopened charts, and its
        ' source lies on another sheet.
        Assert.That(printed, Does.Contain("chart Chart 3 on Sheet1: xlBarStacked, source …!$Q$2:$R$2"))
    End Sub

    ''' <summary>A workbook saved with a chart sheet active opens, and its embedded chart is reconnected.</summary>
    <Test>
    Public Sub WorkbookSavedOnAChartSheetOpens()
        Dim file = TempBook()
        Table("E1", "Region,Plan,Actual", "North,5,-3")
        Table("A1", "Item,2020,2019", "Sales,50,30", "Total,60,70")
        ' The waterfall goes on a new chart sheet, which is active at save time. The second
        ' Waterfall dialog only unchecks that option and is cancelled, so no further chart is
        ' made.
        Run("select E1:G2", "click Mirror Chart", "press OK", "select A1:C3", "click Waterfall Chart", "check Chart on a new sheet", "press OK", "save " & file,
            "sheet Sheet1", "click Waterfall Chart", "uncheck Chart on a new sheet", "press Cancel")
        ' Reopens the saved file in the same host and edits Plan in F2, which the embedded mirror
        ' chart plots.
        Dim printed = Run("open " & file, "sheet Sheet1", "put F2 -7")
        IO.File.Delete(file)

        Assert.That(printed, Does.Not.Contain("error:"))
        Assert.That(Chart().Chart.SeriesCollection(1).Points(1).DataLabel.Text, [Is].EqualTo(-7))
    End Sub

    ''' <summary>A mirror chart on a sheet of its own is reconnected when its workbook opens again.</summary>
    <Test>
    Public Sub ReopenedMirrorOnItsOwnSheetRedrawsAfterEdit()
        Dim file = TempBook()
        Table("A1", "Region,Plan,Actual", "North,5,-3")
        Run("select A1:C2", "click Mirror Chart", "check Chart on a new sheet", "press OK", "save " & file,
            "sheet Sheet1", "click Mirror Chart", "uncheck Chart on a new sheet", "press Cancel")
        Run("open " & file, "sheet Sheet1", "put B2 -7")
        IO.File.Delete(file)

        ' The reopened workbook holds the mirror chart as a chart sheet named PXMR1, and its first
        ' label follows the new B2.
        Assert.That(CType(App.ActiveWorkbook.Sheets("PXMR1"), Excel.Chart).SeriesCollection(1).Points(1).DataLabel.Text, [Is].EqualTo(-7))
    End Sub

    <Test>
    Public Sub GanttInAReopenedWorkbookGoesBelowTheSavedOnes()
        Dim file = TempBook()
        Table("A1", "Task,Start,Days", "T1,2024-01-10,5", "T2,2024-01-12,3", "T3,2024-01-15,2")
        ' Three tasks are charted and saved. A new workbook then gets its own one-task Gantt, and
        ' the saved file is reopened to add another Gantt there.
        Run("select A1:C4", "click Gantt Chart", "press OK", "save " & file, "new")
        Table("A1", "Task,Start,Days", "U1,2024-05-01,1")
        Run("select A1:C2", "click Gantt Chart", "press OK", "open " & file, "select A1:C2", "click Gantt Chart", "press OK")
        IO.File.Delete(file)

        Assert.That(Plotted(Chart(1).Chart, 2), [Is].EqualTo({5, 3, 2}))
        ' The reopened workbook's new Gantt rows start at P6, below the saved chart's rows, and
        ' refer to Sheet1's A2 by formula.
        Assert.That(Helper().Range("P6").Formula, [Is].EqualTo("='Sheet1'!$A$2"))
        Assert.That(Helper().Range("I2").Value, [Is].EqualTo(6))
    End Sub
End Class
