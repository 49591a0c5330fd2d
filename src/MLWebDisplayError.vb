Imports Microsoft.VisualBasic
Imports System
Imports System.Data.SqlClient
Imports System.Diagnostics
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Text
Imports System.Web
Public Class MLWebDisplayError
    Public Shared Property Exc As Exception
    Public Shared Property BrowsePath As String
    Public Shared Property ML_SourceCode_Path As String
    Public Shared Property ML_SourceCode_Line As Long
    Public Shared Property ML_SourceCode_Column As Long


    Public Function GetLineNumber(ByVal ex As Exception)
        Dim lineNumber As Int32 = 0
        Const lineSearch As String = ":line "
        Dim index = ex.StackTrace.LastIndexOf(lineSearch)
        If index <> -1 Then
            ' Everything after the marker is parsed at once, so parsing succeeds only when nothing
            ' follows the digits.
            Dim lineNumberText = ex.StackTrace.Substring(index + lineSearch.Length)
            ' The empty Then body is deliberate in effect: the If only drives TryParse, which
            ' itself resets lineNumber to 0 when parsing fails.
            If Int32.TryParse(lineNumberText, lineNumber) Then
            End If
        End If
        Return lineNumber
    End Function

    ''' <summary>
    ''' Writes an HTML report of a SqlException straight into the current HTTP response, so it must
    ''' run inside a request where HttpContext.Current is set. Passing True to StackTrace asks for
    ''' file, line and column info, which exists only when debug symbols are loaded; without them
    ''' the file name prints blank and line and column print 0.
    ''' </summary>
    Public Shared Function ShowDisplayErrorDialogSQLServers(ByVal exc As SqlException, Optional ByVal bSaveError As Boolean = True)
        Try
            Dim st As StackTrace = New StackTrace(exc, True)
            Dim sb As StringBuilder = New StringBuilder()

            ' With no frames the loop is skipped and only the closing footer is written.
            If Not st.FrameCount < 1 Then
                ' Each pass writes the whole SqlException header again and then the details of
                ' frame i, so a trace of 3 frames shows the header 3 times, labelled "Frame: 0 of
                ' 3" to "Frame: 2 of 3".
                For i As Integer = 0 To st.FrameCount - 1 Step 1

                    'For All SQL Server Errors
                    sb.Append("Class:" & exc.Class.ToString())
                    sb.Append("<br>")
                    sb.Append("ErrorCode:" & exc.ErrorCode.ToString())
                    sb.Append("<br>")
                    ' LineNumber is the line inside the SQL batch or stored procedure reported by
                    ' the server, not a .NET source line; the source line of each frame comes from
                    ' GetFileLineNumber below.
                    sb.Append("LineNumber:" & exc.LineNumber.ToString())
                    sb.Append("<br>")
                    sb.Append("Number:" & exc.Number.ToString())
                    sb.Append("<br>")
                    ' Text coming from the server or the exception is HTML-encoded so markup
                    ' characters show literally on the page; the numeric fields above are written
                    ' as they are.
                    sb.Append("Procedure:" & HttpUtility.HtmlEncode(exc.Procedure.ToString()))
                    sb.Append("<br>")
                    sb.Append("Server:" & HttpUtility.HtmlEncode(exc.Server.ToString()))
                    sb.Append("<br>")
                    sb.Append("TargetSite:" & HttpUtility.HtmlEncode(exc.TargetSite.ToString()))
                    sb.Append("<br>")
                    sb.Append("Source:" & HttpUtility.HtmlEncode(exc.Source.ToString()))
                    sb.Append("<br>")
                    sb.Append("Message:" & HttpUtility.HtmlEncode(exc.Message.ToString()))
                    sb.Append("<br>")
                    ' GetType() on the MethodBase gives the name of the reflection object's
                    ' runtime class, not the class that declared the method; the method's own name
                    ' is written a few lines down from GetMethod().Name.
                    sb.Append(String.Format("Method Type Name({0}) : {1}", i, HttpUtility.HtmlEncode(st.GetFrame(i).GetMethod().GetType().Name)))
                    sb.Append("<br>")
                    sb.Append(String.Format("Frame: {0} of {1}", i, st.FrameCount))
                    sb.Append("<br>")
                    ' GetFileName returns Nothing without symbols; HtmlEncode passes Nothing
                    ' through and String.Format prints it as empty text.
                    sb.Append(String.Format("FileName({0}) : {1}", i, HttpUtility.HtmlEncode(st.GetFrame(i).GetFileName())))
                    sb.Append("<br>")
                    sb.Append(String.Format("Method({0}) : {1}", i, HttpUtility.HtmlEncode(st.GetFrame(i).GetMethod().Name)))
                    sb.Append("<br>")
                    ' A value of 0 means the line is unknown, not line zero.
                    sb.Append(String.Format("FileLineNumber({0}) : {1}", i, st.GetFrame(i).GetFileLineNumber()))
                    sb.Append("<br>")
                    sb.Append(String.Format("FileColumnNumber({0}) : {1}", i, st.GetFrame(i).GetFileColumnNumber()))
                    sb.Append("<br>")
                    sb.Append("<br>")
                Next i
                sb.Append("<br>")
                sb.Append("<br>")
            End If

            sb.Append("<br>")
            sb.Append("*******************************************************************")
            sb.Append("<br>")
            sb.Append("Errors Raised by")
            sb.Append("<br>")
            ' GetCurrentMethod describes this reporting method, its class and its module, not the
            ' code that raised the exception, so the footer reads the same for every error.
            sb.Append("Module :" & MethodBase.GetCurrentMethod().Module.Name)
            sb.Append("<br>")
            sb.Append("Class :" & MethodBase.GetCurrentMethod().DeclaringType.FullName)
            sb.Append("<br>")
            sb.Append("Method :" & MethodBase.GetCurrentMethod().Name)
            sb.Append("<br>")
            sb.Append("*******************************************************************")

            ' The report is written in a single call after it is fully built, so a failure while
            ' building sends nothing to the response.
            HttpContext.Current.Response.Write(sb.ToString())

            If bSaveError = True Then

            End If
        Catch ex As Exception
            ' Throw without an argument rethrows the same exception with its stack trace intact,
            ' so a failure here, such as a missing HttpContext, reaches the caller at its real
            ' origin.
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Builds the same report as ShowDisplayErrorDialogSQLServers for any exception type, but the
    ''' header repeated for each frame holds only TargetSite, Source and Message.
    ''' </summary>
    Public Shared Function ShowDisplayErrorDialog(ByVal exc As Exception, Optional ByVal bSaveError As Boolean = True)
        Try
            Dim st As StackTrace = New StackTrace(exc, True)
            Dim sb As StringBuilder = New StringBuilder()


            If Not st.FrameCount < 1 Then
                ' As in the SQL variant, the header lines are written again on each pass, once per
                ' frame.
                For i As Integer = 0 To st.FrameCount - 1 Step 1
                    'For All Exception Errors
                    sb.Append("TargetSite:" & HttpUtility.HtmlEncode(exc.TargetSite.ToString()))
                    sb.Append("<br>")
                    sb.Append("Source:" & HttpUtility.HtmlEncode(exc.Source.ToString()))
                    sb.Append("<br>")
                    sb.Append("Message:" & HttpUtility.HtmlEncode(exc.Message.ToString()))
                    sb.Append("<br>")

                    sb.Append(String.Format("Method Type Name({0}) : {1}", i, HttpUtility.HtmlEncode(st.GetFrame(i).GetMethod().GetType().Name)))
                    sb.Append("<br>")
                    sb.Append(String.Format("Frame: {0} of {1}", i, st.FrameCount))
                    sb.Append("<br>")
                    sb.Append(String.Format("FileName({0}) : {1}", i, HttpUtility.HtmlEncode(st.GetFrame(i).GetFileName())))
                    sb.Append("<br>")
                    sb.Append(String.Format("Method({0}) : {1}", i, HttpUtility.HtmlEncode(st.GetFrame(i).GetMethod().Name)))
                    sb.Append("<br>")
                    sb.Append(String.Format("FileLineNumber({0}) : {1}", i, st.GetFrame(i).GetFileLineNumber()))
                    sb.Append("<br>")
                    sb.Append(String.Format("FileColumnNumber({0}) : {1}", i, st.GetFrame(i).GetFileColumnNumber()))
                    sb.Append("<br>")
                    sb.Append("<br>")
                Next i
                sb.Append("<br>")
                sb.Append("<br>")
            End If

            sb.Append("<br>")
            sb.Append("*******************************************************************")
            sb.Append("<br>")
            sb.Append("Errors Raised by")
            sb.Append("<br>")
            ' These footer lines always name ShowDisplayErrorDialog and MLWebDisplayError,
            ' wherever the error came from.
            sb.Append("Module :" & MethodBase.GetCurrentMethod().Module.Name)
            sb.Append("<br>")
            sb.Append("Class :" & MethodBase.GetCurrentMethod().DeclaringType.FullName)
            sb.Append("<br>")
            sb.Append("Method :" & MethodBase.GetCurrentMethod().Name)
            sb.Append("<br>")
            sb.Append("*******************************************************************")

            ' Needs HttpContext.Current, so calling this outside a request fails and the failure
            ' is rethrown below.
            HttpContext.Current.Response.Write(sb.ToString())

            If bSaveError = True Then

            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' ' ********************************************************************************************************
    ' Description: UI & /OR LOG File Error
    '
    ' ********************************************************************************************************
    Public Shared Function ShowDisplayErrorDialogAdd(ByVal exc1 As Exception, Optional ByVal bSaveError As Boolean = True, Optional ByVal MethodB As MethodBase = Nothing, Optional ByVal LineNumber As Long = 0, Optional ByVal ExceptionNumber As Long = 0, Optional ByVal ExceptionName As String = "", Optional ByVal ExtraInf As String = "", Optional ByVal SaveEvent As Boolean = True, Optional ByVal Active_Entity As Object = Nothing, Optional ByVal Extras_Entity As Object = Nothing, Optional ByVal SQLCmd_Param As SqlParameterCollection = Nothing)
        Try
            ' Exc is Shared, so one value serves the whole application domain; this assignment
            ' replaces whatever an earlier or concurrent call stored, and ErrorHint reads the
            ' value stored last, failing with a NullReferenceException if nothing was ever stored.
            Exc = exc1

            If bSaveError = True Then

            End If

            'Build Dialog HTML
            DisplayError(ExtraInf)

        Catch ex As Exception
            ' Rethrows unchanged so the caller sees the original stack trace.
            Throw
        End Try
    End Function

    ''' ' ********************************************************************************************************
    ' Description: Force Exception and Display It
    '
    ' ********************************************************************************************************
    Public Shared Sub ShowDisplayErrorTesting()
        ' 780,000,000 squared is 608,400,000,000,000,000, about 6.084E+17, far above
        ' Int32.MaxValue of 2,147,483,647, so the Integer product below cannot fit.
        Dim value As Integer = 780000000
        Try
            Dim ml As Integer
            ' Under Visual Basic's default integer overflow checking this multiplication throws
            ' OverflowException, so the Throw on the next line is reached only when checking is
            ' switched off, and its exception then leaves the method because only
            ' OverflowException is caught.
            ml = (value * value)
            Throw New Exception("This is Zenvetro testing exception. ")
        Catch e As System.OverflowException
            ' Math.Pow works in Double, so it yields the full square, about 6.084E+17, without
            ' overflowing.
            Dim msg As String = String.Format("Exception: {0} > {1:E}.", Math.Pow(value, 2), Int32.MaxValue)
        End Try
    End Sub


    ''' <summary>
    ''' Maps known fragments of the shared Exc message to a hint for the developer; branches are
    ''' tested in order and the first match wins, and Contains is case-sensitive, so the message
    ''' must carry a fragment with the same casing. When nothing matches it returns String.Empty
    ''' rather than Nothing.
    ''' </summary>
    Public Shared Function ErrorHint() As String
        Dim ErrorHintComment As String = Nothing
        If Exc.Message.ToString.Contains("does not belong to underlying table") Then
            ErrorHintComment = "Check column name in table or its setting must be present in [ML_FieldName] in [mbds_set].[SQL_Fields] it shall be * or column name must be present in delimited columns query.        or might be mdt Variable is wrong in statement in Data_Populate."
        ElseIf Exc.Message.ToString.Contains("could not load file or assembly") Then
            ErrorHintComment = "Check that all 3rd party components or frameworks class libraries present in application folder but try to load it in GAC via Zenvetro 3rdParty Runtime (Dx-13.2.7.0).msi installers "
        ElseIf Exc.Message.ToString.Contains("Conversion from string """" to type 'Long' is not valid.") Then
            ' The doubled quotes in this branch's pattern are Visual Basic escapes for one quote
            ' character each, so it matches the message about converting an empty string to Long.
            ErrorHintComment = "Check that you are putting string in long or vice versa e.g  .FKP_TypesData = Me.FKP_TypesData.EditValue shall be .FKP_TypesData = Convert.ToInt64(Me.FKP_TypesData.EditValue)"
        ElseIf Exc.Message.ToString.Contains("Input string was not in a correct format") Then
            ErrorHintComment = "Check that user control like LookUpEdit or  SearchLookUpEdit should contain data from DxControlSetStandards.SetControl_LookUpEdit_Advance_2Col"
        ElseIf Exc.Message.ToString.Contains("failure sending mail") Then
            ErrorHintComment = "Ensure that you are running program out of IDE it will not work in VS"
        Else
            ErrorHintComment = String.Empty
        End If
        Return ErrorHintComment
    End Function
    ''' ' ********************************************************************************************************
    ' Description: UI & /OR LOG File Error
    '
    ' ********************************************************************************************************
    Private Shared Sub DisplayError(Optional ExtraInf As String = Nothing)
        ' Not used
        Exit Sub
        Try
            Dim sbMsg As StringBuilder = New StringBuilder
            Dim sb As StringBuilder = New StringBuilder
            With sbMsg
                .Append("Message")
                .Append("</BR>")
                If Not Exc.Message Is Nothing Then
                    .Append(HttpUtility.HtmlEncode(Exc.Message.ToString))
                End If
                .Append("</BR>")

                .Append("ExtraInf")
                .Append("</BR>")
                If Not ExtraInf Is Nothing Then
                    .Append(ExtraInf.ToString)
                End If
                .Append("</BR>")
                .Append("</BR>")
                .Append("Source")
                .Append("</BR>")
                If Not Exc.Source Is Nothing Then
                    .Append(HttpUtility.HtmlEncode(Exc.Source.ToString))
                End If
                .Append("</BR>")
                .Append("</BR>")
            End With

            With sb
                .Append("</BR>")
                .Append(sbMsg.ToString)
                .Append("</BR>")
                .Append("</BR>")
                .Append("Hint")
                .Append("</BR>")
                .Append(ErrorHint.ToString)
                .Append("</BR>")
                .Append("</BR>")
                .Append("Data")
                .Append("</BR>")
                If Exc.Data.Count > 0 Then
                    Dim iEnum As IDictionaryEnumerator = Exc.Data.GetEnumerator()
                    While iEnum.MoveNext()
                        Dim de As DictionaryEntry = DirectCast(iEnum.Current, DictionaryEntry)
                        .Append(HttpUtility.HtmlEncode(String.Format("{0} :: {1}", de.Key, de.Value)))
                        .Append("</BR>")
                    End While
                End If
                .Append("</BR>")
                .Append("</BR>")
                Dim st As StackTrace = New StackTrace(Exc, True)
                .Append("Zenvetro Source Code")
                .Append("</BR>")
                .Append("FrameCount: " & st.FrameCount)
                .Append("</BR>")
                .Append("</BR>")
                If Not st.FrameCount < 1 Then
                    For i As Integer = 0 To st.FrameCount - 1 Step 1
                        .Append(String.Format("Method Type Name({0}) : {1}", i, st.GetFrame(i).GetMethod().GetType().Name))
                        .Append("</BR>")
                        .Append(String.Format("Frame: {0} of {1}", i, st.FrameCount))
                        .Append("</BR>")
                        .Append(String.Format("FileName({0}) : {1}", i, HttpUtility.HtmlEncode(st.GetFrame(i).GetFileName())))
                        .Append("</BR>")
                        .Append(String.Format("Method({0}) : {1}", i, st.GetFrame(i).GetMethod().Name))
                        .Append("</BR>")
                        .Append(String.Format("FileLineNumber({0}) : {1}", i, st.GetFrame(i).GetFileLineNumber()))
                        .Append("</BR>")
                        .Append(String.Format("FileColumnNumber({0}) : {1}", i, st.GetFrame(i).GetFileColumnNumber()))
                        .Append("</BR>")
                        .Append("</BR>")
                        If Not st.GetFrame(i).GetFileName Is Nothing Then ML_SourceCode_Path = st.GetFrame(i).GetFileName
                        ML_SourceCode_Line = st.GetFrame(i).GetFileLineNumber
                        ML_SourceCode_Column = st.GetFrame(i).GetFileColumnNumber
                        .Append("</BR>")
                        .Append("</BR>")
                        Dim mb As MethodBody = st.GetFrame(i).GetMethod().GetMethodBody()
                        .Append("Method Local variables")
                        .Append("</BR>")
                        .Append(String.Format("Local variables are initialized({0}) : {1}", i, mb.InitLocals))
                        .Append("</BR>")
                        .Append(String.Format("Maximum number of items on the operand stack({0}) : {1}", i, mb.MaxStackSize))
                        .Append("</BR>")
                        For Each lvi As LocalVariableInfo In mb.LocalVariables
                            .Append(String.Format("{0}-LocalType-Name:{1}-IsPinned:{2}", lvi, lvi.LocalType.Name, lvi.IsPinned))
                            .Append("</BR>")
                        Next
                        .Append("</BR>")
                        .Append("</BR>")
                    Next i
                    .Append("</BR>")
                    .Append("</BR>")
                End If

                .Append("Stack")
                .Append("</BR>")
                .Append(HttpUtility.HtmlEncode(Exc.StackTrace))
                .Append("</BR>")
                .Append("</BR>")
            End With
            HttpContext.Current.Response.Write(sb.ToString())
        Catch ex As Exception
            Throw
        End Try
    End Sub


End Class
