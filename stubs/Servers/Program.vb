' Starts a stand-in server and keeps it running until the process is ended:
'   Servers.exe sql PORT DATABASE USER PASSWORD   (SQL Server login, on 127.0.0.1:PORT)
'   Servers.exe cv PORT [DATAFILE]                (CV web service, on http://localhost:PORT/)
Imports System.IO
Imports System.Threading

Module Program
    Sub Main(ByVal args() As String)
        If args.Length >= 5 AndAlso args(0) = "sql" Then
            Dim server As New SqlServerStandIn(CInt(args(1)), args(2), args(3), args(4))
            Console.WriteLine("SQL Server stand-in on 127.0.0.1," & server.Port)
        ElseIf args.Length >= 2 AndAlso args(0) = "cv" Then
            Dim dataFile As String = If(args.Length > 2, args(2), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "cvlists.xml"))
            Console.WriteLine("CV service stand-in on " & New CVServiceStandIn(CInt(args(1)), dataFile).Url)
        Else
            Console.WriteLine("usage: Servers.exe sql PORT DATABASE USER PASSWORD | cv PORT [DATAFILE]")
            Environment.Exit(2)
        End If
        Thread.Sleep(Timeout.Infinite)
    End Sub
End Module
