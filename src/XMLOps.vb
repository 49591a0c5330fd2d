' Loads an XML file into a DataSet with DataSet.ReadXml and returns either the whole set, its
' first table, or that table sorted. Each function reads the file afresh and rethrows any read or
' parse error.
Imports System.Data
Imports Microsoft.VisualBasic.ApplicationServices

Public Class XMLOps
    Inherits MLClassInherit

#Region "Import XML file data"

#Region "Read XML to Dataset"
    Public Shared Function Xml2DS(ByVal XMLFile As String) As DataSet
        Try
            Dim ds As New DataSet()
            ds.ReadXml(XMLFile)
            Return ds
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Read XML to Datatable And Return"
    Public Shared Function Xml2DT(ByVal XMLFile As String) As DataTable
        Try
            Dim ds As New DataSet()
            ds.ReadXml(XMLFile)
            ' Tables(0) throws if the XML yields no table, and any further tables are discarded.
            Dim dt As DataTable = ds.Tables(0)
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Read XML to Datatable And Return Sorted Datatable"
    Public Shared Function Xml2DTSort(ByVal XMLFile As String, ByVal sColumn As String, Optional ByVal sDirection As String = "ASC") As DataTable
        Try
            Dim ds As New DataSet()
            ds.ReadXml(XMLFile)
            Dim dt As DataTable = ds.Tables(0)
            ' The sort text is, for example, "Name DESC". ToTable copies the rows in view order,
            ' so the returned table is itself sorted and not merely its view.
            dt.DefaultView.Sort = String.Format("{0} {1}", sColumn, sDirection)
            dt = dt.DefaultView.ToTable
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#End Region

End Class
