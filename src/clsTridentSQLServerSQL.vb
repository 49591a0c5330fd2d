' Builds profile-code queries against the C_Profile table and passes each one to ERP_dtw, which
' runs it through DataSync.GetDataTableAsync and hands back a DataTable task.
Imports System.Data
Imports System.Data.SqlClient
Partial Public Class clsTridentSQLServerSQL


#Region "Select"

    Public Async Function dt_ItemsProfileCodesAll(ByVal MxCmp As String, Optional APIResponse As WebAPIResponse.MLWebAPIResponseConstEnum = WebAPIResponse.MLWebAPIResponseConstEnum.Default) As Task(Of DataTable)
        ' The tab between the bracketed names makes a single column, ProfileCode, returned under
        ' the alias Profile; only Item profiles are listed.
        Return Await ERP_dtw(MxCmp, "SELECT [ProfileCode]	[Profile] FROM C_Profile WHERE ProfileType = 'Item' ORDER BY ProfileCode", APIResponse)
    End Function

    Public Async Function dt_ItemsProfileCodes(ByVal MxCmp As String, ByVal ProfileType As String, Optional APIResponse As WebAPIResponse.MLWebAPIResponseConstEnum = WebAPIResponse.MLWebAPIResponseConstEnum.Default) As Task(Of DataTable)
        ' Doubling single quotes keeps the value inside the string literal, so O'Neil becomes
        ' 'O''Neil'; a Nothing type is sent as an empty string.
        Return Await ERP_dtw(MxCmp, String.Format("SELECT [ProfileCode]	[Profile] FROM C_Profile WHERE ProfileType = '{0}' ORDER BY ProfileCode", If(ProfileType, "").Replace("'", "''")), APIResponse)
    End Function

    ''' <summary>
    ''' Runs the company's query on the default connection (SOLLEZA.CS) and returns its first result set.
    ''' </summary>
    Private Shared Function ERP_dtw(ByVal MxCmp As String, ByVal SQL As String, ByVal APIResponse As WebAPIResponse.MLWebAPIResponseConstEnum) As Task(Of DataTable)
        Return DataSync.GetDataTableAsync(SQL)
    End Function
#End Region

#Region "Insert"

#End Region

#Region "Update"

#End Region

#Region "Delete"

#End Region

End Class
