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
    ''' Converts InputValue from one unit in the fixed MLUnitConstant list to another by passing
    ''' both member names to UnitConversionST; any exception goes back to the caller.
    ''' </summary>
    Public Shared Function UnitConversionEn(ByVal InputValue As Decimal, _
                                          ByVal InputUnit As MLUnitConversion.MLUnitConstant, _
                                          ByVal OutputUnit As MLUnitConversion.MLUnitConstant) As Decimal
        Try

            'Nhan Dien ma Tieng Anh
            Dim inputName As String = DirectCast(CType([Enum].Parse(GetType(MLUnitConversion.MLUnitConstant), CStr(InputUnit)), MLUnitConversion.MLUnitConstant), [Enum]).ToString
            ' As for inputName, CStr gives the enum's numeric value as text, Enum.Parse turns it
            ' back into the enum, and ToString yields the member name, so a member with value 3
            ' passes its name, not "3". An undefined value stays numeric text.
            Dim outputName As String = DirectCast(CType([Enum].Parse(GetType(MLUnitConversion.MLUnitConstant), CStr(OutputUnit)), MLUnitConversion.MLUnitConstant), [Enum]).ToString

            ' The source unit name must come before the target unit name.
            Return UnitConversionST(InputValue, inputName, outputName, True)

        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

End Class
#End Region
