' Stand-in for SQL Server: a TDS listener on 127.0.0.1 that speaks
' enough of the protocol for System.Data.SqlClient and hands every batch and procedure call to
' MariaDB through MySqlConnector.
'
' Usage: SqlServerStandIn.exe <port> "<MariaDB connection string>"
Imports System.Net
Imports System.Net.Sockets

Module Program
    Public MariaDbConnectionString As String

    Sub Main(args As String())
        If args.Length < 2 Then
            Console.Error.WriteLine("usage: SqlServerStandIn <port> ""<MariaDB connection string>""")
            Environment.Exit(2)
        End If
        Dim builder As New MySqlConnectionStringBuilder(args(1)) With {.AllowUserVariables = True, .ConvertZeroDateTime = True, .AllowZeroDateTime = False}
        MariaDbConnectionString = builder.ConnectionString
        ' The catalog views and functions the library reads.
        Using connection As New MySqlConnection(MariaDbConnectionString)
            connection.Open()
            Dim script As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "catalog.sql"))
            Using command As New MySqlCommand(script, connection)
                command.ExecuteNonQuery()
            End Using
        End Using
        Dim listener As New TcpListener(IPAddress.Loopback, Integer.Parse(args(0)))
        listener.Start()
        Console.WriteLine("listening on 127.0.0.1:" & args(0))
        While True
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim session As New TdsSession(client)
            Threading.Tasks.Task.Run(AddressOf session.Run)
        End While
    End Sub
End Module
