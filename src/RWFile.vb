' Appends lines to text files and reads whole files back, reporting failures as message strings
' instead of throwing.
Imports System.IO
Imports System.String

Public Class RWFile
    Inherits ZENVETRO.CALRATRO.MLClassInherit

    ''' <summary>
    ''' Returns "True", which is the Boolean converted to String, on success, or the exception
    ''' message on failure.
    ''' </summary>
    Public Shared Function WriteTextAppend(ByVal FileName As String, ByVal FileText As String, Optional ByVal DateStamp As Boolean = False) As String
        Try
            Using myFile As StreamWriter = File.AppendText(FileName)
                If DateStamp Then
                    ' Date.Now is formatted with the current culture, then " - " and the text
                    ' follow.
                    myFile.WriteLine($"{Date.Now} - {FileText}")
                Else
                    myFile.WriteLine(FileText)
                End If
                myFile.Close()
            End Using
        Catch e As Exception
            Return e.Message
        End Try

        WriteTextAppend = True
    End Function

    Public Shared Function ReadTextAppend(ByVal FileName As String) As String
        ' The contents and an error message are both returned as plain strings.
        Try
            Dim fs As StreamReader = File.OpenText(FileName)
            Dim fileContents As String = fs.ReadToEnd()
            fs.Close()
            ReadTextAppend = fileContents
        Catch e As Exception
            ReadTextAppend = e.Message
        End Try
    End Function

End Class
