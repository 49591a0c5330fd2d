' One client connection of the SQL Server stand-in: reads TDS messages, runs them on its own
' MariaDB connection and answers with TDS tokens.
Imports System.Data
Imports System.Net.Sockets
Imports System.Text.RegularExpressions

''' <summary>
''' Serves one client socket: Run reads each TDS message, hands it by type to Login, Batch, Rpc or
''' TransactionRequest, and sends the tokens they write into a memory buffer back as one reply split
''' into packets of the negotiated size. Login must come first, because it opens the MariaDB
''' connection in db that every later request runs on, and it sets packetSize and loginDatabase,
''' which later replies and connection resets use. transaction holds the open MariaDB transaction,
''' and every command is enlisted in it. Batch and Rpc rewrite the T-SQL with Rewrite and
''' RewriteExec before Execute runs it. Execute writes each result set, or one FOR XML or FOR JSON
''' value, followed by a closing DONE token.
''' </summary>
Public Class TdsSession
    Private Class RpcParameter
        Public Name As String
        Public IsOutput As Boolean
        Public Type As TdsType
        Public Value As Object
    End Class

    Private ReadOnly client As TcpClient
    Private ReadOnly stream As NetworkStream
    Private db As MySqlConnection
    Private transaction As MySqlTransaction
    Private transactionId As Long
    Private loginDatabase As String
    Private packetSize As Integer = 4096

    Public Sub New(tcpClient As TcpClient)
        client = tcpClient
        stream = tcpClient.GetStream()
    End Sub

    Public Sub Run()
        Try
            Do
                Dim type, status As Byte
                Dim message As Byte() = ReadMessage(type, status)
                If message Is Nothing Then Exit Do
                ' Status bits 0x08 and 0x10 ask for a reset of a pooled connection.
                If (status And &H18) <> 0 AndAlso db IsNot Nothing Then ResetConnection()
                Dim tokens As New BinaryWriter(New MemoryStream(), Encoding.Unicode)
                Select Case type
                    Case &H12 : SendMessage(Prelogin()) : Continue Do
                    Case &H10 : Login(message, tokens)
                    Case &H1 : Batch(message, tokens)
                    Case &H3 : Rpc(message, tokens)
                    Case &HE : TransactionRequest(message, tokens)
                    Case &H6 : WriteDone(tokens, &HFD, &H20, 0, 0)
                    Case Else : WriteError(tokens, 50000, "The stand-in does not handle TDS message type " & type & ".") : WriteDone(tokens, &HFD, 2, 0, 0)
                End Select
                SendMessage(CType(tokens.BaseStream, MemoryStream).ToArray())
            Loop
        Catch ex As IOException
        Catch ex As ObjectDisposedException
        Finally
            If db IsNot Nothing Then db.Dispose()
            client.Close()
        End Try
    End Sub

#Region "Packets"
    Private Function ReadExactly(count As Integer) As Byte()
        Dim buffer(count - 1) As Byte
        Dim read As Integer = 0
        While read < count
            Dim n As Integer = stream.Read(buffer, read, count - read)
            If n = 0 Then Return Nothing
            read += n
        End While
        Return buffer
    End Function

    ''' <summary>Reads the packets of one message and returns their joined payload.</summary>
    Private Function ReadMessage(ByRef type As Byte, ByRef status As Byte) As Byte()
        Dim payload As New MemoryStream()
        Dim first As Boolean = True
        Do
            Dim header As Byte() = ReadExactly(8)
            If header Is Nothing Then Return Nothing
            If first Then type = header(0) : status = header(1) : first = False
            Dim length As Integer = (CInt(header(2)) << 8) Or header(3)
            Dim body As Byte() = ReadExactly(length - 8)
            If body Is Nothing Then Return Nothing
            payload.Write(body, 0, body.Length)
            If (header(1) And 1) = 1 Then Return payload.ToArray()
        Loop
    End Function

    ''' <summary>Sends a tabular-result message in packets of the negotiated size.</summary>
    Private Sub SendMessage(payload As Byte())
        Dim room As Integer = packetSize - 8
        Dim offset As Integer = 0
        Dim packetId As Byte = 1
        Do
            Dim count As Integer = Math.Min(room, payload.Length - offset)
            Dim last As Boolean = offset + count >= payload.Length
            Dim header As Byte() = {4, CByte(If(last, 1, 0)), CByte((count + 8) >> 8), CByte((count + 8) And &HFF), 0, 0, packetId, 0}
            stream.Write(header, 0, 8)
            stream.Write(payload, offset, count)
            offset += count
            packetId = CByte((packetId + 1) And &HFF)
            If last Then Exit Do
        Loop
    End Sub
#End Region

#Region "Login"
    ''' <summary>Answers PRELOGIN: version 15.0, encryption not supported, no MARS.</summary>
    Private Shared Function Prelogin() As Byte()
        Dim data As Byte() = {&HF, 0, 7, &HD0, 0, 0, 2, 0, 0, 0, 0, 0, 0}
        Dim options As New MemoryStream()
        Dim offset As Integer = 26
        For Each item In {(0, 6), (1, 1), (2, 1), (3, 4), (4, 1)}
            options.Write({CByte(item.Item1), CByte(offset >> 8), CByte(offset And &HFF), 0, CByte(item.Item2)}, 0, 5)
            offset += item.Item2
        Next
        options.WriteByte(&HFF)
        options.Write(data, 0, data.Length)
        Return options.ToArray()
    End Function

    Private Shared Function LoginText(message As Byte(), at As Integer) As String
        Dim offset As Integer = BitConverter.ToUInt16(message, at)
        Dim length As Integer = BitConverter.ToUInt16(message, at + 2)
        Return Encoding.Unicode.GetString(message, offset, length * 2)
    End Function

    ''' <summary>
    ''' Only the packet size and the database name are read from the login record. The user name and
    ''' password are never read, so any credentials are accepted, unlike SQL Server, which refuses a
    ''' login it cannot authenticate. The MariaDB connection always uses the program's own
    ''' connection string.
    ''' </summary>
    Private Sub Login(message As Byte(), tokens As BinaryWriter)
        packetSize = Math.Max(512, Math.Min(32767, BitConverter.ToInt32(message, 8)))
        loginDatabase = LoginText(message, 68)
        db = New MySqlConnection(Program.MariaDbConnectionString)
        Try
            db.Open()
            RunPlain("SET SESSION sql_mode = 'MSSQL'")
            If loginDatabase.Length > 0 Then RunPlain("USE " & Quote(loginDatabase))
        Catch ex As MySqlException
            WriteError(tokens, 4060, "Cannot open database """ & loginDatabase & """ requested by the login. " & ex.Message)
            WriteDone(tokens, &HFD, 2, 0, 0)
            Return
        End Try
        WriteEnvChange(tokens, 1, If(loginDatabase.Length > 0, loginDatabase, "master"), "master")
        tokens.Write(CByte(&HE3)) : tokens.Write(CUShort(8)) : tokens.Write(CByte(7)) : tokens.Write(CByte(5)) : tokens.Write(TdsType.DefaultCollation) : tokens.Write(CByte(0))
        WriteEnvChange(tokens, 4, packetSize.ToString(), "4096")
        Dim progName As String = "Microsoft SQL Server"
        tokens.Write(CByte(&HAD)) : tokens.Write(CUShort(10 + progName.Length * 2))
        tokens.Write(CByte(1)) : tokens.Write({CByte(&H74), CByte(0), CByte(0), CByte(4)})
        WriteBVarChar(tokens, progName)
        tokens.Write({CByte(15), CByte(0), CByte(7), CByte(&HD0)})
        WriteDone(tokens, &HFD, 0, 0, 0)
    End Sub

    ''' <summary>
    ''' A reset here only rolls back an open transaction and switches back to the login database.
    ''' SQL Server's reset of a pooled connection also drops temporary tables and restores session
    ''' settings; here those carry over to the next user of the connection.
    ''' </summary>
    Private Sub ResetConnection()
        If transaction IsNot Nothing Then transaction.Rollback() : transaction = Nothing
        If loginDatabase.Length > 0 Then RunPlain("USE " & Quote(loginDatabase))
    End Sub

    Private Sub RunPlain(sql As String)
        Using command As New MySqlCommand(sql, db, transaction)
            command.ExecuteNonQuery()
        End Using
    End Sub

    Private Shared Function Quote(name As String) As String
        Return "`" & name.Replace("`", "``") & "`"
    End Function
#End Region

#Region "Requests"
    ''' <summary>Skips ALL_HEADERS, whose first four bytes give its length.</summary>
    Private Shared Function SkipHeaders(message As Byte()) As Integer
        Return BitConverter.ToInt32(message, 0)
    End Function

    Private Sub Batch(message As Byte(), tokens As BinaryWriter)
        Dim start As Integer = SkipHeaders(message)
        Dim sql As String = Encoding.Unicode.GetString(message, start, message.Length - start)
        Execute(RewriteExec(Rewrite(sql)), New List(Of RpcParameter), False, tokens)
    End Sub

    Private Sub Rpc(message As Byte(), tokens As BinaryWriter)
        Dim r As New BinaryReader(New MemoryStream(message), Encoding.Unicode)
        r.BaseStream.Position = SkipHeaders(message)
        Dim nameLength As Integer = r.ReadUInt16()
        Dim procedure As String
        If nameLength = &HFFFF Then
            Dim procId As Integer = r.ReadUInt16()
            If procId <> 10 Then
                WriteError(tokens, 50000, "The stand-in runs sp_executesql (10) only, not procedure id " & procId & ".")
                WriteDone(tokens, &HFD, 2, 0, 0)
                Return
            End If
            procedure = Nothing
        Else
            procedure = Encoding.Unicode.GetString(r.ReadBytes(nameLength * 2))
        End If
        r.ReadUInt16()
        Dim parameters As New List(Of RpcParameter)
        Try
            While r.BaseStream.Position < r.BaseStream.Length
                Dim p As New RpcParameter With {.Name = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2))}
                p.IsOutput = (r.ReadByte() And 1) = 1
                p.Type = TdsType.ReadInfo(r)
                p.Value = p.Type.ReadValue(r)
                parameters.Add(p)
            End While
        Catch ex As NotSupportedException
            WriteError(tokens, 50000, ex.Message)
            WriteDone(tokens, &HFE, 2, 0, 0)
            Return
        End Try
        If procedure Is Nothing Then
            ' sp_executesql: the statement, the parameter declarations, then the values.
            Dim statement As String = Convert.ToString(parameters(0).Value)
            Execute(RewriteExec(Rewrite(statement)), parameters.Skip(2).ToList(), True, tokens, False)
        Else
            Execute(BareName(Rewrite(procedure)), parameters, True, tokens, True)
        End If
    End Sub

    Private Sub TransactionRequest(message As Byte(), tokens As BinaryWriter)
        Dim request As Integer = BitConverter.ToUInt16(message, SkipHeaders(message))
        Try
            ' Only begin (5), commit (7) and rollback (8) are handled. Any other transaction
            ' request gets a plain success DONE and has no effect. The isolation level and
            ' transaction name in a begin request are not read, so MariaDB's default isolation
            ' applies.
            Select Case request
                Case 5
                    transaction = db.BeginTransaction()
                    transactionId += 1
                    tokens.Write(CByte(&HE3)) : tokens.Write(CUShort(11)) : tokens.Write(CByte(8)) : tokens.Write(CByte(8)) : tokens.Write(transactionId) : tokens.Write(CByte(0))
                Case 7, 8
                    If request = 7 Then transaction.Commit() Else transaction.Rollback()
                    transaction = Nothing
                    tokens.Write(CByte(&HE3)) : tokens.Write(CUShort(11)) : tokens.Write(CByte(If(request = 7, 9, 10))) : tokens.Write(CByte(0)) : tokens.Write(CByte(8)) : tokens.Write(transactionId)
            End Select
            WriteDone(tokens, &HFD, 0, 0, 0)
        Catch ex As MySqlException
            ' The number is MariaDB's own error number, not the SQL Server number for the same
            ' failure, so client code that tests SqlException.Number against SQL Server numbers
            ' will not match it.
            WriteError(tokens, ex.Number, ex.Message)
            WriteDone(tokens, &HFD, 2, 0, 0)
        End Try
    End Sub

    ''' <summary>
    ''' Runs text or a stored procedure on MariaDB and writes each result set, the output values
    ''' of a procedure and the closing DONE; a MariaDB error becomes an ERROR token.
    ''' </summary>
    Private Sub Execute(sql As String, parameters As List(Of RpcParameter), isRpc As Boolean, tokens As BinaryWriter, Optional isProcedure As Boolean = False)
        Dim closing As Byte = If(isRpc, CByte(&HFE), CByte(&HFD))
        Dim inner As Byte = If(isRpc, CByte(&HFF), CByte(&HFD))
        Dim forClause As Match = If(isProcedure, Match.Empty, ForXmlOrJson.Match(sql))
        If forClause.Success Then sql = sql.Substring(0, forClause.Index)
        Try
            Using command As New MySqlCommand(sql, db, transaction)
                command.CommandTimeout = 0
                For Each p As RpcParameter In parameters
                    command.Parameters.Add(New MySqlParameter(p.Name, p.Value) With {.Direction = If(p.IsOutput, ParameterDirection.InputOutput, ParameterDirection.Input)})
                Next
                If isProcedure Then
                    command.CommandType = CommandType.StoredProcedure
                    ' SQL Server lets a call leave out parameters that have defaults; MariaDB has
                    ' no defaults, so those arrive as NULL.
                    For Each declared As KeyValuePair(Of String, String) In ProcedureParameters(sql)
                        If Not parameters.Any(Function(p) String.Equals(p.Name.TrimStart("@"c), declared.Key, StringComparison.OrdinalIgnoreCase)) Then
                            command.Parameters.Add(New MySqlParameter("@" & declared.Key, DBNull.Value) With {
                                .Direction = If(declared.Value = "IN", ParameterDirection.Input, If(declared.Value = "OUT", ParameterDirection.Output, ParameterDirection.InputOutput))})
                        End If
                    Next
                End If
                Dim affected As Integer
                Using reader As MySqlDataReader = command.ExecuteReader()
                    Do
                        If reader.FieldCount > 0 AndAlso forClause.Success Then
                            WriteForResult(reader, forClause, tokens, inner)
                        ElseIf reader.FieldCount > 0 Then
                            WriteResultSet(reader, tokens, inner)
                        End If
                    Loop While reader.NextResult()
                    affected = reader.RecordsAffected
                End Using
                If isProcedure Then
                    ' The RETURNSTATUS token always carries 0, unlike SQL Server, which sends the
                    ' value the procedure returned.
                    tokens.Write(CByte(&H79)) : tokens.Write(0)
                    Dim ordinal As Integer = 0
                    For Each p As RpcParameter In parameters
                        If p.IsOutput Then
                            tokens.Write(CByte(&HAC)) : tokens.Write(CUShort(ordinal))
                            WriteBVarChar(tokens, p.Name)
                            tokens.Write(CByte(1)) : tokens.Write(0) : tokens.Write(CUShort(1))
                            p.Type.WriteInfo(tokens)
                            p.Type.WriteValue(tokens, command.Parameters(ordinal).Value)
                        End If
                        ordinal += 1
                    Next
                End If
                WriteDone(tokens, closing, If(affected >= 0, &H10, 0), &HC3, Math.Max(affected, 0))
            End Using
        Catch ex As MySqlException
            WriteError(tokens, ex.Number, ex.Message)
            WriteDone(tokens, closing, 2, 0, 0)
        Catch ex As Exception When Not TypeOf ex Is IOException
            WriteError(tokens, 50000, ex.Message)
            WriteDone(tokens, closing, 2, 0, 0)
        End Try
    End Sub

    ''' <summary>The procedure's parameters with their modes (IN, OUT, INOUT).</summary>
    Private Function ProcedureParameters(procedure As String) As List(Of KeyValuePair(Of String, String))
        Dim declared As New List(Of KeyValuePair(Of String, String))
        Using command As New MySqlCommand("SELECT PARAMETER_NAME, PARAMETER_MODE FROM information_schema.PARAMETERS WHERE SPECIFIC_SCHEMA = DATABASE() AND SPECIFIC_NAME = @name AND ORDINAL_POSITION > 0", db, transaction)
            command.Parameters.AddWithValue("@name", procedure)
            Using reader As MySqlDataReader = command.ExecuteReader()
                While reader.Read()
                    declared.Add(New KeyValuePair(Of String, String)(reader.GetString(0), reader.GetString(1)))
                End While
            End Using
        End Using
        Return declared
    End Function

    Private Shared Function ReadRows(reader As MySqlDataReader) As List(Of Object())
        Dim rows As New List(Of Object())
        While reader.Read()
            Dim values(reader.FieldCount - 1) As Object
            reader.GetValues(values)
            rows.Add(values)
        End While
        Return rows
    End Function

    Private Shared Sub WriteResultSet(reader As MySqlDataReader, tokens As BinaryWriter, doneToken As Byte)
        Dim rows As List(Of Object()) = ReadRows(reader)
        Dim columns As New List(Of KeyValuePair(Of String, TdsType))
        For i As Integer = 0 To reader.FieldCount - 1
            Dim column As Integer = i
            columns.Add(New KeyValuePair(Of String, TdsType)(reader.GetName(i), TdsType.ForColumn(reader.GetFieldType(i), rows.Select(Function(row) row(column)))))
        Next
        WriteRows(columns, rows, tokens, doneToken)
    End Sub

    Private Shared Sub WriteRows(columns As List(Of KeyValuePair(Of String, TdsType)), rows As List(Of Object()), tokens As BinaryWriter, doneToken As Byte)
        Dim types As List(Of TdsType) = columns.Select(Function(c) c.Value).ToList()
        tokens.Write(CByte(&H81)) : tokens.Write(CUShort(columns.Count))
        For Each column As KeyValuePair(Of String, TdsType) In columns
            tokens.Write(0) : tokens.Write(CUShort(&H9))
            column.Value.WriteInfo(tokens)
            WriteBVarChar(tokens, column.Key)
        Next
        For Each row As Object() In rows
            tokens.Write(CByte(&HD1))
            For i As Integer = 0 To row.Length - 1
                types(i).WriteValue(tokens, row(i))
            Next
        Next
        WriteDone(tokens, doneToken, &H11, &HC1, rows.Count)
    End Sub

    ''' <summary>
    ''' Answers a query that ended in FOR XML PATH or FOR JSON as SQL Server does: one row and one
    ''' column holding all rows as XML (an element per row named by PATH, inside ROOT when given,
    ''' NULLs as xsi:nil with ELEMENTS XSINIL and left out otherwise) or as a JSON array of objects
    ''' (NULLs kept with INCLUDE_NULL_VALUES); no rows give NULL.
    ''' </summary>
    Private Shared Sub WriteForResult(reader As MySqlDataReader, clause As Match, tokens As BinaryWriter, doneToken As Byte)
        Dim rows As List(Of Object()) = ReadRows(reader)
        Dim options As String = clause.Groups(2).Value
        Dim isXml As Boolean = clause.Groups(1).Value.Equals("XML", StringComparison.OrdinalIgnoreCase)
        Dim keepNulls As Boolean = Regex.IsMatch(options, If(isXml, "\bXSINIL\b", "\bINCLUDE_NULL_VALUES\b"), RegexOptions.IgnoreCase)
        Dim rowName As String = XmlName(options, "PATH", "row")
        Dim root As String = XmlName(options, "ROOT", Nothing)
        Dim xsi As String = If(keepNulls, " xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""", "")
        Dim text As New StringBuilder()
        For Each row As Object() In rows
            text.Append(If(isXml, "<" & rowName & If(root Is Nothing, xsi, "") & ">", If(text.Length = 0, "[{", ",{")))
            Dim first As Boolean = True
            For i As Integer = 0 To row.Length - 1
                Dim isNull As Boolean = TypeOf row(i) Is DBNull
                If isNull AndAlso Not keepNulls Then Continue For
                If isXml Then
                    Dim name As String = Xml.XmlConvert.EncodeLocalName(reader.GetName(i))
                    text.Append(If(isNull, "<" & name & " xsi:nil=""true"" />", "<" & name & ">" & ValueText(row(i), True).Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;") & "</" & name & ">"))
                Else
                    Dim quoted As Boolean = TypeOf row(i) Is String OrElse TypeOf row(i) Is Date OrElse TypeOf row(i) Is Guid OrElse TypeOf row(i) Is Byte()
                    text.Append(If(first, "", ",") & JsonText(reader.GetName(i)) & ":")
                    text.Append(If(isNull, "null", If(quoted, JsonText(ValueText(row(i), False)), ValueText(row(i), False))))
                End If
                first = False
            Next
            text.Append(If(isXml, "</" & rowName & ">", "}"))
        Next
        Dim result As Object = DBNull.Value
        If rows.Count > 0 Then
            If Not isXml Then
                result = text.Append("]").ToString()
            Else
                result = If(root Is Nothing, text.ToString(), "<" & root & xsi & ">" & text.ToString() & "</" & root & ">")
            End If
        End If
        Dim column As String = If(isXml, "XML_F52E2B61-18A1-11d1-B105-00805F49916B", "JSON_F52E2B61-18A1-11d1-B105-00805F49916B")
        WriteRows(New List(Of KeyValuePair(Of String, TdsType)) From {New KeyValuePair(Of String, TdsType)(column, New TdsType With {.Code = &HE7, .Size = &HFFFF})},
                  New List(Of Object()) From {New Object() {result}}, tokens, doneToken)
    End Sub

    ''' <summary>The element name that FOR XML's PATH or ROOT option gives: its argument, the default when it has none, Nothing for a ROOT that is absent.</summary>
    Private Shared Function XmlName(options As String, keyword As String, defaultName As String) As String
        Dim m As Match = Regex.Match(options, "\b" & keyword & "\b\s*(\(\s*N?'([^']*)'\s*\))?", RegexOptions.IgnoreCase)
        If Not m.Success Then Return defaultName
        Return If(m.Groups(2).Success, m.Groups(2).Value, If(defaultName, "root"))
    End Function

    ''' <summary>A value as FOR XML and FOR JSON write it: ISO 8601 dates, invariant numbers, bits as 1/0 or true/false, Base64 bytes.</summary>
    Private Shared Function ValueText(value As Object, isXml As Boolean) As String
        If TypeOf value Is Date Then Return CDate(value).ToString("yyyy-MM-ddTHH:mm:ss.FFFFFFF", Globalization.CultureInfo.InvariantCulture).TrimEnd("."c)
        If TypeOf value Is Byte() Then Return Convert.ToBase64String(CType(value, Byte()))
        If TypeOf value Is Boolean Then Return If(isXml, If(CBool(value), "1", "0"), If(CBool(value), "true", "false"))
        Return Convert.ToString(value, Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>A JSON string, escaped as FOR JSON escapes it (the solidus included).</summary>
    Private Shared Function JsonText(text As String) As String
        Dim escaped As New StringBuilder("""")
        For Each c As Char In text
            Select Case c
                Case """"c, "\"c, "/"c : escaped.Append("\"c).Append(c)
                Case ControlChars.Cr : escaped.Append("\r")
                Case ControlChars.Lf : escaped.Append("\n")
                Case ControlChars.Tab : escaped.Append("\t")
                Case Else : escaped.Append(If(AscW(c) < 32, "\u" & AscW(c).ToString("x4"), c.ToString()))
            End Select
        Next
        Return escaped.Append(""""c).ToString()
    End Function
#End Region

#Region "SQL rewriting"
    ''' <summary>A closing FOR XML or FOR JSON clause: its kind and its options.</summary>
    Private Shared ReadOnly ForXmlOrJson As New Regex("\bFOR\s+(XML|JSON)\b([^;]*);?\s*$", RegexOptions.IgnoreCase)

    ''' <summary>
    ''' T-SQL's EXEC/EXECUTE of a procedure at the start of a line or after a semicolon: its name,
    ''' its arguments up to the end of the line or statement, and the semicolon that ends it, if any.
    ''' </summary>
    Private Shared ReadOnly ExecStatement As New Regex("(?<=^|;)([ \t]*)EXEC(?:UTE)?\s+([\w.\[\]]+)[ \t]*((?:'(?:[^']|'')*'|[^;'\r\n])*)(?:\s*;)?", RegexOptions.IgnoreCase Or RegexOptions.Multiline)

    ''' <summary>One argument of EXEC: an optional @name =, then the value, then an optional OUTPUT.</summary>
    Private Shared ReadOnly ExecArgument As New Regex("\G\s*(?:@(\w+)\s*=\s*)?((?:N?'(?:[^']|'')*'|[^,'])+?)(?:\s+OUT(?:PUT)?)?\s*(?:,|$)", RegexOptions.IgnoreCase)

    ''' <summary>A procedure's name without brackets, schema or database.</summary>
    Private Shared Function BareName(name As String) As String
        name = name.Replace("[", "").Replace("]", "")
        Return name.Substring(name.LastIndexOf("."c) + 1)
    End Function

    ''' <summary>
    ''' Writes each EXEC of a procedure as MariaDB's CALL, ended by a semicolon, with every declared
    ''' parameter in order: arguments given by position or by @name, NULL for an input left out, a
    ''' session variable for an output left out.
    ''' </summary>
    Private Function RewriteExec(sql As String) As String
        Return ExecStatement.Replace(sql,
            Function(m)
                Dim name As String = BareName(m.Groups(2).Value)
                Dim positional As New List(Of String)
                Dim named As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                For Each argument As Match In ExecArgument.Matches(m.Groups(3).Value.Trim())
                    If argument.Groups(1).Success Then named(argument.Groups(1).Value) = argument.Groups(2).Value Else positional.Add(argument.Groups(2).Value)
                Next
                Dim declared As List(Of KeyValuePair(Of String, String)) = ProcedureParameters(name)
                Dim values As New List(Of String)
                For i As Integer = 0 To declared.Count - 1
                    If i < positional.Count Then
                        values.Add(positional(i))
                    ElseIf named.ContainsKey(declared(i).Key) Then
                        values.Add(named(declared(i).Key))
                    Else
                        values.Add(If(declared(i).Value = "IN", "NULL", "@" & declared(i).Key))
                    End If
                Next
                If declared.Count = 0 Then values = positional
                Return m.Groups(1).Value & "CALL " & name & "(" & String.Join(", ", values) & ");"
            End Function)
    End Function

    ''' <summary>SQL Server @@ variables and their MariaDB counterparts under another name.</summary>
    Private Shared ReadOnly VariableCounterparts As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
        {"servername", "@@hostname"}, {"spid", "CONNECTION_ID()"}, {"rowcount", "ROW_COUNT()"},
        {"trancount", "@@in_transaction"}, {"language", "@@lc_messages"}}

    ''' <summary>
    ''' Rewrites, outside string literals, what MariaDB cannot read as SQL Server text: the dbo
    ''' schema, SET NOCOUNT, a USE ended by a line break, two-argument ISNULL, GETDATE, Unicode
    ''' text types and literals, the catalog functions and the @@ variables that have a MariaDB
    ''' counterpart under another name.
    ''' </summary>
    Public Shared Function Rewrite(sql As String) As String
        Dim parts As String() = Regex.Split(sql, "('(?:[^']|'')*')")
        For i As Integer = 0 To parts.Length - 1 Step 2
            Dim s As String = parts(i)
            s = Regex.Replace(s, "\bSET\s+(NOCOUNT|FMTONLY|NO_BROWSETABLE)\s+(ON|OFF)\s*;?", "", RegexOptions.IgnoreCase)
            ' T-SQL ends "USE [db]" with a line break; MariaDB needs a semicolon.
            s = Regex.Replace(s, "\bUSE\s+(\[[^\]]+\]|\w+)[ \t]*\r?\n", "USE $1;" & vbLf, RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "(\[dbo\]|\bdbo)\s*\.\s*", "", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "\bISNULL\s*\(", "IFNULL(", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "\bGETDATE\s*\(\s*\)", "NOW()", RegexOptions.IgnoreCase)
            ' SQL Server's Unicode text: new databases hold utf8mb4, N types take it and N'' literals are plain ones.
            s = Regex.Replace(s, "\bCREATE\s+DATABASE\s+(IF\s+NOT\s+EXISTS\s+)?(?>\[[^\]]+\]|\w+)(?!\s*(DEFAULT\s+)?(CHARACTER|CHARSET|COLLATE))", "$0 CHARACTER SET utf8mb4", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "\bN(VARCHAR|CHAR)(\s*\(\s*\d+\s*\))", "$1$2", RegexOptions.IgnoreCase)
            If i < parts.Length - 1 Then s = Regex.Replace(s, "(?<![\w@#$])N$", "", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "(?<![.\w])OBJECT_ID\s*\(", "sys.OBJECT_ID(DATABASE(), ", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "(?<![.\w])SERVERPROPERTY\s*\(", "sys.SERVERPROPERTY(", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "@@(servername|spid|rowcount|trancount|language)\b",
                              Function(m) VariableCounterparts(m.Groups(1).Value), RegexOptions.IgnoreCase)
            parts(i) = s
        Next
        Return String.Concat(parts)
    End Function
#End Region

#Region "Tokens"
    Private Shared Sub WriteBVarChar(w As BinaryWriter, text As String)
        w.Write(CByte(text.Length)) : w.Write(Encoding.Unicode.GetBytes(text))
    End Sub

    Private Shared Sub WriteEnvChange(w As BinaryWriter, type As Byte, newValue As String, oldValue As String)
        w.Write(CByte(&HE3)) : w.Write(CUShort(3 + 2 * (newValue.Length + oldValue.Length)))
        w.Write(type) : WriteBVarChar(w, newValue) : WriteBVarChar(w, oldValue)
    End Sub

    Private Shared Sub WriteDone(w As BinaryWriter, token As Byte, status As Integer, command As Integer, count As Long)
        w.Write(token) : w.Write(CUShort(status)) : w.Write(CUShort(command)) : w.Write(count)
    End Sub

    Private Shared Sub WriteError(w As BinaryWriter, number As Integer, text As String)
        Dim server As String = "StandIn"
        w.Write(CByte(&HAA)) : w.Write(CUShort(4 + 1 + 1 + 2 + text.Length * 2 + 1 + server.Length * 2 + 1 + 4))
        ' The state is always 1 and the severity always 16, and the line number written below is
        ' 0, whatever the failure. SQL Server sends each error's own state, severity and line.
        w.Write(number) : w.Write(CByte(1)) : w.Write(CByte(16))
        w.Write(CUShort(text.Length)) : w.Write(Encoding.Unicode.GetBytes(text))
        WriteBVarChar(w, server) : w.Write(CByte(0)) : w.Write(0)
    End Sub
#End Region
End Class
