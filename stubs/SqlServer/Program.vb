' STAND-IN for Microsoft SQL Server, which cannot be had here. A console program that listens on
' 127.0.0.1:1433 and serves each client with a TdsSession (TdsSession.vb): enough of the TDS
' protocol for System.Data.SqlClient to log in and send SQL batches, each handed on to MariaDB.
Imports System.Net
Imports System.Net.Sockets

Module Program
    Sub Main()
        Dim listener As New TcpListener(IPAddress.Loopback, 1433)
        listener.Start()
        Console.WriteLine("SQL Server stand-in on 127.0.0.1:1433, batches run on MariaDB " & TdsSession.MariaDB)
        Do
            Dim session As New TdsSession(listener.AcceptTcpClient())
            Dim t As New Threading.Thread(AddressOf session.Run)
            t.IsBackground = True
            t.Start()
        Loop
    End Sub
End Module
