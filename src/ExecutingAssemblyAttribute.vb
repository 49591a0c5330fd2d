Imports System.Reflection

Public Class ExecutingAssemblyAttribute

    Public Property ThisAssembly As Assembly
    Public Property AssemblyName As String = ""

    Public Property [Title] As String = ""
    Public Property Description As String = ""
    Public Property Company As String = ""
    Public Property Product As String = ""
    Public Property Copyright As String = ""
    Public Property Trademark As String = ""
    Public Property Version As Version
    Public Property Culture As String = ""

    Public Sub New()
        ' The returned value is discarded; only the property assignments matter.
        Call GetExecutingAssemblyAttributes()
    End Sub

    Private Function GetExecutingAssemblyAttributes() As String
        Dim Ass As Assembly = Assembly.GetExecutingAssembly
        Me.ThisAssembly = Ass
        ' Indexing (0) assumes the attribute is present; if GetCustomAttributes returns an empty
        ' array, this and each following lookup throws IndexOutOfRangeException and the
        ' constructor fails.
        Dim ATitle As AssemblyTitleAttribute = CType(Ass.GetCustomAttributes(GetType(AssemblyTitleAttribute), False)(0), AssemblyTitleAttribute)
        Me.Title = ATitle.Title.ToString
        Dim ADescription As AssemblyDescriptionAttribute = CType(Ass.GetCustomAttributes(GetType(AssemblyDescriptionAttribute), False)(0), AssemblyDescriptionAttribute)
        Me.Description = ADescription.Description.ToString
        Dim ACompany As AssemblyCompanyAttribute = CType(Ass.GetCustomAttributes(GetType(AssemblyCompanyAttribute), False)(0), AssemblyCompanyAttribute)
        Me.Company = ACompany.Company.ToString
        Dim AProduct As AssemblyProductAttribute = CType(Ass.GetCustomAttributes(GetType(AssemblyProductAttribute), False)(0), AssemblyProductAttribute)
        Me.Product = AProduct.Product.ToString
        Dim ACopyright As AssemblyCopyrightAttribute = CType(Ass.GetCustomAttributes(GetType(AssemblyCopyrightAttribute), False)(0), AssemblyCopyrightAttribute)
        Me.Copyright = ACopyright.Copyright.ToString
        Dim ATrademark As AssemblyTrademarkAttribute = CType(Ass.GetCustomAttributes(GetType(AssemblyTrademarkAttribute), False)(0), AssemblyTrademarkAttribute)
        Me.Trademark = ATrademark.Trademark.ToString
        ' Version comes from the assembly name rather than from an attribute, so it is always
        ' available.
        Me.Version = Ass.GetName.Version
        Return Nothing
    End Function


End Class
