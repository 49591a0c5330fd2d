''' <summary>
''' Maps to the WorldCities table whatever the class name is. XPLiteObject adds no
''' optimistic-locking or deferred-deletion columns.
''' </summary>
<DevExpress.Xpo.Persistent("WorldCities")>
Public Class WorldCity : Inherits DevExpress.Xpo.XPLiteObject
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
    ''' Key(False) means XPO does not generate this Guid; set it before saving.
    ''' </summary>
    <DevExpress.Xpo.Key(False)>
    Public Property PK_WorldCities As System.Guid
    <DevExpress.Xpo.Size(250)>
    Public Property Country As String
    <DevExpress.Xpo.Size(250)>
    Public Property State As String
    <DevExpress.Xpo.Size(250)>
    Public Property City As String
End Class
