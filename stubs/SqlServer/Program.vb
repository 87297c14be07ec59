' Stand-in for SQL Server: listens where the program's DAL connects ("(Local)", 127.0.0.1:1433),
' speaks the part of TDS that SqlClient uses and hands the SQL to SQLite, one database per catalog.
' Usage: SqlServerStandIn [--port N] [--run Catalog=file.sql ...]
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Program
    Public Folder As String = Path.Combine(Path.GetTempPath(), "sqlserver-standin-" & Environment.ProcessId)

    ''' <summary>The SQLite file that holds a catalog; catalog names are matched without case.</summary>
    Public Function CatalogFile(ByVal catalog As String) As String
        Return Path.Combine(Folder, catalog.ToLowerInvariant() & ".db")
    End Function

    Sub Main(ByVal args() As String)
        Dim port As Integer = 1433
        Directory.CreateDirectory(Folder)
        For i As Integer = 0 To args.Length - 1
            If args(i) = "--port" Then
                i += 1
                port = Integer.Parse(args(i))
            ElseIf args(i) = "--run" Then
                i += 1
                Dim parts() As String = args(i).Split("="c, 2)
                Using db As New SqliteSession(parts(0))
                    db.ExecuteScript(File.ReadAllText(parts(1)))
                End Using
            End If
        Next
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" & port)
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() Directory.Delete(Folder, True)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim t As New Thread(Sub() TdsSession.Serve(client)) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub
End Module
