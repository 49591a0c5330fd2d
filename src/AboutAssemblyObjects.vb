' Records the name, namespace and assembly of a given type, and at construction also builds the
' three assembly-description objects. Those objects read their assembly attributes in their own
' constructors.
Imports System.Reflection

Public Class AboutAssemblyObjects
    Public Property GetCallingAssemblyAttribute As New CallingAssemblyAttribute
    Public Property GetEntryAssemblyAttribute As New EntryAssemblyAttribute
    Public Property GetExecutingAssemblyAttribute As New ExecutingAssemblyAttribute
    Public Property ObjectTag As String = ""
    Public Property ObjectDescription As String = ""
    Public Property ObjectRootNameSpace As String
    Public Property ObjectName As String
    Public Property ObjectAssembly As Assembly
    Public Sub New(ByVal oClassName As Type)
        With oClassName
            Me.ObjectName = .Name
            ' Type.Namespace is Nothing for a type declared outside any namespace, so
            ' ObjectRootNameSpace can be Nothing.
            Me.ObjectRootNameSpace = .Namespace
            Me.ObjectAssembly = .Assembly
        End With
    End Sub

End Class
