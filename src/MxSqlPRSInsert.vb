' Runs one SQL command, by default a stored procedure, on a connection that is opened as soon as
' the object is built, and can return the value of one output parameter. The constructor stores
' the command text, the output-parameter settings and the connection string, then opens the
' connection and builds Cmd. Callers add their own input parameters to the public Cmd before
' calling Insert. Insert executes asynchronously and closes the connection in every outcome, so
' each instance serves one execution.
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Threading.Tasks

Public Class MxSqlPRSInsert
    Inherits MLClassInherit
    Private _sqlcs As String
    Private _SqlConnection As SqlConnection
    Private _SqlTransaction As SqlTransaction
    ''' <summary>
    ''' Name of the output parameter that Insert adds and reads. When it is Nothing, Insert adds no
    ''' output parameter and returns Nothing.
    ''' </summary>
    Private _sqlOutputParam1 As String
    Public sqlOutputParamValue1 As String
    Public _sqlOutputParam1Type As Global.System.Data.SqlDbType
    ''' <summary>
    ''' This size is passed to Parameters.Add. A value of 0 suits fixed-size types such as the
    ''' default UniqueIdentifier. A variable-length output such as NVarChar needs a size large
    ''' enough for the returned text.
    ''' </summary>
    Public _sqlOutputParam1Size As Integer
    Private _sqlOutputParam2 As String
    Public sqlOutputParamValue2 As String
    Public _sqlOutputParam2Type As Global.System.Data.SqlDbType
    Public _sqlOutputParam2Size As Integer
    Private _sqlOutputParam3 As String
    Public sqlOutputParamValue3 As Long
    Public _sqlOutputParam3Type As Global.System.Data.SqlDbType
    Public _sqlOutputParam3Size As Integer
    Private _sqlCmdTxt As String
    Public Cmd As SqlCommand

    ''' <summary>
    ''' A CS of Nothing selects SOLLEZA.CS. An empty string is not Nothing, so it is passed to
    ''' SqlConnection as given.
    ''' </summary>
    Public Sub New(ByVal sqlCmdTxt As String, Optional sqlCmdTyp As CommandType = CommandType.StoredProcedure, Optional sqlOutputParam1 As String = Nothing, Optional sqlOutputParam1Type As Global.System.Data.SqlDbType = Global.System.Data.SqlDbType.UniqueIdentifier, Optional sqlOutputParam1Size As Integer = 0, Optional sqlOutputParam2 As String = Nothing, Optional sqlOutputParam2Type As Global.System.Data.SqlDbType = Global.System.Data.SqlDbType.NVarChar, Optional sqlOutputParam2Size As Integer = 250, Optional sqlOutputParam3 As String = Nothing, Optional sqlOutputParam3Type As Global.System.Data.SqlDbType = Global.System.Data.SqlDbType.BigInt, Optional sqlOutputParam3Size As Integer = 0, Optional ByVal CS As String = Nothing)
        Try
            ' Initialize
            If CS Is Nothing Then
                _sqlcs = SOLLEZA.CS
            Else
                _sqlcs = CS
            End If
            _sqlCmdTxt = sqlCmdTxt
            _sqlOutputParam1 = sqlOutputParam1
            _sqlOutputParam1Type = sqlOutputParam1Type
            _sqlOutputParam1Size = sqlOutputParam1Size
            _sqlOutputParam2 = sqlOutputParam2
            _sqlOutputParam2Type = sqlOutputParam2Type
            _sqlOutputParam2Size = sqlOutputParam2Size
            _sqlOutputParam3 = sqlOutputParam3
            _sqlOutputParam3Type = sqlOutputParam3Type
            _sqlOutputParam3Size = sqlOutputParam3Size
            ' Set Connection
            _SqlConnection = New SqlConnection(_sqlcs)
            ' Open Connection
            _SqlConnection.Open()
            ' Intialize Command
            Cmd = New SqlCommand(_sqlCmdTxt, _SqlConnection)
            'Set Command type
            With Cmd
                .CommandType = sqlCmdTyp
                ' A CommandTimeout of 0 makes the command wait without limit instead of using the
                ' default of 30 seconds.
                .CommandTimeout = 0
            End With
        Catch ex As SqlException
            Throw ex
        End Try
    End Sub
    Public Async Function Insert(Optional GetOutputParam As Boolean = True) As Task(Of String)
        Try
            ' If GetOutputParam is False, or no output name was given, the function ends without a
            ' Return and its Task yields Nothing.
            If GetOutputParam Then
                With Cmd
                    If _sqlOutputParam1 IsNot Nothing Then
                        .Parameters.Add(_sqlOutputParam1, _sqlOutputParam1Type, _sqlOutputParam1Size).Direction = ParameterDirection.Output
                    End If
                    Await .ExecuteNonQueryAsync()
                    If _sqlOutputParam1 IsNot Nothing Then
                        ' ToString gives a returned GUID in its hyphenated text form and gives an
                        ' empty string for DBNull.
                        sqlOutputParamValue1 = Cmd.Parameters(_sqlOutputParam1).Value.ToString()
                        Return sqlOutputParamValue1.ToString()
                    End If
                End With
            Else
                Await Cmd.ExecuteNonQueryAsync()
            End If
        Catch ex As SqlException
            Throw ex
        Finally
            ' The connection closes after success and after failure alike. Nothing in this class
            ' reopens it, so the instance cannot run Cmd a second time.
            _SqlConnection.Close()
        End Try
    End Function
End Class
