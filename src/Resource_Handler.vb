' Reads .resx resources for a namespace, class and culture through ResourceManager and returns
' them as a dictionary or as a two-column DataTable. GetResourceDatatable builds on
' GetResourceDictSO, which gets each value through GetItem2. GetResourceDatatableMFW fixes the
' namespace and uses the current culture. GetResourceNames instead lists the keys of an assembly's
' ".g" resource set.
Imports System
Imports System.Reflection

Imports System.Resources
Imports System.Globalization
Imports System.Collections.Generic
Public Class Resource_Handler
    Inherits MLClassInherit

    Public Shared Function GetResourceDictSO(ByVal sNameSpace As String, ByVal sClass As String, ByVal sculture As String, ByVal sExecutingAssembly As Assembly) As Dictionary(Of String, Object)
        Dim ci As CultureInfo = New CultureInfo(sculture)
        Dim rm As ResourceManager = New ResourceManager(sNameSpace & "." & sClass, sExecutingAssembly)
        ' The two True arguments create the set if not loaded and fall back to parent cultures, so
        ' "de-AT" can yield keys from "de" or neutral resources.
        Dim resourceSet As ResourceSet = rm.GetResourceSet(ci, True, True)
        Dim enm As IDictionaryEnumerator = resourceSet.GetEnumerator()
        Dim lstKeys As List(Of String) = New List(Of String)
        ' Keys are collected first and values fetched afterwards through GetItem2, which builds a
        ' fresh ResourceManager for every key.
        While enm.MoveNext
            lstKeys.Add(enm.Key.ToString)
        End While

        Dim sName As String
        Dim resources As New Dictionary(Of String, Object)
        For Each sName In lstKeys
            ' Add cannot hit a duplicate because keys from one resource set are unique.
            resources.Add(sName, GetItem2(sNameSpace, sClass, sName, sculture, sExecutingAssembly))
        Next

        Return resources
    End Function

    Public Shared Function GetResourceDatatable(ByVal sNameSpace As String, ByVal sClass As String, ByVal sculture As String, ByVal sExecutingAssembly As Assembly) As DataTable
        Dim dictMessages As New Dictionary(Of String, Object)
        dictMessages = GetResourceDictSO(sNameSpace, sClass, sculture, sExecutingAssembly)

        Dim DT As New DataTable
        With DT
            .Columns.Add("colKey", GetType(String))
            .Columns.Add("colValue", GetType(String))
        End With

        For Each lEntry As KeyValuePair(Of String, Object) In dictMessages
            ' Values are stored with ToString, so a non-string resource such as an image appears
            ' as its type name.
            DT.Rows.Add(lEntry.Key.ToString, lEntry.Value.ToString)
        Next

        Return DT
    End Function

    Public Shared Function GetResourceDatatableMFW(ByVal sClass As String, ByVal sExecutingAssembly As Assembly) As DataTable
        ' Base name becomes "Zenvetro.Frameworks." plus sClass, e.g. "Messages" gives
        ' "Zenvetro.Frameworks.Messages".
        Dim SNameSpace As String = "Zenvetro.Frameworks"
        ' An invariant current culture has Name "", which CultureInfo accepts as the invariant
        ' culture.
        Dim SCulture As String = Globalization.CultureInfo.CurrentCulture.Name

        Return GetResourceDatatable(SNameSpace, sClass, SCulture, sExecutingAssembly)
    End Function

    Public Shared Function GetItem2(ByVal sNameSpace As String, ByVal sClass As String, resourceName As String, ByVal sculture As String, ByVal sExecutingAssembly As Assembly) As Object
        Dim assemblys As System.Reflection.Assembly
        Dim ci As CultureInfo
        Dim rm As ResourceManager
        assemblys = sExecutingAssembly
        ci = New CultureInfo(sculture)
        rm = New ResourceManager(sNameSpace & "." & sClass, assemblys)

        ' GetObject returns Nothing when the key is not found in this culture or its parents.
        Return rm.GetObject(resourceName, ci)
    End Function

    Public Shared Function GetResourceNames(ByVal asm As Assembly, ByVal culture As CultureInfo) As List(Of String)
        ' An assembly named "MyApp" gives base name "MyApp.g", the set where WPF builds place
        ' compiled XAML and other resources.
        Dim resName As String = asm.GetName().Name & ".g"
        Dim rm As New ResourceManager(resName, asm)
        Dim resSet As ResourceSet = rm.GetResourceSet(culture, True, True)
        Dim resNames As New List(Of String)

        For Each o In resSet
            Dim entry As DictionaryEntry = DirectCast(o, DictionaryEntry)
            resNames.Add(DirectCast(entry.Key, String))
        Next
        ' The names are copied out before the cached resource sets are released.
        rm.ReleaseAllResources()
        Return resNames
    End Function

End Class
