' Runs SQL commands, by default a stored procedure, on a connection that the constructor creates
' but does not open, so callers must call Open before Insert or InsertSystemLog. Insert executes
' with whatever parameters the caller placed on the public Cmd and can return one output-parameter
' value. InsertSystemLog fills Cmd with eighteen fixed, named system-log parameters and executes
' it. Both executions close the connection in a Finally block, so running again needs another
' Open, plus Clear to drop the parameters left on Cmd. Close shuts the connection when no
' execution follows.
Imports System.Data
Imports System.Data.SqlClient

Public Class MxSqlPRSInsert2
    Inherits MLClassInherit
    Private _sqlcs As String
    Private _SqlConnection As SqlConnection
    ''' <summary>
    ''' Output parameter name used by Insert only. InsertSystemLog never adds or reads it.
    ''' </summary>
    Private _sqlOutputParam1 As String
    Public sqlOutputParamValue1 As String
    Public _sqlOutputParam1Type As Global.System.Data.SqlDbType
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
    ''' A CS of Nothing selects SOLLEZA.CS. An empty string is kept as given.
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
            ' Intialize Command
            Cmd = New SqlCommand(_sqlCmdTxt, _SqlConnection)
            'Set Command type
            With Cmd
                .CommandType = sqlCmdTyp
                ' A value of 0 removes the command timeout, so a long insert waits without limit.
                .CommandTimeout = 0
            End With
        Catch ex As SqlException
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Opening is separate from the constructor so that the same Cmd can run again after an
    ''' execution has closed the connection. Call this once before each Insert or InsertSystemLog.
    ''' The String result is Nothing.
    ''' </summary>
    Public Function Open(Optional GetOutputParam As Boolean = True) As String
        Try ' Open Connection
            _SqlConnection.Open()
        Catch ex As SqlException
            Throw ex
        End Try
    End Function
    Public Async Function Insert(Optional GetOutputParam As Boolean = True) As Task(Of String)
        Try
            ' If GetOutputParam is False, or no output name was given, the Task yields Nothing.
            If GetOutputParam Then
                With Cmd
                    If _sqlOutputParam1 IsNot Nothing Then
                        ' This parameter is added on every call. Clear removes it before the
                        ' command is reused.
                        .Parameters.Add(_sqlOutputParam1, _sqlOutputParam1Type, _sqlOutputParam1Size).Direction = ParameterDirection.Output
                    End If
                    Await .ExecuteNonQueryAsync()
                    If _sqlOutputParam1 IsNot Nothing Then
                        ' ToString turns DBNull into an empty string and turns a GUID into its
                        ' hyphenated text.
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
            _SqlConnection.Close()
        End Try
    End Function
    ''' <summary>
    ''' Each value is trimmed, and a value equal to Nothing is sent as DBNull. VB's = treats Nothing
    ''' and "" as equal, so "" also becomes DBNull, while " " is not equal to Nothing and is sent as
    ''' an empty string after Trim. IIf evaluates both branches, and Trim(Nothing) returns an empty
    ''' string instead of throwing. AddWithValue infers the SQL type from each value, so text goes
    ''' as NVarChar.
    ''' </summary>
    Public Async Function InsertSystemLog(PK_Row As String, TimeZoneID As String, FileNameImport As String, SerialClient As String, SessionID As String, IPA As String, PCID As String, LCDN As String,
                                  UserName As String, ComputerName As String, SystemFamily As String, SystemManufacturer As String, SystemProductName As String, SystemSKU As String, SystemVersion As String,
                                  OSFullName As String, OSPlatform As String, OSVersion As String) As Task(Of String)
        Try
            With Cmd
                With Cmd.Parameters
                    ' Each name is "@" plus the field name, for example @PK_Row, and must match
                    ' the procedure's parameter name.
                    Cmd.Parameters.AddWithValue("@" & "PK_Row", IIf(PK_Row = Nothing, DBNull.Value, Trim(PK_Row)))
                    Cmd.Parameters.AddWithValue("@" & "TimeZoneID", IIf(TimeZoneID = Nothing, DBNull.Value, Trim(TimeZoneID)))
                    Cmd.Parameters.AddWithValue("@" & "FileNameImport", IIf(FileNameImport = Nothing, DBNull.Value, Trim(FileNameImport)))
                    Cmd.Parameters.AddWithValue("@" & "SerialClient", IIf(SerialClient = Nothing, DBNull.Value, Trim(SerialClient)))
                    Cmd.Parameters.AddWithValue("@" & "SessionID", IIf(SessionID = Nothing, DBNull.Value, Trim(SessionID)))
                    Cmd.Parameters.AddWithValue("@" & "IPA", IIf(IPA = Nothing, DBNull.Value, Trim(IPA)))
                    Cmd.Parameters.AddWithValue("@" & "PCID", IIf(PCID = Nothing, DBNull.Value, Trim(PCID)))
                    Cmd.Parameters.AddWithValue("@" & "LCDN", IIf(LCDN = Nothing, DBNull.Value, Trim(LCDN)))
                    Cmd.Parameters.AddWithValue("@" & "UserName", IIf(UserName = Nothing, DBNull.Value, Trim(UserName)))
                    Cmd.Parameters.AddWithValue("@" & "ComputerName", IIf(ComputerName = Nothing, DBNull.Value, Trim(ComputerName)))
                    Cmd.Parameters.AddWithValue("@" & "SystemFamily", IIf(SystemFamily = Nothing, DBNull.Value, Trim(SystemFamily)))
                    Cmd.Parameters.AddWithValue("@" & "SystemManufacturer", IIf(SystemManufacturer = Nothing, DBNull.Value, Trim(SystemManufacturer)))
                    Cmd.Parameters.AddWithValue("@" & "SystemProductName", IIf(SystemProductName = Nothing, DBNull.Value, Trim(SystemProductName)))
                    Cmd.Parameters.AddWithValue("@" & "SystemSKU", IIf(SystemSKU = Nothing, DBNull.Value, Trim(SystemSKU)))
                    Cmd.Parameters.AddWithValue("@" & "SystemVersion", IIf(SystemVersion = Nothing, DBNull.Value, Trim(SystemVersion)))
                    Cmd.Parameters.AddWithValue("@" & "OSFullName", IIf(OSFullName = Nothing, DBNull.Value, Trim(OSFullName)))
                    Cmd.Parameters.AddWithValue("@" & "OSPlatform", IIf(OSPlatform = Nothing, DBNull.Value, Trim(OSPlatform)))
                    Cmd.Parameters.AddWithValue("@" & "OSVersion", IIf(OSVersion = Nothing, DBNull.Value, Trim(OSVersion)))
                End With

                ' Execute the command asynchronously
                Await .ExecuteNonQueryAsync()

            End With
        Catch ex As SqlException
            Throw ex
        Finally
            ' Close the connection
            _SqlConnection.Close()
        End Try
    End Function
    ''' <summary>
    ''' Removes every parameter from Cmd, including an output parameter added by Insert, so the next
    ''' execution starts from an empty list. The connection state does not change.
    ''' </summary>
    Public Function Clear() As String
        Try
            Cmd.Parameters.Clear()
        Catch ex As SqlException
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Closes the connection without executing anything. After an execution the connection is
    ''' already closed, and closing a closed SqlConnection raises no error.
    ''' </summary>
    Public Function Close() As String
        Try
            _SqlConnection.Close()
        Catch ex As SqlException
            Throw ex
        End Try
    End Function
End Class
