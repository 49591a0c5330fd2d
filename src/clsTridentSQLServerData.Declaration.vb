Imports Newtonsoft.Json.Converters
Imports Newtonsoft.Json
Imports System.Web
Imports System.Web.Script.Serialization
Imports Bytescout.PDFExtractor
Imports System.Data.SqlClient

''' <summary>
''' This class declares no members of its own; everything comes from MLClassInherit.
''' </summary>
Partial Public Class clsTridentSQLServerData
    Inherits ZENVETRO.CALRATRO.MLClassInherit

End Class
