Imports System.Reflection

''' <summary>
''' Use this variant when the caller already holds an Assembly reference, for example one obtained
''' from a type's Assembly property or loaded explicitly.
''' </summary>
Public Class AnyAssemblyAttribute

#Region "Declarations"
    ''' <summary>
    ''' The assembly the other properties were read from, kept so callers can query it further after
    ''' construction.
    ''' </summary>
    Public Property ThisAssembly As Assembly
    Public Property AssemblyName As String = ""
    Public Property Title As String = ""
    Public Property Description As String = ""
    Public Property Company As String = ""
    Public Property Product As String = ""
    Public Property Copyright As String = ""
    Public Property Trademark As String = ""
    ''' <summary>
    ''' Taken from GetName().Version, which is the AssemblyVersion identity and can differ from the
    ''' file version or informational version.
    ''' </summary>
    Public Property Version As Version
    Public Property Culture As String = ""

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Reading happens entirely in the constructor, so a missing attribute makes construction
    ''' itself fail rather than leaving a half-filled object.
    ''' </summary>
    Public Sub New(ByVal oAnyAssembly As Assembly)
        GetAnyAssemblyAttributes(oAnyAssembly)
    End Sub
#End Region

#Region "GetAnyAssemblyAttributes"
    ''' <summary>
    ''' Results are delivered only through the properties; the String return value is Nothing and
    ''' the constructor discards it.
    ''' </summary>
    Private Function GetAnyAssemblyAttributes(ByVal oAnyAssembly As Assembly) As String
        ThisAssembly = oAnyAssembly
        Dim _LoadedAssembly As Assembly = ThisAssembly

        'Get the Attributes data
        Dim self_attr_Title As AssemblyTitleAttribute
        ' GetCustomAttributes returns an empty array when the attribute is absent, so indexing (0)
        ' throws IndexOutOfRangeException; each of the six attributes must be declared on the
        ' assembly. When several exist, only the first is used. The False inherit flag has no
        ' effect for assemblies, which have nothing to inherit from.
        self_attr_Title = CType(_LoadedAssembly.GetCustomAttributes(GetType(AssemblyTitleAttribute), False)(0), AssemblyTitleAttribute)
        Title = self_attr_Title.Title.ToString()

        Dim self_attr_Description As AssemblyDescriptionAttribute
        self_attr_Description = CType(_LoadedAssembly.GetCustomAttributes(GetType(AssemblyDescriptionAttribute), False)(0), AssemblyDescriptionAttribute)
        Description = self_attr_Description.Description.ToString()

        Dim self_attr_Company As AssemblyCompanyAttribute
        self_attr_Company = CType(_LoadedAssembly.GetCustomAttributes(GetType(AssemblyCompanyAttribute), False)(0), AssemblyCompanyAttribute)
        Company = self_attr_Company.Company.ToString()

        Dim self_attr_Product As AssemblyProductAttribute
        self_attr_Product = CType(_LoadedAssembly.GetCustomAttributes(GetType(AssemblyProductAttribute), False)(0), AssemblyProductAttribute)
        Product = self_attr_Product.Product.ToString()

        Dim self_attr_Copyright As AssemblyCopyrightAttribute
        self_attr_Copyright = CType(_LoadedAssembly.GetCustomAttributes(GetType(AssemblyCopyrightAttribute), False)(0), AssemblyCopyrightAttribute)
        Copyright = self_attr_Copyright.Copyright.ToString()

        Dim self_attr_Trademark As AssemblyTrademarkAttribute
        self_attr_Trademark = CType(_LoadedAssembly.GetCustomAttributes(GetType(AssemblyTrademarkAttribute), False)(0), AssemblyTrademarkAttribute)
        Trademark = self_attr_Trademark.Trademark.ToString()

        'Get the Version information
        Version = _LoadedAssembly.GetName().Version

        Return Nothing
    End Function
#End Region

End Class
''' <summary>
''' Picks the assembly of the code that constructs it, which lets a shared library report the
''' attributes of whichever application assembly instantiated it.
''' </summary>
Public Class CallingAssemblyAttribute

#Region "Declarations"
    Public Property ThisAssembly As Assembly
    Public Property AssemblyName As String = ""
    Public Property Title As String = ""
    Public Property Description As String = ""
    Public Property Company As String = ""
    Public Property Product As String = ""
    Public Property Copyright As String = ""
    Public Property Trademark As String = ""
    Public Property Version As Version
    Public Property Culture As String = ""

#End Region

#Region "Constructors"

    ''' <summary>
    ''' NoInlining keeps this constructor as its own stack frame; if the JIT inlined it into the
    ''' caller, GetCallingAssembly would report the caller's caller instead, possibly a different
    ''' assembly.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub New()
        ThisAssembly = System.Reflection.Assembly.GetCallingAssembly()
        GetCallingAssemblyAttributes()
    End Sub
#End Region

#Region "GetCallingAssemblyAttributes"
    Private Function GetCallingAssemblyAttributes() As String
        ' ThisAssembly is set by the constructor, where GetCallingAssembly reports the
        ' assembly of the code that constructed this class. Moving that call into another
        ' method or assembly changes which assembly it reports.
        Dim _LoadedAssembly As Assembly = ThisAssembly

        'Get the Attributes data
        Dim self_attr_Title As AssemblyTitleAttribute
        ' Same lookup rule as the other classes: each attribute must exist or the (0) index
        ' throws.
        self_attr_Title = CType(_LoadedAssembly.GetCustomAttributes(GetType(AssemblyTitleAttribute), False)(0), AssemblyTitleAttribute)
        Title = self_attr_Title.Title.ToString()

        Dim self_attr_Description As AssemblyDescriptionAttribute
        self_attr_Description = CType(_LoadedAssembly.GetCustomAttributes(GetType(AssemblyDescriptionAttribute), False)(0), AssemblyDescriptionAttribute)
        Description = self_attr_Description.Description.ToString()

        Dim self_attr_Company As AssemblyCompanyAttribute
        self_attr_Company = CType(_LoadedAssembly.GetCustomAttributes(GetType(AssemblyCompanyAttribute), False)(0), AssemblyCompanyAttribute)
        Company = self_attr_Company.Company.ToString()

        Dim self_attr_Product As AssemblyProductAttribute
        self_attr_Product = CType(_LoadedAssembly.GetCustomAttributes(GetType(AssemblyProductAttribute), False)(0), AssemblyProductAttribute)
        Product = self_attr_Product.Product.ToString()

        Dim self_attr_Copyright As AssemblyCopyrightAttribute
        self_attr_Copyright = CType(_LoadedAssembly.GetCustomAttributes(GetType(AssemblyCopyrightAttribute), False)(0), AssemblyCopyrightAttribute)
        Copyright = self_attr_Copyright.Copyright.ToString()

        Dim self_attr_Trademark As AssemblyTrademarkAttribute
        self_attr_Trademark = CType(_LoadedAssembly.GetCustomAttributes(GetType(AssemblyTrademarkAttribute), False)(0), AssemblyTrademarkAttribute)
        Trademark = self_attr_Trademark.Trademark.ToString()

        'Get the Version information
        Version = _LoadedAssembly.GetName().Version

        Return Nothing
    End Function
#End Region

End Class
''' <summary>
''' Picks the assembly that started the process, regardless of which assembly constructs the object.
''' </summary>
Public Class EntryAssemblyAttribute

#Region "Declarations"
    Public Property ThisAssembly As Assembly
    Public Property AssemblyName As String = ""
    Public Property Title As String = ""
    Public Property Description As String = ""
    Public Property Company As String = ""
    Public Property Product As String = ""
    Public Property Copyright As String = ""
    Public Property Trademark As String = ""
    Public Property Version As Version
    Public Property Culture As String = ""

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Unlike the other two classes, nothing is passed or captured here; the assembly is chosen
    ''' inside the reader.
    ''' </summary>
    Public Sub New()
        GetEntryAssemblyAttributes()
    End Sub
#End Region

#Region "GetEntryAssemblyAttributes"

    Private Function GetEntryAssemblyAttributes() As String
        ' GetEntryAssembly can return Nothing, for example when managed code is hosted by an
        ' unmanaged process; then the first GetCustomAttributes call below throws
        ' NullReferenceException.
        ThisAssembly = System.Reflection.Assembly.GetEntryAssembly()
        Dim _LoadedAssembly As Assembly = ThisAssembly

        'Get the Attributes data
        Dim self_attr_Title As AssemblyTitleAttribute
        self_attr_Title = CType(_LoadedAssembly.GetCustomAttributes(GetType(AssemblyTitleAttribute), False)(0), AssemblyTitleAttribute)
        Title = self_attr_Title.Title.ToString()

        Dim self_attr_Description As AssemblyDescriptionAttribute
        self_attr_Description = CType(_LoadedAssembly.GetCustomAttributes(GetType(AssemblyDescriptionAttribute), False)(0), AssemblyDescriptionAttribute)
        Description = self_attr_Description.Description.ToString()

        Dim self_attr_Company As AssemblyCompanyAttribute
        self_attr_Company = CType(_LoadedAssembly.GetCustomAttributes(GetType(AssemblyCompanyAttribute), False)(0), AssemblyCompanyAttribute)
        Company = self_attr_Company.Company.ToString()

        Dim self_attr_Product As AssemblyProductAttribute
        self_attr_Product = CType(_LoadedAssembly.GetCustomAttributes(GetType(AssemblyProductAttribute), False)(0), AssemblyProductAttribute)
        Product = self_attr_Product.Product.ToString()

        Dim self_attr_Copyright As AssemblyCopyrightAttribute
        self_attr_Copyright = CType(_LoadedAssembly.GetCustomAttributes(GetType(AssemblyCopyrightAttribute), False)(0), AssemblyCopyrightAttribute)
        Copyright = self_attr_Copyright.Copyright.ToString()

        Dim self_attr_Trademark As AssemblyTrademarkAttribute
        self_attr_Trademark = CType(_LoadedAssembly.GetCustomAttributes(GetType(AssemblyTrademarkAttribute), False)(0), AssemblyTrademarkAttribute)
        Trademark = self_attr_Trademark.Trademark.ToString()

        'Get the Version information
        Version = _LoadedAssembly.GetName().Version

        Return Nothing
    End Function
#End Region

End Class
