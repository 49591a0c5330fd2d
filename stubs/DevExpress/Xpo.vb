' Stand-in for DevExpress XPO (namespace DevExpress.Xpo): the session, the base class and the
' mapping attributes that the persistent classes carry.
Namespace DevExpress.Xpo
    ''' <summary>A unit of work that persistent objects belong to.</summary>
    Public Class Session
    End Class

    ''' <summary>A persistent object without optimistic locking; it knows its session.</summary>
    Public Class XPLiteObject
        Public ReadOnly Property Session As Session

        Public Sub New()
        End Sub

        Public Sub New(ByVal session As Session)
            Me.Session = session
        End Sub
    End Class

    ''' <summary>Maps a class to the table, or a property to the column, of the given name.</summary>
    <AttributeUsage(AttributeTargets.Class Or AttributeTargets.Property)>
    Public NotInheritable Class PersistentAttribute
        Inherits Attribute
        Public ReadOnly Property MapTo As String
        Public Sub New(ByVal mapTo As String)
            Me.MapTo = mapTo
        End Sub
    End Class

    ''' <summary>Marks the key property; AutoGenerate tells whether the store makes its values.</summary>
    <AttributeUsage(AttributeTargets.Property)>
    Public NotInheritable Class KeyAttribute
        Inherits Attribute
        Public ReadOnly Property AutoGenerate As Boolean
        Public Sub New(ByVal autoGenerate As Boolean)
            Me.AutoGenerate = autoGenerate
        End Sub
    End Class

    ''' <summary>The column length of a text property.</summary>
    <AttributeUsage(AttributeTargets.Property)>
    Public NotInheritable Class SizeAttribute
        Inherits Attribute
        Public ReadOnly Property Size As Integer
        Public Sub New(ByVal size As Integer)
            Me.Size = size
        End Sub
    End Class
End Namespace
