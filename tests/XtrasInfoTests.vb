Imports NUnit.Framework
Imports JalsaTia
Imports Excel = Microsoft.Office.Interop.Excel

Public Class XtrasInfoTests
    Inherits HostTest

    <Test>
    Public Sub NumberFormats()
        ' Two number formats are applied by their button labels, one to each cell.
        Run("put A1 1234.5", "put A2 0.126", "select A1", "click 1.000", "select A2", "click 0,12")

        ' Text is the displayed string, so A1 shows 1,235 while its Value below stays 1234.5,
        ' meaning only the format changed.
        Assert.That(CType(Sheet().Range("A1"), Excel.Range).Text, [Is].EqualTo("1,235"))
        Assert.That(CType(Sheet().Range("A2"), Excel.Range).Text, [Is].EqualTo("0.13"))
        Assert.That(Sheet().Range("A1").Value, [Is].EqualTo(1234.5))
    End Sub

    <Test>
    Public Sub ConditionalColoursBelowZeroFirst()
        Run("put A1 -2", "put A2 3", "select A1:A2", "click CoFo")

        Dim conditions = Sheet().Range("A1:A2").FormatConditions
        Assert.That(conditions.Count, [Is].EqualTo(2))
        ' FormatConditions is 1-based. The below-zero rule must come first, with StopIfTrue off,
        ' and the above-zero rule second.
        Dim below As Object = conditions(1), above As Object = conditions(2)
        Assert.That({below.Operator, below.Formula1, below.Font.Color, below.Interior.Color, below.StopIfTrue}, [Is].EqualTo(New Object() {Excel.XlFormatConditionOperator.xlLess, "=0", -16383844, 13551615, False}))
        Assert.That({above.Operator, above.Formula1, above.Font.Color, above.Interior.Color}, [Is].EqualTo(New Object() {Excel.XlFormatConditionOperator.xlGreater, "=0", -16752384, 13561798}))
    End Sub

    <Test>
    Public Sub Headers()
        Dim printed = Run("put A1 Name", "put B1 Value", "select A1", "click Header1", "select B1", "click Header2", "show")

        ' The trailing NewLine checks that Header1 adds only centring and wrapping, with no fill
        ' or borders after them.
        Assert.That(printed, Does.Contain("A1 ""Name"" center wrap" & Environment.NewLine))
        Assert.That(printed, Does.Contain("B1 ""Value"" center wrap fill ffffff00 borders"))
    End Sub

    <Test>
    Public Sub PageCopyPlacesTheCopyAfterTheSheet()
        ' The copy becomes the active sheet and sits second in the workbook. Its A2 formula stays
        ' relative and recalculates to 10.
        Run("put A1 5", "put A2 =A1*2", "click PageCopy")

        Dim sheets = App.ActiveWorkbook.Sheets
        Assert.That(Sheet().Name, [Is].EqualTo("Sheet1 (2)"))
        Assert.That(CType(sheets(2), Excel.Worksheet).Name, [Is].EqualTo("Sheet1 (2)"))
        Assert.That({Sheet().Range("A2").Formula, Sheet().Range("A2").Value}, [Is].EqualTo(New Object() {"=A1*2", 10}))
    End Sub

    <Test>
    Public Sub TipsAndAboutOpenAndClose()
        Dim printed = Run("click Tips", "press OK", "click About", "press OK")

        Assert.That(printed, Does.Contain("window Tips: Select the table").And.Contains("Double Donut: 3 columns, no header"))
        Assert.That(printed, Does.Contain("window About: JalsaTia | Version ").And.Contains("www.chartaddin.example"))
        ' Pressing OK must leave no visible Tips or About form behind.
        Assert.That(System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form)().Any(Function(f) f.Visible AndAlso (TypeOf f Is Tips OrElse TypeOf f Is About)), [Is].False)
    End Sub

    <Test>
    Public Sub WebIsQuietWithoutABrowser()
        Dim printed = Run("click Web")

        ' Trimmed output equal to the command echo means Web printed nothing and raised no error.
        Assert.That(printed.Trim(), [Is].EqualTo("> click Web"))
    End Sub

    <Test>
    Public Sub FixAndRefreshReplaceTheActiveWindowsPane()
        For Each label In {"Fix", "Refresh"}
            ' The pane stored at slot ps is captured before each click. The click must dispose it
            ' and put a new visible pane, owned by the application window, in the same slot.
            Dim old = ThisAddIn.formum(ThisAddIn.ps)
            Run("click " & label)

            Dim pane = ThisAddIn.formum(ThisAddIn.ps)
            Assert.That(old.IsDisposed, [Is].True)
            Assert.That(pane.Visible, [Is].True)
            Assert.That(pane.Owner.Handle.ToInt32(), [Is].EqualTo(App.Hwnd))
        Next
    End Sub

    <Test>
    Public Sub EachWindowGetsASlotWithAPane()
        Dim first = App.Workbooks(0).Window.Hwnd
        Assert.That(Printed(), Does.StartWith("ribbon tab JalsaTia: Charts [Waterfall Chart, Gantt Chart, Mirror Chart, BubbleX Chart, Double Donut]; Xtras [1.000, 0,12, CoFo, Header1, Header2, PageCopy]; Info [Tips, Web, About, Fix, Refresh]"))

        ' Slot 1 keeps the first window's handle and pane. Since ps is greater than 1, the current
        ' window has a slot of its own, and its pane sits at the stored Bir location.
        Assert.That(ThisAddIn.hand(1), [Is].EqualTo(first))
        Assert.That(ThisAddIn.formum(1).Owner.Handle.ToInt32(), [Is].EqualTo(first))
        Assert.That(ThisAddIn.ps, [Is].GreaterThan(1))
        Assert.That(ThisAddIn.hand(ThisAddIn.ps), [Is].EqualTo(App.Hwnd).And.Not.EqualTo(first))
        Dim pane = ThisAddIn.formum(ThisAddIn.ps)
        Assert.That(pane.Owner.Handle.ToInt32(), [Is].EqualTo(App.Hwnd))
        Assert.That(pane.Location, [Is].EqualTo(MySettings.Default.Bir))
    End Sub

    <Test>
    Public Sub CancelHidesTheDialogAndLetsTheNextOneOpen()
        ' The second dialog can open only if cancelling the first one hid it and cleared menuacik.
        Dim printed = Run("click Mirror Chart", "press Cancel", "click Gantt Chart", "press Cancel")

        Assert.That(printed, Does.Contain("window Mirror Chart:").And.Contains("window Gantt Chart:"))
        Assert.That(ThisAddIn.menuacik, [Is].False)
        Assert.That(System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form)().Any(Function(f) f.Visible AndAlso (TypeOf f Is DialogMR OrElse TypeOf f Is DialogGA)), [Is].False)
    End Sub
End Class
