' Defines event-argument payloads: a base EventArgs subclass with sender and receiver method
' handles, free-form strings, alert caption and message text and date/span values, plus a
' data-entry subclass adding a table, its SQL and a row count.
Imports System.Data
Imports System.Data.SqlClient

Public Class MLEventArgInherit
    Inherits EventArgs

#Region "Standard Minimum Properties"
    Public Property eMethodReceive As System.Reflection.MethodBase
    Public Property eMethodSender As System.Reflection.MethodBase
    Public Property AnyValues As String = Nothing
    Public Property Commands As String = Nothing
    Public Property MyVal As String = Nothing
    Public Property UI_Alerts_Caption As String = Nothing
    Public Property UI_Alerts_Message As String = Nothing
    Public Property eventBD As Date
    Public Property eventED As Date
    Public Property eventBESpan As TimeSpan
#End Region

End Class

Public Class MLEventArgInheritDataEntry
    Inherits MLEventArgInherit

    Public Property Active_Entity As Object
    ''' <summary>
    ''' Defaults to 0, so handlers read zero when no rows were reported.
    ''' </summary>
    Public Property TotalsRows As Long = 0
    Public Property eDT As DataTable
    Public Property SQL As String = Nothing

End Class
