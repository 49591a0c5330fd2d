''' <summary>
''' Reads the files in a folder that match a search pattern (by default "*.mp3" in that folder only)
''' and returns a DataTable named "MP3DataTable" with one row per file. The method first builds an
''' eight-column schema. It then opens each file through MP3File and copies its tag fields into a
''' new row, alongside a sequential ID.
''' </summary>
Public Class MP3FileDT
    Public Shared Function GetMP3FilesDataTable( _
    ByVal sFolder As String, _
    Optional ByVal sSearchPattern As String = "*.mp3", _
    Optional ByVal SearchOpt As System.IO.SearchOption = _
    IO.SearchOption.TopDirectoryOnly) As DataTable

        Dim dt As New DataTable("MP3DataTable")

        ' Build table schema
        Dim dcID As New DataColumn("ID", GetType(Integer))
        Dim dcAlbum As New DataColumn("Album", GetType(String))
        Dim dcArtist As New DataColumn("Artist", GetType(String))
        Dim dcComment As New DataColumn("Comment", GetType(String))
        Dim dcGenre As New DataColumn("Genre", GetType(String))
        Dim dcTagVersion As New DataColumn("TagVersion", GetType(String))
        Dim dcTitle As New DataColumn("Title", GetType(String))
        Dim dcYear As New DataColumn("Year", GetType(String))

        ' Columns are added in this order, so code that reads the table by column index depends on
        ' it: ID is index 0 and Year is index 7.
        dt.Columns.Add(dcID)
        dt.Columns.Add(dcAlbum)
        dt.Columns.Add(dcArtist)
        dt.Columns.Add(dcComment)
        dt.Columns.Add(dcGenre)
        dt.Columns.Add(dcTagVersion)
        dt.Columns.Add(dcTitle)
        dt.Columns.Add(dcYear)

        ' Running counter used as the row ID. It starts at zero and increments before use, so
        ' three matched files get IDs 1, 2 and 3 in the order GetFiles returns them. With no
        ' matches, the table has its columns and no rows.
        Dim iRow As Integer = 0

        Dim dr As DataRow
        Dim fi As System.IO.FileInfo
        Dim mp3 As MP3File
        For Each sFile As String In IO.Directory.GetFiles(sFolder, _
        sSearchPattern, SearchOpt)

            ' Open the MP3 file information by File object
            fi = New System.IO.FileInfo(sFile)

            ' Create new DataRow
            dr = dt.NewRow

            ' Set unique ID
            iRow = iRow + 1

            With fi
                ' A new MP3File is read for every file. Any exception it or GetFiles throws is not
                ' caught here, so the caller gets the exception instead of a partial table.
                mp3 = New MP3File(sFile)

                ' Set data values
                dr.Item("ID") = iRow
                dr.Item("Album") = mp3.Album
                dr.Item("Artist") = mp3.Artist
                dr.Item("Comment") = mp3.Comment
                dr.Item("Genre") = mp3.Genre
                dr.Item("TagVersion") = mp3.TagVersion
                dr.Item("Title") = mp3.Title
                dr.Item("Year") = mp3.Year

            End With

            ' Add this to the table
            dt.Rows.Add(dr)

        Next

        ' Return table
        Return dt
    End Function

End Class
