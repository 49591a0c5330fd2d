' The TDS data types the stand-in reads from parameters and writes in rows and output values.
Imports System.Numerics

Public Class TdsType
    Public Code As Byte
    ''' <summary>Length byte of the N types, or the maximum byte length of the var types (&HFFFF = MAX).</summary>
    Public Size As Integer
    Public Precision As Byte
    Public Scale As Byte
    Public Collation As Byte() = DefaultCollation

    ''' <summary>Latin1_General_CI_AS.</summary>
    Public Shared ReadOnly DefaultCollation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Private Shared ReadOnly SingleByte As Encoding = Encoding.GetEncoding(1252)
    Private Shared ReadOnly Epoch1900 As New DateTime(1900, 1, 1)

    Private ReadOnly Property IsVar As Boolean
        Get
            Return Code = &HE7 OrElse Code = &HEF OrElse Code = &HA7 OrElse Code = &HAF OrElse Code = &HA5 OrElse Code = &HAD
        End Get
    End Property

    Private ReadOnly Property HasCollation As Boolean
        Get
            Return Code = &HE7 OrElse Code = &HEF OrElse Code = &HA7 OrElse Code = &HAF
        End Get
    End Property

    ''' <summary>Bytes of a time part at this scale.</summary>
    Private ReadOnly Property TimeBytes As Integer
        Get
            Return If(Scale <= 2, 3, If(Scale <= 4, 4, 5))
        End Get
    End Property

    Public Shared Function ReadInfo(r As BinaryReader) As TdsType
        Dim t As New TdsType With {.Code = r.ReadByte()}
        Select Case t.Code
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24 : t.Size = r.ReadByte()
            Case &H6A, &H6C : t.Size = r.ReadByte() : t.Precision = r.ReadByte() : t.Scale = r.ReadByte()
            Case &H29, &H2A, &H2B : t.Scale = r.ReadByte()
            Case &H28
            Case &H30 : t.Size = 1
            Case &H32 : t.Size = 1
            Case &H34 : t.Size = 2
            Case &H38 : t.Size = 4
            Case &H7F, &H3E, &H3D : t.Size = 8
            Case &H3B, &H3A : t.Size = 4
            Case &HE7, &HEF, &HA7, &HAF, &HA5, &HAD
                t.Size = r.ReadUInt16()
                If t.HasCollation Then t.Collation = r.ReadBytes(5)
            Case Else
                ' Only the type codes listed above are read. TDS also defines types such as xml
                ' (0xF1), sql_variant (0x62) and the legacy text, ntext and image types (0x23,
                ' 0x63, 0x22). SQL Server accepts these in parameter metadata, but this stub
                ' throws NotSupportedException for them.
                Throw New NotSupportedException(String.Format("TDS type 0x{0:X2} is not supported by the stand-in.", t.Code))
        End Select
        Return t
    End Function

    Public Sub WriteInfo(w As BinaryWriter)
        w.Write(Code)
        Select Case Code
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24 : w.Write(CByte(Size))
            Case &H6A, &H6C : w.Write(CByte(Size)) : w.Write(Precision) : w.Write(Scale)
            Case &H29, &H2A, &H2B : w.Write(Scale)
            Case &HE7, &HEF, &HA7, &HAF, &HA5, &HAD
                w.Write(CUShort(Size))
                If HasCollation Then w.Write(Collation)
        End Select
    End Sub

    Public Function ReadValue(r As BinaryReader) As Object
        If IsVar Then
            Dim data As Byte() = If(Size = &HFFFF, ReadPlp(r), ReadShortVar(r))
            If data Is Nothing Then Return DBNull.Value
            If Code = &HE7 OrElse Code = &HEF Then Return Encoding.Unicode.GetString(data)
            If Code = &HA7 OrElse Code = &HAF Then Return SingleByte.GetString(data)
            Return data
        End If
        Dim length As Integer
        Select Case Code
            Case &H30, &H32, &H34, &H38, &H7F, &H3E, &H3B, &H3D, &H3A : length = Size
            Case Else : length = r.ReadByte()
        End Select
        If length = 0 Then Return DBNull.Value
        Select Case Code
            Case &H26, &H30, &H34, &H38, &H7F
                Select Case length
                    Case 1 : Return r.ReadByte()
                    Case 2 : Return r.ReadInt16()
                    Case 4 : Return r.ReadInt32()
                    Case Else : Return r.ReadInt64()
                End Select
            Case &H68, &H32 : Return r.ReadByte() <> 0
            Case &H6D, &H3E, &H3B : Return If(length = 4, CDbl(r.ReadSingle()), r.ReadDouble())
            Case &H6E
                If length = 4 Then Return r.ReadInt32() / 10000D
                Dim high As Long = r.ReadInt32()
                Return CDec((high << 32) Or r.ReadUInt32()) / 10000D
            Case &H6F, &H3D, &H3A
                If length = 4 Then Return Epoch1900.AddDays(r.ReadUInt16()).AddMinutes(r.ReadUInt16())
                Dim days As Integer = r.ReadInt32()
                Return Epoch1900.AddDays(days).AddMilliseconds(Math.Round(r.ReadUInt32() * 10 / 3.0))
            Case &H6A, &H6C
                Dim positive As Boolean = r.ReadByte() = 1
                Dim magnitude As New BigInteger(r.ReadBytes(length - 1).Concat({CByte(0)}).ToArray())
                Dim value As Decimal = CDec(magnitude) / CDec(BigInteger.Pow(10, Scale))
                Return If(positive, value, -value)
            Case &H24 : Return New Guid(r.ReadBytes(16))
            Case &H28 : Return DateTime.MinValue.AddDays(ReadUInt(r, 3))
            Case &H29 : Return TimeSpan.FromTicks(ReadTime(r))
            Case &H2A
                Dim time As Long = ReadTime(r)
                Return DateTime.MinValue.AddDays(ReadUInt(r, 3)).AddTicks(time)
            Case Else
                Dim time As Long = ReadTime(r)
                Dim utc As DateTime = DateTime.MinValue.AddDays(ReadUInt(r, 3)).AddTicks(time)
                Dim offset As Short = r.ReadInt16()
                Return New DateTimeOffset(utc.AddMinutes(offset), TimeSpan.FromMinutes(offset))
        End Select
    End Function

    Private Function ReadTime(r As BinaryReader) As Long
        Return CLng(ReadUInt(r, TimeBytes)) * CLng(Math.Pow(10, 7 - Scale))
    End Function

    Private Shared Function ReadUInt(r As BinaryReader, count As Integer) As Long
        Dim value As Long = 0
        For i As Integer = 0 To count - 1
            value = value Or (CLng(r.ReadByte()) << (8 * i))
        Next
        Return value
    End Function

    Private Shared Function ReadShortVar(r As BinaryReader) As Byte()
        Dim length As Integer = r.ReadUInt16()
        Return If(length = &HFFFF, Nothing, r.ReadBytes(length))
    End Function

    Private Shared Function ReadPlp(r As BinaryReader) As Byte()
        If r.ReadUInt64() = ULong.MaxValue Then Return Nothing
        Dim data As New MemoryStream()
        Do
            Dim chunk As Integer = r.ReadInt32()
            If chunk = 0 Then Exit Do
            data.Write(r.ReadBytes(chunk), 0, chunk)
        Loop
        Return data.ToArray()
    End Function

    Public Sub WriteValue(w As BinaryWriter, value As Object)
        Dim isNull As Boolean = value Is Nothing OrElse TypeOf value Is DBNull
        If IsVar Then
            Dim data As Byte() = Nothing
            If Not isNull Then
                If Code = &HE7 OrElse Code = &HEF Then
                    data = Encoding.Unicode.GetBytes(Convert.ToString(value, Globalization.CultureInfo.InvariantCulture))
                ElseIf Code = &HA7 OrElse Code = &HAF Then
                    data = SingleByte.GetBytes(Convert.ToString(value, Globalization.CultureInfo.InvariantCulture))
                Else
                    data = CType(value, Byte())
                End If
            End If
            If Size = &HFFFF Then
                If data Is Nothing Then w.Write(ULong.MaxValue) : Return
                w.Write(CULng(data.Length))
                If data.Length > 0 Then w.Write(data.Length) : w.Write(data)
                w.Write(0)
            ElseIf data Is Nothing Then
                w.Write(UShort.MaxValue)
            Else
                w.Write(CUShort(data.Length)) : w.Write(data)
            End If
            Return
        End If
        If isNull Then w.Write(CByte(0)) : Return
        Select Case Code
            Case &H26
                w.Write(CByte(Size))
                Select Case Size
                    Case 1 : w.Write(Convert.ToByte(value))
                    Case 2 : w.Write(Convert.ToInt16(value))
                    Case 4 : w.Write(Convert.ToInt32(value))
                    Case Else : w.Write(Convert.ToInt64(value))
                End Select
            Case &H68 : w.Write(CByte(1)) : w.Write(CByte(If(Convert.ToBoolean(value), 1, 0)))
            Case &H6D
                w.Write(CByte(Size))
                If Size = 4 Then w.Write(Convert.ToSingle(value)) Else w.Write(Convert.ToDouble(value))
            Case &H6E
                Dim units As Long = CLng(Convert.ToDecimal(value) * 10000D)
                w.Write(CByte(Size))
                If Size = 4 Then w.Write(CInt(units)) Else w.Write(CInt(units >> 32)) : w.Write(CUInt(units And &HFFFFFFFFL))
            Case &H6F
                Dim moment As DateTime = Convert.ToDateTime(value)
                w.Write(CByte(Size))
                If Size = 4 Then
                    w.Write(CUShort((moment.Date - Epoch1900).TotalDays)) : w.Write(CUShort(moment.TimeOfDay.TotalMinutes))
                Else
                    w.Write(CInt((moment.Date - Epoch1900).TotalDays)) : w.Write(CUInt(Math.Round(moment.TimeOfDay.TotalMilliseconds * 3 / 10)))
                End If
            Case &H6A, &H6C
                Dim number As Decimal = Convert.ToDecimal(value)
                Dim magnitude As BigInteger = BigInteger.Abs(New BigInteger(Decimal.Round(number * CDec(Math.Pow(10, Scale)))))
                Dim bytes As Byte() = magnitude.ToByteArray()
                Dim body(15) As Byte
                Array.Copy(bytes, body, Math.Min(bytes.Length, 16))
                ' Every decimal or numeric value is written with length 17 and a 16-byte
                ' magnitude, whatever the precision. SQL Server instead sizes the value by
                ' precision: 5, 9, 13 or 17 bytes for precisions up to 9, 19, 28 and 38.
                w.Write(CByte(17)) : w.Write(CByte(If(number < 0, 0, 1))) : w.Write(body)
            Case &H24
                Dim id As Guid = If(TypeOf value Is Guid, CType(value, Guid), New Guid(value.ToString()))
                w.Write(CByte(16)) : w.Write(id.ToByteArray())
            Case &H28
                w.Write(CByte(3)) : WriteUInt(w, CLng((Convert.ToDateTime(value).Date - DateTime.MinValue).TotalDays), 3)
            Case &H29
                w.Write(CByte(TimeBytes)) : WriteUInt(w, CType(value, TimeSpan).Ticks \ CLng(Math.Pow(10, 7 - Scale)), TimeBytes)
            Case &H2A
                Dim moment As DateTime = Convert.ToDateTime(value)
                w.Write(CByte(TimeBytes + 3))
                WriteUInt(w, moment.TimeOfDay.Ticks \ CLng(Math.Pow(10, 7 - Scale)), TimeBytes)
                WriteUInt(w, CLng((moment.Date - DateTime.MinValue).TotalDays), 3)
            Case Else
                ' Writing covers fewer types than reading. The fixed-length codes (0x30, 0x32,
                ' 0x34, 0x38, 0x7F, 0x3E, 0x3B, 0x3D, 0x3A) and datetimeoffset (0x2B) are read by
                ' ReadValue but throw here. A real server can send all of these in rows.
                Throw New NotSupportedException(String.Format("TDS type 0x{0:X2} cannot be written by the stand-in.", Code))
        End Select
    End Sub

    Private Shared Sub WriteUInt(w As BinaryWriter, value As Long, count As Integer)
        For i As Integer = 0 To count - 1
            w.Write(CByte((value >> (8 * i)) And &HFF))
        Next
    End Sub

    ''' <summary>The column type for values of a .NET type read from MariaDB.</summary>
    Public Shared Function ForColumn(clrType As Type, values As IEnumerable(Of Object)) As TdsType
        Dim present = values.Where(Function(v) v IsNot Nothing AndAlso Not TypeOf v Is DBNull).ToList()
        Select Case Type.GetTypeCode(clrType)
            Case TypeCode.Boolean : Return New TdsType With {.Code = &H68, .Size = 1}
            Case TypeCode.Byte : Return New TdsType With {.Code = &H26, .Size = 1}
            Case TypeCode.SByte, TypeCode.Int16 : Return New TdsType With {.Code = &H26, .Size = 2}
            Case TypeCode.UInt16, TypeCode.Int32 : Return New TdsType With {.Code = &H26, .Size = 4}
            Case TypeCode.UInt32, TypeCode.Int64 : Return New TdsType With {.Code = &H26, .Size = 8}
            Case TypeCode.UInt64 : Return New TdsType With {.Code = &H6A, .Size = 17, .Precision = 20, .Scale = 0}
            Case TypeCode.Single, TypeCode.Double : Return New TdsType With {.Code = &H6D, .Size = 8}
            Case TypeCode.Decimal
                ' Scale is the largest scale among the non-null values, taken from bits 16 to 23
                ' of the decimal's flags word. For example, 1.5 and 2.250 give 3. Precision stays
                ' 38 whatever the values are.
                Dim scale As Integer = present.Select(Function(v) (Decimal.GetBits(CDec(v))(3) >> 16) And &HFF).DefaultIfEmpty(0).Max()
                Return New TdsType With {.Code = &H6A, .Size = 17, .Precision = 38, .Scale = CByte(scale)}
            Case TypeCode.DateTime : Return New TdsType With {.Code = &H2A, .Scale = 7}
        End Select
        If clrType Is GetType(Guid) Then Return New TdsType With {.Code = &H24, .Size = 16}
        If clrType Is GetType(Byte()) Then
            Return New TdsType With {.Code = &HA5, .Size = If(present.Any(Function(v) CType(v, Byte()).Length > 8000), &HFFFF, 8000)}
        End If
        Dim longest As Integer = present.Select(Function(v) Convert.ToString(v, Globalization.CultureInfo.InvariantCulture).Length).DefaultIfEmpty(0).Max()
        Return New TdsType With {.Code = &HE7, .Size = If(longest > 4000, &HFFFF, 8000)}
    End Function
End Class
