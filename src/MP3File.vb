''' <summary>
''' The tag of one MP3 file, read once through TagLibSharp when the object is made: ID3v2 where
''' the file has it, else ID3v1. Fields the tag lacks are empty; a year of 0 is empty too.
''' </summary>
Public Class MP3File
    Public Property Album As String
    Public Property Artist As String
    Public Property Comment As String
    Public Property Genre As String
    Public Property TagVersion As String
    Public Property Title As String
    Public Property Year As String

    Public Sub New(ByVal FileName As String)
        Using file As TagLib.File = TagLib.File.Create(FileName)
            Dim tag As TagLib.Tag = file.Tag
            Album = If(tag.Album, "")
            Artist = If(tag.JoinedPerformers, "")
            Comment = If(tag.Comment, "")
            Genre = If(tag.JoinedGenres, "")
            Title = If(tag.Title, "")
            Year = If(tag.Year = 0, "", tag.Year.ToString())
            If file.TagTypesOnDisk.HasFlag(TagLib.TagTypes.Id3v2) Then
                TagVersion = "ID3v2." & CType(file.GetTag(TagLib.TagTypes.Id3v2), TagLib.Id3v2.Tag).Version
            ElseIf file.TagTypesOnDisk.HasFlag(TagLib.TagTypes.Id3v1) Then
                TagVersion = "ID3v1"
            Else
                TagVersion = ""
            End If
        End Using
    End Sub
End Class
