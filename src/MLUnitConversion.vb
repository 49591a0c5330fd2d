' Converts decimal quantities between units of length, mass, area, volume and temperature.
' UnitConversionEn turns two MLUnitConstant values into their member names and passes them to
' UnitConversionST. UnitConversionST builds a lookup from an embedded text table, resolves both
' names, and checks that they are the same kind. It then either scales linearly or, for
' temperatures, converts through kelvin. Neither method keeps state between calls.
Imports System
Imports DevExpress.Data.Filtering
Imports DevExpress.Web
Imports DevExpress.Web.Internal
Imports DevExpress.Utils
Imports DevExpress.Web.Data
Imports DevExpress.Web.ASPxTreeList
Imports DevExpress.XtraPrinting
Imports System.Drawing
Imports System.Drawing.Color
Imports System.Web
Imports System.Web.UI.WebControls
Imports DevExpress.Web.ASPxEditors
Imports DevExpress.Utils.VisualEffects
Imports DevExpress.Web.ASPxGridView
Imports DevExpress.XtraCharts
Imports DevExpress.XtraCharts.Native
Imports DevExpress.XtraCharts.Web
Imports DevExpress.Xpo
Imports DevExpress.Xpo.DB
Imports System.Web.Security
Imports DevExpress.Web.ASPxClasses
Imports System.Web.UI
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.Export
Imports DevExpress.XtraPrinting.Export
Imports DevExpress.XtraPrinting.Export.Web
Imports System.Runtime.InteropServices
Imports System.Web.UI.WebControls.WebControl
Imports DevExpress.Web.ASPxTreeList.Internal
Imports System.Net.Http
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports DevExpress.Web.ASPxUploadControl.Internal
Imports DevExpress.CodeParser
Imports DevExpress.Web.ASPxUploadControl
Imports DevExpress.DXperience.Demos
Imports ZENVETRO.CALRATRO.EASendMail45
Imports System.Net.Mail
Imports System.Web.UI.WebControls.Expressions

#Region "CODE CONVERSION"
Partial Public Class MLUnitConversion
    Inherits MLClassInherit

#Region "CHUYEN DOI HE SO DON VI TU ENG"
    ''' <summary>
    ''' Each member name passed on must also be a key in UnitConversionST's table, or that method
    ''' throws ArgumentException.
    ''' </summary>
    Public Shared Function UnitConversionEn(ByVal InputValue As Decimal, _
                                          ByVal InputUnit As MLUnitConversion.MLUnitConstant, _
                                          ByVal OutputUnit As MLUnitConversion.MLUnitConstant) As Decimal
        Try

            'Nhan Dien ma Tieng Anh
            Dim inputName As String = DirectCast(CType([Enum].Parse(GetType(MLUnitConversion.MLUnitConstant), CStr(InputUnit)), MLUnitConversion.MLUnitConstant), [Enum]).ToString
            ' CStr of an enum value gives its number as text. Enum.Parse maps that number back to
            ' the member, and ToString gives the member's name. If no member has that number,
            ' ToString gives the number itself, which UnitConversionST then rejects as an unknown
            ' unit.
            Dim outputName As String = DirectCast(CType([Enum].Parse(GetType(MLUnitConversion.MLUnitConstant), CStr(OutputUnit)), MLUnitConversion.MLUnitConstant), [Enum]).ToString

            Return UnitConversionST(InputValue, inputName, outputName, True)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Converts InputValue between two units named by their MLUnitConstant member names (any
    ''' case), or by area names such as "sq.ft." and "sq.m.". Both units must be of one kind:
    ''' length, mass, area, volume or temperature. EnglishNames tells that the names are the
    ''' English ones, the only ones known here. An unknown name or a mix of kinds throws
    ''' ArgumentException.
    ''' </summary>
    Public Shared Function UnitConversionST(ByVal InputValue As Decimal, ByVal InputUnit As String, ByVal OutputUnit As String, ByVal EnglishNames As Boolean) As Decimal
        ' Kind and size of each unit in metres, kilograms, square metres or cubic metres.
        Dim table As String = "L:KM=1000,Mtr=1,DM=0.1,CM=0.01,MM=0.001,Micr=0.000001,Nm=0.000000001,Ang=0.0000000001,Inh=0.0254,Ft=0.3048,Yd=0.9144," &
            "Dam=10,Mi=1609.344,Rd=5.0292,Fur=201.168,Fm=1.8288,Cb=185.2,Leal=4828.032,Leas=5556,Nmi=1852,NL=5556;" &
            "W:Dg=0.0001,Cg=0.00001,G=0.001,Dag=0.01,Hg=0.1,Kg=1,Gr=0.00006479891,Kt=0.0002,Mg=0.000001,Mcg=0.000000001,Oz=0.028349523125," &
            "Lb=0.45359237,Tn=907.18474,MT=1000;" &
            "A:SqKM=1000000,HA=10000,Ac=4046.8564224,SqCM=0.0001,SqM=1,SqDM=0.01,SqMM=0.000001,SqIN=0.00064516,SqFt=0.09290304,SqYd=0.83612736," &
            "SqMtr=1,SqInh=0.00064516,SqRd=25.29285264,SqMi=2589988.110336,Daa=1000,Ar=100,Twp=93239571.972096,Hstd=647497.027584,Roo=1011.7141056,Pr=25.29285264;" &
            "V:CuIn=0.000016387064,CuFt=0.028316846592,CuYd=0.764554857984,CuCm=0.000001,CuDm=0.001,CuMtr=1,CuMm=0.000000001,CuKm=1000000000," &
            "CuHm=1000000,CuDam=1000,Kl=1,Hl=0.1,Dal=0.01,L=0.001,Dl=0.0001,Cl=0.00001,Ml=0.000001,Bbl=0.158987294928,Gal=0.003785411784," &
            "Cup=0.0002365882365,Imp=0.00454609;T:C=0,K=0,F=0,Ra=0,De=0,N=0,Re=0,Ro=0"
        ' Keys compare ignoring case, so "km", "KM" and "Km" find the same entry. Each value pairs
        ' the kind letter with the unit's size. The lookup is rebuilt from the table on every
        ' call.
        Dim units As New Dictionary(Of String, KeyValuePair(Of String, Decimal))(StringComparer.OrdinalIgnoreCase)
        For Each kindPart As String In table.Split(";"c)
            ' Each section starts with a kind letter and a colon, so Substring(2) leaves the unit
            ' list and Substring(0, 1) gives the kind. Add throws if a name appears twice, in any
            ' case and in any section.
            For Each unit As String In kindPart.Substring(2).Split(","c)
                ' InvariantCulture makes the dot the decimal separator whatever the server culture
                ' is.
                units.Add(unit.Split("="c)(0), New KeyValuePair(Of String, Decimal)(kindPart.Substring(0, 1), Decimal.Parse(unit.Split("="c)(1), Globalization.CultureInfo.InvariantCulture)))
            Next
        Next
        Dim names As String() = {InputUnit.Trim(), OutputUnit.Trim()}
        For i As Integer = 0 To 1
            ' "sq.ft." names the member SqFt, "sq.m." SqM; "sq.mtr." and "sq.inh." come from the length names Mtr and Inh.
            If names(i).StartsWith("sq.", StringComparison.OrdinalIgnoreCase) Then names(i) = "Sq" & names(i).Substring(3).TrimEnd("."c)
            ' The message shows the name after the "sq." rewrite, so "sq.xyz." is reported as
            ' "Sqxyz".
            If Not units.ContainsKey(names(i)) Then Throw New ArgumentException("Unknown unit: " & names(i))
        Next
        Dim source As KeyValuePair(Of String, Decimal) = units(names(0))
        Dim target As KeyValuePair(Of String, Decimal) = units(names(1))
        ' Unlike the unknown-unit message, this one quotes the names exactly as the caller gave
        ' them.
        If source.Key <> target.Key Then Throw New ArgumentException(String.Format("{0} and {1} measure different things.", InputUnit, OutputUnit))
        ' Multiplying by the source size gives the amount in the base unit, and dividing by the
        ' target size gives the result. For example, 12 Ft to Inh is 12 × 0.3048 / 0.0254 = 144. A
        ' very large value can overflow Decimal and throw.
        If source.Key <> "T" Then Return InputValue * source.Value / target.Value

        ' Temperatures go through kelvin; each scale has its own offset.
        Dim kelvin As Decimal
        ' Temperature sizes in the table are zero and never used; only the offset formulas here
        ' matter. Case Else is reached only by Ro, the one T key left. For example, 212 F gives
        ' (212 + 459.67) × 5 / 9 = 373.15 K.
        Select Case names(0).ToUpperInvariant()
            Case "C" : kelvin = InputValue + 273.15D
            Case "K" : kelvin = InputValue
            Case "F" : kelvin = (InputValue + 459.67D) * 5 / 9
            Case "RA" : kelvin = InputValue * 5 / 9
            ' De counts downward from 373.15 K, so a larger value means a colder temperature.
            Case "DE" : kelvin = 373.15D - InputValue * 2 / 3
            Case "N" : kelvin = InputValue * 100 / 33 + 273.15D
            Case "RE" : kelvin = InputValue * 5 / 4 + 273.15D
            Case Else : kelvin = (InputValue - 7.5D) * 40 / 21 + 273.15D
        End Select
        ' Each case reverses the matching formula above, so 373.15 K to C returns 100, and 212 F
        ' to C ends at 100.
        Select Case names(1).ToUpperInvariant()
            Case "C" : Return kelvin - 273.15D
            Case "K" : Return kelvin
            Case "F" : Return kelvin * 9 / 5 - 459.67D
            Case "RA" : Return kelvin * 9 / 5
            Case "DE" : Return (373.15D - kelvin) * 3 / 2
            Case "N" : Return (kelvin - 273.15D) * 33 / 100
            Case "RE" : Return (kelvin - 273.15D) * 4 / 5
            Case Else : Return (kelvin - 273.15D) * 21 / 40 + 7.5D
        End Select
    End Function
#End Region

End Class
#End Region
