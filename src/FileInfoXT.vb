' Holds one FileInfo per instance, chosen by the constructor, and offers shared checks on
' file-name strings.
Imports System.IO
Imports System.IO.File
Imports System.IO.FileStream
Imports System.String
Imports Bytescout
Public Class FileInfoXT
    Inherits ZENVETRO.CALRATRO.MLClassInherit

    ''' <summary>
    ''' Per instance: each constructor call sets the file for its own instance.
    ''' </summary>
    Private _oFileSys As System.IO.FileInfo

    Public Sub New(ByVal oFileSys As System.IO.FileInfo)
        _oFileSys = oFileSys
    End Sub

    ''' <summary>
    ''' The FileInfo constructor throws here for a malformed path; the file does not need to exist.
    ''' </summary>
    Public Sub New(sFileName As String)
        Dim oFileSys As System.IO.FileInfo = New System.IO.FileInfo(sFileName)

        _oFileSys = oFileSys
    End Sub

    Public Function FileInfoExampleA() As String
        ' Shows the full path in a modal box; no value is assigned, so the function returns
        ' Nothing.
        MsgBox(_oFileSys.FullName, MsgBoxStyle.OkOnly)
    End Function

    Public Shared Function GetFilesDataTable() As DataTable

    End Function

    ''' <summary>
    ''' A name counts as valid when FileInfo accepts it without throwing; whether the file exists is
    ''' not checked.
    ''' </summary>
    Public Shared Function IsValidFileName(ByVal fn As String) As Boolean
        Try
            Dim fninfo As New System.IO.FileInfo(fn)
        Catch e As Exception
            Return False
        End Try

        IsValidFileName = True
    End Function

    Public Shared Function GetArgumentsFromFileName(ByVal fn As String) As Boolean
        ' The Try block is empty, so this always returns True.
        Try
        Catch e As Exception
            Return False
        End Try

        GetArgumentsFromFileName = True
    End Function
End Class
