' Adds up file lengths under a directory, optionally including subfolders, and reports the total
' as whole megabytes.
Imports System.IO

Public Class DirsInfoXT
    Inherits ZENVETRO.CALRATRO.MLClassInherit

    ''' <summary>
    ''' Returns -1 when any exception occurs, e.g. a missing path or access denied while listing
    ''' files; an empty folder returns 0.
    ''' </summary>
    Public Shared Function GetFolderSize(ByVal DirPath As String, ByVal includeSubFolders As Boolean) As Long
        Try
            Dim folderSize As Long = 0
            Dim directoryHelper As New System.IO.DirectoryInfo(DirPath)
            Dim allFiles As System.IO.FileInfo()
            Dim fileRef As System.IO.FileInfo

            If includeSubFolders Then
                allFiles = directoryHelper.GetFiles("*", System.IO.SearchOption.AllDirectories)
            Else
                allFiles = directoryHelper.GetFiles("*", System.IO.SearchOption.TopDirectoryOnly)
            End If

            For Each fileRef In allFiles
                folderSize += fileRef.Length
            Next

            ' CLng rounds to even, so 1.5 MB gives 2 and anything under 0.5 MB gives 0.
            GetFolderSize = CLng(BytesToMegabytes(folderSize))

        Catch exc As Exception
            GetFolderSize = -1
        End Try
    End Function

    Public Shared Function BytesToMegabytes(ByVal Bytes As Double) As Double
        ' Plain Double division with no rounding, e.g. 3,145,728 bytes gives 3.0.
        Dim Megabytes As Double = Bytes / 1024 / 1024
        BytesToMegabytes = Megabytes
    End Function
End Class
