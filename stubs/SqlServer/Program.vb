' Stand-in for SQL Server: starts the TDS listener (SqlServerStandIn.exe <port> [dataDir]) and runs until stopped.
Module Program
    Sub Main(ByVal args As String())
        Dim port = If(args.Length > 0, CInt(args(0)), 14330)
        SqlServerStandIn.Server.Start(port, If(args.Length > 1, args(1), Nothing))
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" & port)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
