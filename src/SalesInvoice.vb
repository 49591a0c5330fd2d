''' <summary>
''' Maps to the ERP7SalesInvoiceM table. XPLiteObject adds no optimistic-locking or
''' deferred-deletion columns to it.
''' </summary>
<DevExpress.Xpo.Persistent("ERP7SalesInvoiceM")>
Public Class SalesInvoice : Inherits DevExpress.Xpo.XPLiteObject
    Sub New(ByVal session As DevExpress.Xpo.Session)
        MyBase.New(session)
    End Sub
    ' This constructor is used when an object is loaded from a persistent storage.
    ' Do not place any code here or delegate it to the Initialize method
    ' because when an object is loaded from a persistent storage, 
    ' the constructor is called before property values are initialized.
    ' If you need to execute code on loading an object, 
    ' handle the Session.ObjectLoaded event or override the OnLoaded method.
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Key(False) means XPO does not generate this Guid; assign a new one before the first save.
    ''' </summary>
    <DevExpress.Xpo.Key(False)>
    Public Property PK_ERP7SalesInvoiceM As System.Guid
    ''' <summary>
    ''' Size(250) sets the column length for TS, Category and SubCategory alike.
    ''' </summary>
    <DevExpress.Xpo.Size(250)>
    Public Property TS As String
    <DevExpress.Xpo.Size(250)>
    Public Property Category As String
    <DevExpress.Xpo.Size(250)>
    Public Property SubCategory As String
End Class
