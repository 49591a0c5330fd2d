Imports System.Configuration
Imports System.Web
Imports ZENVETRO.CALRATRO

''' <summary>Start-up: sets the library's context once, as a program using the library does.</summary>
Public Class Startup
    Implements IHttpModule

    Public Sub Init(application As HttpApplication) Implements IHttpModule.Init
        If modSOLLEZA.SOLLEZA Is Nothing Then
            modSOLLEZA.SOLLEZA = New clsSOLLEZA With {.Context = clsSOLLEZA.SOLLEZAContextConstEnum.Web,
                                                     .CS = ConfigurationManager.ConnectionStrings("CS").ConnectionString}
        End If
    End Sub

    Public Sub Dispose() Implements IHttpModule.Dispose
    End Sub
End Class

''' <summary>Default.aspx: shows a library result, the amount given as ?amount= in words.</summary>
Public Class ResultPage
    Inherits UI.Page

    Protected Overrides Sub Render(writer As UI.HtmlTextWriter)
        Dim amount As String = If(Request.QueryString("amount"), "1250")
        writer.Write("<html><body><p>" & HttpUtility.HtmlEncode(amount) & " = " & HttpUtility.HtmlEncode(New WebRuntime().NumberInWords(amount)) & "</p>" &
                     "<p>Context: " & modSOLLEZA.SOLLEZA.Context.ToString() & ", database " & HttpUtility.HtmlEncode(modSOLLEZA.SOLLEZA.CSB.InitialCatalog) & "</p></body></html>")
    End Sub
End Class

''' <summary>SaveBody.aspx: saves the posted body as App_Data/body.txt.</summary>
Public Class SaveBodyPage
    Inherits PageRequestInputStreamWriter

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        SaveDataTextPlain("App_Data/body.txt")
        Response.Write("saved")
    End Sub
End Class
