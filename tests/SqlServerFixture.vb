Imports System.Data.SqlClient
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' MariaDB in a private data folder, the SQL Server stand-in (stubs/SqlServer) in front of it on
''' port 14333 (App.config's MLDNDat points there), the reference database MLDNDat (src/Database/Reference) and
''' database CalratroTest with the library's scripts (src/Database) loaded, and the cloud stand-in.
''' </summary>
Public Class SqlServerFixture
    Implements IDisposable
    ''' <summary>
    ''' RepoRoot is four folders above the test output folder. Every script and executable path
    ''' below is built from it, and so is AspNetSite's copy of Web.config, so all of them depend on
    ''' that depth.
    ''' </summary>
    Public Shared ReadOnly RepoRoot As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))
    Public ReadOnly MasterConnectionString As String
    Public ReadOnly ConnectionString As String
    ''' <summary>
    ''' Each fixture instance gets a new GUID-named temp folder for the data directory, socket and
    ''' error log, so two runs never share database files.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "calratro-sql-" & Guid.NewGuid().ToString("N"))
    ''' <summary>The cloud stand-in (stubs/Cloud), storing into CalratroTest and reading MLDNDat.</summary>
    Public ReadOnly CloudUrl As String
    ''' <summary>
    ''' The constructor starts these three child processes in dependency order, and Dispose kills
    ''' them.
    ''' </summary>
    Private ReadOnly mariadb, standIn, cloud As Process

    ''' <summary>
    ''' The order of steps matters. The data directory must exist before the server starts, and the
    ''' server must accept connections before the TDS front end is pointed at it. Both databases
    ''' must be created and loaded before the cloud process receives connection strings to them.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(folder)
        ' Run throws with the tool's stderr on a non-zero exit, so a failed install stops the
        ' fixture here.
        Run("mariadb-install-db", $"--no-defaults --datadir={folder}/data --auth-root-authentication-method=normal --skip-test-db")
        Dim dbPort As Integer = FreePort()
        ' With --skip-grant-tables no account checks are made, so both the root user handed to the
        ' front end and the sa login in MasterConnectionString get in without creating users. The
        ' socket in the private folder is what Load uses.
        mariadb = Start("mariadbd", $"--no-defaults --datadir={folder}/data --socket={folder}/sock --port={dbPort} --bind-address=127.0.0.1 --user=root --skip-grant-tables --sql-mode=MSSQL --log-error={folder}/error.log")
        ' WaitFor only proves that the port accepts TCP connections.
        WaitFor(dbPort)
        ' This port is fixed rather than probed because App.config's MLDNDat entry names it, so
        ' only one fixture per machine can hold it at a time.
        Const tdsPort As Integer = 14333
        ' The doubled quotes keep the semicolon-separated connection string as a single argument
        ' to the front end.
        standIn = Start("mono", $"{RepoRoot}/stubs/SqlServer/bin/Debug/net48/SqlServerStandIn.exe {tdsPort} ""Server=127.0.0.1;Port={dbPort};User ID=root""")
        WaitFor(tdsPort)
        ' Pooling=false means every SqlConnection opened from this string starts a new session
        ' with the front end.
        MasterConnectionString = $"Data Source=127.0.0.1,{tdsPort};User ID=sa;Password=standin;Pooling=false"
        Using connection As New SqlConnection(MasterConnectionString)
            connection.Open()
            ' Both databases are created before any script runs, because Load targets them by
            ' name.
            Call New SqlCommand("CREATE DATABASE CalratroTest; CREATE DATABASE MLDNDat", connection).ExecuteNonQuery()
        End Using
        ' Directory.GetFiles does not recurse here, so the scripts in the Reference subfolder go
        ' only into MLDNDat.
        Load("CalratroTest", Path.Combine(RepoRoot, "src", "Database"))
        Load("MLDNDat", Path.Combine(RepoRoot, "src", "Database", "Reference"))
        ' This string is built on the master string, so it keeps Pooling=false and adds the
        ' CalratroTest catalog.
        ConnectionString = MasterConnectionString & ";Initial Catalog=CalratroTest"
        Dim cloudPort As Integer = FreePort()
        cloud = Start("mono", $"{RepoRoot}/stubs/Cloud/bin/Debug/net48/CloudStandIn.exe {cloudPort} ""{ConnectionString}"" ""{MasterConnectionString};Initial Catalog=MLDNDat""")
        WaitFor(cloudPort)
        CloudUrl = $"http://127.0.0.1:{cloudPort}/"
    End Sub

    ''' <summary>
    ''' Under Mono the first use of System.Web's HttpUtility puts System.Web's configuration system
    ''' in place, which does not read the test assembly's App.config; this carries App.config's
    ''' MLDNDat entry over when it is missing.
    ''' </summary>
    Public Shared Sub KeepAppConfigConnectionStrings()
        ' Returns early when the entry is already present, so repeated calls add it at most once.
        If System.Configuration.ConfigurationManager.ConnectionStrings("MLDNDat") IsNot Nothing Then Return
        Dim appConfig = XDocument.Load(AppDomain.CurrentDomain.SetupInformation.ConfigurationFile)
        ' First throws if App.config has no add element named MLDNDat.
        Dim entry = appConfig.Descendants("add").First(Function(e) e.Attribute("name").Value = "MLDNDat")
        Dim settings = System.Configuration.ConfigurationManager.ConnectionStrings
        ' A loaded connection-strings collection is read-only and Add would throw. Clearing
        ' ConfigurationElement's private readOnly field through reflection lets the entry be added
        ' in memory.
        Dim readOnlyFlag = GetType(System.Configuration.ConfigurationElement).GetField("readOnly", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        readOnlyFlag.SetValue(settings, False)
        settings.Add(New System.Configuration.ConnectionStringSettings("MLDNDat", entry.Attribute("connectionString").Value))
    End Sub

    Private Sub Load(database As String, scripts As String)
        ' Scripts run in ordinal file-name order, so a script's name prefix decides when it runs
        ' relative to the scripts it depends on.
        For Each script As String In Directory.GetFiles(scripts, "*.sql").OrderBy(Function(f) f)
            ' Each script is fed to the command-line client through the private Unix socket,
            ' bypassing the TDS front end. A failing script makes Run throw.
            Run("bash", $"-c ""mariadb --no-defaults -S {folder}/sock {database} < '{script}'""")
        Next
    End Sub

    ''' <summary>Runs SQL on CalratroTest (or another database), straight through the stand-in.</summary>
    Public Sub Exec(sql As String, Optional database As String = "CalratroTest")
        Using connection As New SqlConnection(MasterConnectionString & ";Initial Catalog=" & database)
            connection.Open()
            Call New SqlCommand(sql, connection).ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Always queries CalratroTest. ExecuteScalar returns the first column of the first row.
    ''' </summary>
    Public Function Scalar(sql As String) As Object
        Using connection As New SqlConnection(ConnectionString)
            connection.Open()
            Return New SqlCommand(sql, connection).ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' Binding to port 0 lets the OS choose an unused port. The listener stops at once, so the port
    ''' is free only at that moment, and the caller binds it later.
    ''' </summary>
    Public Shared Function FreePort() As Integer
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Return port
    End Function

    Private Shared Function Start(file As String, args As String) As Process
        Return Process.Start(New ProcessStartInfo(file, args) With {.UseShellExecute = False})
    End Function

    Private Shared Sub Run(file As String, args As String)
        ' Stderr is read to the end before WaitForExit, and that text becomes the exception
        ' message when the exit code is non-zero.
        Using p As Process = Process.Start(New ProcessStartInfo(file, args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
            Dim errors As String = p.StandardError.ReadToEnd()
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New InvalidOperationException(file & " " & args & ": " & errors)
        End Using
    End Sub

    Public Shared Sub WaitFor(port As Integer)
        ' 300 tries with 100 ms sleeps give a wait of about 30 seconds. A refused connection
        ' raises SocketException and the loop retries; a successful connection returns at once and
        ' Using closes it.
        For i As Integer = 1 To 300
            Try
                Using c As New TcpClient("127.0.0.1", port)
                    Return
                End Using
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        Throw New TimeoutException("Nothing listens on port " & port)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        cloud.Kill()
        standIn.Kill()
        mariadb.Kill()
    End Sub
End Class

''' <summary>
''' xUnit builds one SqlServerFixture for all test classes marked Collection("SqlServer"), shares it
''' among them and disposes it after the last one. Tests in that collection do not run in parallel.
''' </summary>
<CollectionDefinition("SqlServer")>
Public Class SqlServerCollection
    Implements ICollectionFixture(Of SqlServerFixture)
End Class
