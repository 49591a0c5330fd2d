' Holds a shape's dimensions, each as a Decimal value paired with a unit string, and computes
' surface area, perimeter or circumference into result properties on the same object. A caller
' sets the dimension and unit properties, then calls one Calculate method for the shape, and reads
' the results back from the Area, Perimeter and Circumference properties rather than from the
' return value. Every formula scales by Numbers_VS, so the results cover that many identical
' pieces. Only the rectangle method also converts the area into square metres, square feet and
' square inches.
#Region "Imports"
Imports ZENVETRO.CData
#End Region

Public Class MLShapeCalculate
    Inherits MLClassInherit
    Public Sub New()
        ' The count defaults to 1 so results equal one shape's measure until a caller sets a
        ' different count. Dimensions start at zero, but the unit strings are left unset, so
        ' callers must assign them before any Calculate method trims them.
        Numbers_VS = 1

        Length_VS = 0D
        Width_VS = 0D
        Height_VS = 0D
        Height_Slant_VS = 0D
        Radius_Minor_VS = 0D
        Radius_Major_VS = 0D
        Diagonal_Minor_VS = 0D
        Diagonal_Major_VS = 0D
        Thickness_VS = 0D
    End Sub

#Region "Dimentions"
    Public Property Numbers_VS As Long
    Public Property Numbers_US As String

    Public Property Length_VS As Decimal
    Public Property Length_US As String
    Public Property Width_VS As Decimal
    Public Property Width_US As String
    Public Property Height_VS As Decimal
    Public Property Height_US As String
    Public Property Height_Slant_VS As Decimal
    Public Property Height_Slant_US As String
    Public Property Radius_Minor_VS As Decimal
    Public Property Radius_Minor_US As String
    Public Property Radius_Major_VS As Decimal
    Public Property Radius_Major_US As String
    Public Property Diagonal_Minor_VS As Decimal
    Public Property Diagonal_Minor_US As String
    Public Property Diagonal_Major_VS As Decimal
    Public Property Diagonal_Major_US As String
    Public Property Thickness_VS As Decimal
    Public Property Thickness_US As String
#End Region

#Region "Calculation"
#Region "Area & Premiter"
    Public Property Area_VS As Decimal
    Public Property Area_US As String
    Public Property Area_SqMtr_VS As Decimal
    Public Property Area_SqMtr_US As String
    Public Property Area_SqFt_VS As Decimal
    Public Property Area_SqFt_US As String
    Public Property Area_SqInch_VS As Decimal
    Public Property Area_SqInch_US As String

    Public Property Perimeter_VS As Decimal
    Public Property Perimeter_US As String
    Public Property Circumference_VS As Decimal
    Public Property Circumference_US As String
#End Region

    Public Property Volume_VS As Decimal
    Public Property Volume_US As String

    Public Function Calculate_Area_Rectangle() As String
        Try
            ' Results are computed only when the length and width units match after trimming and
            ' lowercasing, so "M " matches "m". Otherwise every result property keeps its previous
            ' value.
            If Length_US.ToString().Trim().ToLower() = Width_US.ToString().Trim().ToLower() Then
                ' For example, a count of 4, length 2 and width 3 gives an area of 24, and the
                ' perimeter below gives 2*(2+3)*4 = 40.
                Area_VS = Numbers_VS * Convert.ToDecimal(Length_VS) * Convert.ToDecimal(Width_VS)
                ' The unit label is built from the length unit, so "m" becomes "sq.m.", and this
                ' label is the source unit passed to each conversion.
                Area_US = String.Format("sq.{0}.", Length_US.ToString().Trim().ToLower())
                Area_SqMtr_VS = MLUnitConversion.UnitConversionST(Area_VS, Area_US, "sq.m.", True)
                Area_SqMtr_US = "sq.m."
                Area_SqFt_VS = MLUnitConversion.UnitConversionST(Area_VS, Area_US, "sq.ft.", True)
                Area_SqFt_US = "sq.ft."
                Area_SqInch_VS = MLUnitConversion.UnitConversionST(Area_VS, Area_US, "sq.in.", True)
                Area_SqInch_US = "sq.in."
                Perimeter_VS = 2 * (Convert.ToDecimal(Length_VS) + Convert.ToDecimal(Width_VS)) * Numbers_VS
                Perimeter_US = Length_US.ToString().Trim().ToLower()
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Calculate_Area_Circle() As String
        Try
            ' Uses the minor radius with pi taken as 3.14, so radius 2 and count 1 give an area of
            ' 12.56 and a circumference of 6.28*2 = 12.56.
            Area_VS = Numbers_VS * 3.14 * Convert.ToDecimal(Radius_Minor_VS) * Convert.ToDecimal(Radius_Minor_VS)
            Area_US = String.Format("sq.{0}.", Radius_Minor_US.ToString().Trim().ToLower())
            Circumference_VS = 6.28 * Convert.ToDecimal(Radius_Minor_VS) * Numbers_VS
            Circumference_US = Radius_Minor_US.ToString().Trim().ToLower()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Calculate_Area_Cylinder_1Side_Open() As String
        Try
            ' Counts one disc plus the side wall, so radius 1 and height 2 give 3.14 + 12.56 =
            ' 15.7 per piece. The units come from the height unit, and the perimeter is zeroed.
            Area_VS = Numbers_VS * (3.14 * Convert.ToDecimal(Radius_Minor_VS) * Convert.ToDecimal(Radius_Minor_VS) + 6.28 * Convert.ToDecimal(Radius_Minor_VS) * Convert.ToDecimal(Height_VS))
            Area_US = String.Format("sq.{0}.", Height_US.ToString().Trim().ToLower())
            Perimeter_VS = 0D
            Perimeter_US = Height_US.ToString().Trim().ToLower()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Calculate_Area_Cuboid() As String
        Try
            ' Sums all six faces, so length 2, width 3 and height 4 give 2*(6+8+12) = 52 per
            ' piece. The area unit comes from the height unit, while the perimeter unit comes from
            ' the length unit.
            Area_VS = Numbers_VS * 2 * (Convert.ToDecimal(Length_VS) * Convert.ToDecimal(Width_VS) + Convert.ToDecimal(Length_VS) * Convert.ToDecimal(Height_VS) + Convert.ToDecimal(Width_VS) * Convert.ToDecimal(Height_VS))
            Area_US = String.Format("sq.{0}.", Height_US.ToString().Trim().ToLower())
            Perimeter_VS = 0D
            Perimeter_US = Length_US.ToString().Trim().ToLower()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Calculate_Area_Cuboid_1Side_Open() As String
        Try
            ' Counts one length-by-width face plus four side walls, so 2, 3 and 4 give 6 +
            ' 2*(8+12) = 46 per piece.
            Area_VS = Numbers_VS * (Convert.ToDecimal(Length_VS) * Convert.ToDecimal(Width_VS) + 2 * (Convert.ToDecimal(Length_VS) * Convert.ToDecimal(Height_VS) + Convert.ToDecimal(Width_VS) * Convert.ToDecimal(Height_VS)))
            Area_US = String.Format("sq.{0}.", Height_US.ToString().Trim().ToLower())
            Perimeter_VS = 0D
            Perimeter_US = Length_US.ToString().Trim().ToLower()
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region
End Class
