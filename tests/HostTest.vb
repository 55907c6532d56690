Imports NUnit.Framework
Imports Excel = Microsoft.Office.Interop.Excel

<Assembly: Apartment(Threading.ApartmentState.STA)>

''' <summary>
''' The tests run in one Excel session that the host starts with the add-in loaded, as a user's
''' session runs; each test begins in a new workbook of its own and works through typed commands.
''' </summary>
Public MustInherit Class HostTest
    Private Shared host As ExcelHost
    Private Shared ReadOnly Output As New IO.StringWriter

    Protected Shared ReadOnly Property App As Excel.Application
        Get
            Return host.Application
        End Get
    End Property

    <SetUp>
    Public Sub NewWorkbook()
        If host Is Nothing Then host = New ExcelHost(Output)
        Run("new")
    End Sub

    ''' <summary>Runs the typed commands and returns what the host printed.</summary>
    Protected Shared Function Run(ParamArray commands() As String) As String
        Dim start = Output.GetStringBuilder().Length
        host.Run(commands)
        Return Output.ToString().Substring(start)
    End Function

    ''' <summary>All that the host printed since it started.</summary>
    Protected Shared Function Printed() As String
        Return Output.ToString()
    End Function

    ''' <summary>Types a table from A1 (or the top-left cell given), one row a string, cells split by commas.</summary>
    Protected Shared Sub Table(ByVal at As String, ParamArray rows() As String)
        Dim first = Sheet().Range(at)
        Dim commands As New List(Of String)
        For r = 0 To rows.Length - 1
            Dim cells = rows(r).Split(","c)
            For c = 0 To cells.Length - 1
                commands.Add("put " & CType(first(r + 1, c + 1), Excel.Range).Address.Replace("$", "") & " " & cells(c))
            Next
        Next
        Run(commands.ToArray())
    End Sub

    Protected Shared Function Sheet(Optional ByVal name As String = Nothing) As Excel.Worksheet
        Return CType(If(name Is Nothing, App.ActiveSheet, App.ActiveWorkbook.Sheets(name)), Excel.Worksheet)
    End Function

    Protected Shared Function Helper() As Excel.Worksheet
        Return Sheet("…")
    End Function

    ''' <summary>The values of the cells of a range, across the rows.</summary>
    Protected Shared Function Values(ByVal ws As Excel.Worksheet, ByVal address As String) As Object()
        Dim r = ws.Range(address)
        Return Enumerable.Range(1, r.Rows.Count * r.Columns.Count).Select(Function(i) CType(r(i), Excel.Range).Value).ToArray()
    End Function

    ''' <summary>The k-th chart on the active sheet.</summary>
    Protected Shared Function Chart(Optional ByVal k As Integer = 1) As Excel.ChartObject
        Return CType(Sheet().ChartObjects(k), Excel.ChartObject)
    End Function

    Protected Shared Function Plotted(ByVal c As Excel.Chart, ByVal series As Integer) As Double()
        Return CType(CType(c.SeriesCollection(series), Excel.Series).Values, Double())
    End Function
End Class
