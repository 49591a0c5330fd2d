' Stand-in for DevExpress XPO (namespace DevExpress.Xpo): the session, the base class and the
' mapping attributes that the persistent classes carry. It stores nothing.
Namespace DevExpress.Xpo
    ''' <summary>A unit of work that persistent objects belong to.</summary>
    Public Class Session
    End Class

    ''' <summary>A persistent object without optimistic locking.</summary>
    Public Class XPLiteObject
        Public Sub New()
        End Sub

        Public Sub New(ByVal session As Session)
        End Sub
    End Class

    ''' <summary>Maps a class to the table, or a property to the column, of the given name.</summary>
    <AttributeUsage(AttributeTargets.Class Or AttributeTargets.Property)>
    Public NotInheritable Class PersistentAttribute
        Inherits Attribute
        Public Sub New(ByVal mapTo As String)
        End Sub
    End Class

    ''' <summary>Marks the key property; autoGenerate tells whether the store makes its values.</summary>
    <AttributeUsage(AttributeTargets.Property)>
    Public NotInheritable Class KeyAttribute
        Inherits Attribute
        Public Sub New(ByVal autoGenerate As Boolean)
        End Sub
    End Class

    ''' <summary>The column length of a text property.</summary>
    <AttributeUsage(AttributeTargets.Property)>
    Public NotInheritable Class SizeAttribute
        Inherits Attribute
        Public Sub New(ByVal size As Integer)
        End Sub
    End Class
End Namespace
