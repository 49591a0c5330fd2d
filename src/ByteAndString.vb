' Shared helpers turn one byte into and out of decimal text using invariant culture, and serialize
' an object graph to a byte array with BinaryFormatter.
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Public Class ByteAndString
    Inherits ZENVETRO.CALRATRO.MLClassInherit

    Public Shared Function ConvertByteToString(ByVal oBytes As Byte) As Object
        ' Gives the decimal digits as a String inside an Object, e.g. 255 becomes "255".
        Return Convert.ToString(oBytes, Globalization.CultureInfo.InvariantCulture)

    End Function

    Public Shared Function ConvertStringByte(ByVal sString As String) As Byte
        ' Text outside 0–255, or text that is not a number, throws here.
        Return Convert.ToByte(sString, Globalization.CultureInfo.InvariantCulture)

    End Function

    Public Shared Function ObjectToByteArray(ByVal _Object As Object) As Byte()
        Try
            ' Serialize the object to stream, then get bytes from stream
            Dim oMemoryStream As New MemoryStream()
            Dim oBinaryFormatter As New BinaryFormatter()

            oBinaryFormatter.Serialize(oMemoryStream, _Object)

            ObjectToByteArray = oMemoryStream.ToArray()
        Catch ex As Exception

            ' Any serialization failure, such as a type that is not serializable, is written to
            ' the console and then turns into a Nothing result.
            Console.WriteLine("Exception caught in process: {0}", ex.ToString())
            GoTo ReturnNothing
        End Try

        ' Stops here on success so the ReturnNothing path does not overwrite the array.
        Exit Function
ReturnNothing:

        ObjectToByteArray = Nothing
    End Function
End Class
