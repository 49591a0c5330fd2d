Imports System.Text
Imports System.Web

Public Class MLAppSysDebuggerW

    ''' <summary>
    ''' Formats the given method's declaring type full name, module name and method name into one
    ''' pipe-separated line, e.g. "FullName : Ns.Page1 | ModuleName :App.dll | MethodName :Load | ".
    ''' </summary>
    Public Shared Function IMinMethod(ByVal MethodB As System.Reflection.MethodBase, _
                        Optional ByVal WriteTxtLogFile As Boolean = True, Optional ByVal bShowInWin As Boolean = True)
        Try
            Dim moduleName As String = String.Empty
            Dim methodName As String = String.Empty
            Dim methodFullName As String = String.Empty
            Dim sb As StringBuilder = New StringBuilder
            MethodB = MethodB
            Dim methodType As Type = MethodB.DeclaringType

            ' When there is no declaring type, all three parts stay empty but the labels are still
            ' written.
            If Not methodType Is Nothing Then
                methodFullName = methodType.FullName
                moduleName = MethodB.Module.Name
                methodName = MethodB.Name
            End If
            With sb
                .Append("FullName : " & methodFullName)
                .Append(" | ")
                .Append("ModuleName :" & moduleName)
                .Append(" | ")
                .Append("MethodName :" & methodName)
                .Append(" | ")
            End With
            Return sb.ToString

        Catch ex As Exception
            Dim errorBuilder As StringBuilder = New StringBuilder
            ' On any error the exception text is written to the current response and the function
            ' returns Nothing.
            HttpContext.Current.Response.Write(ex.ToString)
        End Try
    End Function


End Class
