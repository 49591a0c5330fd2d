' Maps enum constants to display text by reading a DescriptionAttribute or DefaultValueAttribute
' on the matching enum field, and falls back to the constant's name when the attribute is absent.
' Several helpers turn a whole enum type into a DataTable, each with its own column names and text
' formatting. Two instance helpers test by reflection whether an object's runtime type has a
' public property or field of a given name. MLObProperties is a separate string-keyed bag of
' values that lives for the life of the instance.
Imports System.ComponentModel
Imports System.Reflection

Public Class EnumOption
    Inherits MLClassInherit

    Public Enum MLYesNoEnumConst
        Yes
        No
    End Enum

    Public Enum MLTrueFalseEnumConst
        [True]
        [False]
    End Enum

#Region "Enum Description"
    ''' <summary>
    ''' Finds the enum field named by ToString and returns the first DescriptionAttribute's text, or
    ''' the constant's own name when the field has none.
    ''' </summary>
    Public Shared Function Description(ByVal EnumConstant As [Enum]) As String
        Dim fi As FieldInfo = EnumConstant.GetType().GetField(EnumConstant.ToString())
        Dim attributes As DescriptionAttribute() =
        CType(fi.GetCustomAttributes(GetType(DescriptionAttribute), False), DescriptionAttribute())

        If attributes.Length > 0 Then
            Return attributes(0).Description
        Else
            Return EnumConstant.ToString()
        End If
    End Function

    ''' <summary>
    ''' Works the same way as Description, but returns the DefaultValueAttribute's Value, which is
    ''' an Object and is converted to String on return.
    ''' </summary>
    Public Shared Function DefaultValue(ByVal EnumConstant As [Enum]) As String
        Dim fi As FieldInfo = EnumConstant.GetType().GetField(EnumConstant.ToString())
        Dim attributes As DefaultValueAttribute() =
        CType(fi.GetCustomAttributes(GetType(DefaultValueAttribute), False), DefaultValueAttribute())

        If attributes.Length > 0 Then
            Return attributes(0).Value
        Else
            Return EnumConstant.ToString()
        End If
    End Function

    Public Shared Function GetSortedEnumNames(ByVal t As Type) As String()
        ' Compares the base type's full name with System.Enum, so any non-enum type fails here
        ' with an ArgumentException for parameter "t".
        If t.BaseType.FullName = GetType(System.Enum).FullName Then
            Dim tArray As String() = System.Enum.GetNames(t)
            ' Array.Sort on strings uses the default string comparer, so names come back in
            ' alphabetical order, not declaration or value order.
            Array.Sort(tArray)
            Return tArray
        Else
            Throw New ArgumentException("Must be an enum", "t")
        End If
    End Function

    Public Shared Function GetEnumsIntoTable(ByVal enumType As Type) As DataTable
        Dim tb As New DataTable
        tb.Columns.Add("Desc", GetType(String))
        ' The Id column takes the enum's underlying integral type, so a Byte-based enum gives a
        ' Byte column.
        tb.Columns.Add("Id", System.Enum.GetUnderlyingType(enumType))

        For Each n As String In System.Enum.GetNames(enumType)
            ' Underscores in names become spaces in Desc, so Not_Set is shown as "Not Set".
            tb.Rows.Add(n.Replace("_"c, " "c), System.Enum.Parse(enumType, n))
        Next

        Return tb
    End Function

    Public Shared Function GetDataFromEnum(enumlist As [Enum], enumtype As Type) As DataTable
        Dim enumdt As New DataTable

        enumdt.Columns.Add("value", GetType(Integer))
        enumdt.Columns.Add("text", GetType(String))

        ' GetValues and GetNames return their items in the same value order, so index i pairs each
        ' value with its own name in the loop below.
        Dim values As Array = [Enum].GetValues(enumtype)
        Dim names As Array = [Enum].GetNames(enumtype)

        Dim dr As DataRow
        For i As Integer = 0 To names.GetUpperBound(0)
            dr = enumdt.NewRow()
            dr("value") = values(i)
            dr("text") = names(i)
            enumdt.Rows.Add(dr)
        Next

        Return enumdt
    End Function

    Public Shared Function EnumToDataTable(EnumObject As Type, KeyField As String, ValueField As String) As DataTable
        Dim dt As DataTable = Nothing
        Dim dr As DataRow = Nothing
        Dim dc As DataColumn = Nothing
        ' Blank key or value column names fall back to "KEY" and "VALUE".
        If KeyField.Trim = String.Empty Then KeyField = "KEY"
        If ValueField.Trim = String.Empty Then ValueField = "VALUE"
        dt = New DataTable
        dc = New DataColumn(KeyField, GetType(Integer))
        dt.Columns.Add(dc)
        dc = New DataColumn(ValueField, GetType(String))
        dt.Columns.Add(ValueField)
        For Each item As Object In System.Enum.GetValues(EnumObject)
            dr = dt.NewRow
            dr(KeyField) = CInt(item)
            ' Underscores become spaces, then each word is proper-cased, so ITEM_ONE becomes "Item
            ' One".
            dr(ValueField) = StrConv(Replace(item.ToString, "_", " "), VbStrConv.ProperCase)
            dt.Rows.Add(dr)
        Next
        Return dt
    End Function

    Public Shared Function GetDescription(currentEnum As [Enum]) As String
        Dim description As String = String.Empty
        Dim fi As FieldInfo = currentEnum.[GetType]().GetField(currentEnum.ToString())
        ' Same result as Description, but it uses Attribute.GetCustomAttribute and checks for
        ' Nothing instead of reading an array.
        Dim da As DescriptionAttribute = DirectCast(Attribute.GetCustomAttribute(fi, GetType(DescriptionAttribute)), DescriptionAttribute)
        If da IsNot Nothing Then
            description = da.Description
        Else
            description = currentEnum.ToString()
        End If

        Return description
    End Function

    ''' <summary>
    ''' Builds Value, Text and Description columns; unlike Description and GetDescription, a field
    ''' with no DescriptionAttribute gets an empty Description rather than its name.
    ''' </summary>
    Public Shared Function GetEnumWithDescDatatable(EnumObject As Type) As DataTable
        Try
            Dim dt As New DataTable
            Dim dataArray As Array
            Dim nameArray As Array
            Dim description As String = String.Empty
            dt.Columns.Add("Value", GetType(Integer))
            dt.Columns.Add("Text", GetType(String))
            dt.Columns.Add("Description", GetType(String))

            dataArray = [Enum].GetValues(EnumObject)
            nameArray = [Enum].GetNames(EnumObject)

            Dim fi As FieldInfo
            Dim da() As DescriptionAttribute
            For i As Integer = 0 To nameArray.GetUpperBound(0)

                fi = EnumObject.GetField(nameArray(i))
                da = DirectCast(fi.GetCustomAttributes(GetType(DescriptionAttribute), False), DescriptionAttribute())

                If da.Length > 0 Then
                    description = da(0).Description
                Else
                    ' The reset is needed because description is shared across loop passes and
                    ' would otherwise carry over the previous field's text.
                    description = String.Empty
                End If

                dt.Rows.Add(dataArray(i), nameArray(i), description)
            Next

            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Property & Field Check"
    ''' <summary>
    ''' GetProperty with no binding flags matches only public members by the exact, case-sensitive
    ''' name.
    ''' </summary>
    Function checkProperty(ByVal objectt As Object, propertyy As String) As Boolean

        Dim type As System.Type = objectt.GetType()

        Return Not type.GetProperty(propertyy) Is Nothing
    End Function

    Function checkField(ByVal objectt As Object, fieldName As String) As Boolean
        Dim type As System.Type = objectt.GetType()
        Return Not type.GetField(fieldName) Is Nothing
    End Function
#End Region

End Class


''' <summary>
''' AddProperty overwrites any value already stored under the same name, and GetProperty throws
''' KeyNotFoundException for a name that was never added.
''' </summary>
Public Class MLObProperties
    Inherits MLClassInherit

    Sub New()
        _map = New Dictionary(Of String, Object)()
    End Sub

    Public Sub AddProperty(ByVal name As String, ByVal value As Object)
        _map(name) = value
    End Sub

    Public Function GetProperty(ByVal name As String) As Object
        Return _map(name)
    End Function

    Dim _map As Dictionary(Of String, Object)
End Class
