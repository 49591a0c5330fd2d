''' <summary>
''' One EXIF tag of an image, the element type of MLExifCollections.TagX_ExifCollections.
''' </summary>
Public Class ExifTag
End Class
