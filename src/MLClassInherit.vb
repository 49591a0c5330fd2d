Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Text
''' <summary>
''' Base class for the data classes here. It supplies the Dispose pattern and shared assembly and
''' vendor information, and it has no finalizer or resources of its own.
''' </summary>
Public Class MLClassInherit
    Implements IDisposable

    Private disposedValue As Boolean

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(disposing:=True)
        ' Stops a finalizer defined in a derived class from running after an explicit Dispose.
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New()
        Try

        Catch ex As Exception
            Throw ex

        End Try

    End Sub


    ''' <summary>
    ''' Returns fixed multi-line text that begins with a newline, so text it is appended to gets a
    ''' line break first.
    ''' </summary>
    Public Shared Function About() As String
        Dim sBuffer As New StringBuilder
        Try
            With sBuffer
                .Append(Environment.NewLine)
                .Append("Sample Vendor Corp")
                .Append(Environment.NewLine)
                .Append("Building One")
                .Append(Environment.NewLine)
                .Append("100 Main Street ")
                .Append(Environment.NewLine)
                .Append(" Sample City(00000, Sample State)")
                .Append(Environment.NewLine)
                .Append("Phone : - 000-000-0000")
                .Append(Environment.NewLine)
                .Append("Website:    www.vendor.example")
                .Append(Environment.NewLine)
                .Append("Support:    support@vendor.example")
            End With

            Return sBuffer.ToString
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    Public Property GetAssembly As [Assembly]


    ''' <summary>
    ''' Retrieves the calling assembly's Full Name.
    ''' </summary>
    ''' <returns>System.String - The full name of the calling assembly.</returns>
    ''' <remarks>
    ''' This value can change when an assembly is signed or when a version is re-specified (in Visual Studio, specify it like 1.0.* and it will auto increment).
    ''' <para></para>
    ''' Changes to this value will not change the GUID value of the assembly. 
    ''' </remarks>
    Public Shared Function GetCallingAssembly_FullName() As String
        Try
            ' Returns the assembly of the method that called this one, not this assembly, so the
            ' result depends on the caller.
            Return [Assembly].GetCallingAssembly.FullName
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Retrieves the calling assembly's GuidAttribute value.
    ''' </summary>
    ''' <returns>System.String - The value of the guid attribute. (ex: 51322DF5-4EB7-4630-A871-392E8FB0FF74)</returns>
    ''' <remarks>
    ''' This value can change if specified in the AssemblyInfo class.
    ''' <para></para>
    ''' When a GUID is changed, COM clients will treat it as a different class object.
    ''' <para></para>
    ''' This value is also useful for identifying the distinct version checking.
    ''' </remarks>
    Public Shared Function GetCallingAssembly_GuidAttribute() As String
        Try
            ' Index 0 throws IndexOutOfRangeException when the calling assembly has no
            ' GuidAttribute.
            Return CType([Assembly].GetCallingAssembly.GetCustomAttributes(GetType(GuidAttribute), False)(0), GuidAttribute).Value
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Retrieves the executing assembly's Full Name.
    ''' </summary>
    ''' <returns>System.String - The full name of the executing assembly.</returns>
    ''' <remarks>
    ''' This value can change when an assembly is signed or when a version is re-specified (in Visual Studio, specify it like 1.0.* and it will auto increment).
    ''' <para></para>
    ''' Changes to this value will not change the GUID value of the assembly. 
    ''' </remarks>
    Public Shared Function GetExecutingAssembly_FullName() As String
        Try
            ' Always returns the assembly that contains MLClassInherit, whichever assembly calls
            ' it.
            Return [Assembly].GetExecutingAssembly.FullName
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Retrieves the executing assembly's GuidAttribute value.
    ''' </summary>
    ''' <returns>System.String - The value of the guid attribute. (ex: 51322DF5-4EB7-4630-A871-392E8FB0FF74)</returns>
    ''' <remarks>
    ''' This value can change if specified in the AssemblyInfo class.
    ''' <para></para>
    ''' When a GUID is changed, COM clients will treat it as a different class object.
    ''' <para></para>
    ''' This value is also useful for identifying the distinct version checking.
    ''' </remarks>
    Public Shared Function GetExecutingAssembly_GuidAttribute() As String
        Try

            ' Throws IndexOutOfRangeException when this assembly has no GuidAttribute.
            Return CType([Assembly].GetExecutingAssembly.GetCustomAttributes(GetType(GuidAttribute), False)(0), GuidAttribute).Value
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Returns name of the project
    ''' </summary>
    Public Shared Function MyName() As String
        'Example:PRM
        Return My.Application.Info.AssemblyName
    End Function

    ''' <summary>
    ''' Returns name of Product,ProjectName,MajorVersion,MinorVersion
    ''' </summary>
    Public Shared Function PAVA() As String
        'Example:PQR/PRM/1.0
        Return String.Format("{0}/{1}/{2}.{3}", My.Application.Info.ProductName, My.Application.Info.AssemblyName, My.Application.Info.Version.Major, My.Application.Info.Version.Minor)
    End Function

End Class
