' Stand-in for Excel itself: starts with a new workbook, or the file named on the command line,
' loads the add-in and takes typed commands from standard input (see README).
Module Program
    <STAThread>
    Sub Main(ByVal args() As String)
        Dim host As New ExcelHost(Console.Out, If(args.Length > 0, IO.Path.GetFullPath(args(0)), Nothing))
        host.RunConsole(Console.In)
        host.Close()
    End Sub
End Module
