Imports System.Reflection
Imports System.Text
Imports ZENVETRO.CALRATRO.MLLogMgtSQLQueryFilter

''' <summary>
''' Logs method timings as rows in one shared in-memory table. Each row records where the method is
''' declared, when it started and ended, and the time it took.
''' </summary>
Public Class MLLogMethods
  Inherits MLClassInherit

  ''' <summary>
  ''' The table is built once, when the class is first used, and every caller shares it. Rows stay
  ''' until the table is cleared.
  ''' </summary>
  Public Shared Property MLLogMethodsTable As DataTable = MLLogMethodsTableMake()

  ''' <summary>
  ''' Builds an empty table with seven typed columns. The add method below fills these columns by
  ''' name, so a column renamed here must also be renamed there.
  ''' </summary>
  Private Shared Function MLLogMethodsTableMake() As DataTable
    Dim obj As New DataTable("MLLogMethodsTable")
    Dim ColID As New DataColumn("ID", GetType(Integer))
    Dim ColModule_Name As New DataColumn("Module_Name", GetType(String))
    Dim ColClass_Name As New DataColumn("Class_Name", GetType(String))
    Dim ColMethod_Name As New DataColumn("Method_Name", GetType(String))
    Dim ColProcessTimeBegin As New DataColumn("ProcessTimeBegin", GetType(DateTime))
    Dim ColProcessTimeEnd As New DataColumn("ProcessTimeEnd", GetType(DateTime))
    Dim ColProcessTimeSpent As New DataColumn("ProcessTimeSpent", GetType(TimeSpan))

    With obj
      .Columns.Add(ColID)
      .Columns.Add(ColModule_Name)
      .Columns.Add(ColClass_Name)
      .Columns.Add(ColMethod_Name)
      .Columns.Add(ColProcessTimeBegin)
      .Columns.Add(ColProcessTimeEnd)
      .Columns.Add(ColProcessTimeSpent)
    End With
    Return obj
  End Function

  ''' <summary>
  ''' MethodB must not be Nothing, because its Module and Name are read without a check. Leaving out
  ''' ProcessTimeBegin logs a point in time whose spent value is close to zero.
  ''' </summary>
  Public Shared Function MLLogMethodsTableAdd(MethodB As MethodBase,
                                              Optional ProcessTimeBegin As DateTime = Nothing)

    ' An omitted DateTime arrives as its default value, which equals Nothing. Comparing to Nothing
    ' therefore detects the missing argument and replaces it with the current time.
    If ProcessTimeBegin = Nothing Then ProcessTimeBegin = Now()
    Dim ProcessTimeEnd As DateTime = Now()

    Dim dRow As DataRow = MLLogMethodsTable.NewRow
    ' The ID is the row count plus one. It restarts at 1 after the table is cleared, so IDs are
    ' only unique until the next clear.
    dRow("ID") = MLLogMethodsTable.Rows.Count + 1
    dRow("Module_Name") = MethodB.Module.ToString
    Dim ClassTyp As Type = MethodB.DeclaringType
    ' DeclaringType is Nothing for a method that no type declares. An empty string is stored in
    ' that case instead of leaving the cell unset.
    If Not ClassTyp Is Nothing Then
      dRow("Class_Name") = ClassTyp.FullName
    Else
      dRow("Class_Name") = String.Empty
    End If
    dRow("Method_Name") = MethodB.Name
    dRow("ProcessTimeBegin") = ProcessTimeBegin
    dRow("ProcessTimeEnd") = ProcessTimeEnd
    dRow("ProcessTimeSpent") = Now().Subtract(ProcessTimeBegin)
    MLLogMethodsTable.Rows.Add(dRow)
  End Function

  ''' <summary>
  ''' Despite its name, this clears only the method-timing table. The column layout is kept, and the
  ''' next added row gets ID 1.
  ''' </summary>
  Public Shared Sub MLSQLQueryLoggerTableCls()
    MLLogMethodsTable.Rows.Clear()
  End Sub

End Class

''' <summary>
''' Logs user activity events, each with the calling method's location and a name/value pair, in a
''' shared table.
''' </summary>
Public Class MLLogMgtActivity
  Inherits MLClassInherit

  Public Shared Property MLLogMgtActivityTable As DataTable = MLLogMgtActivityTableMake()

  Public Enum MLLogMgtActivityTableEnumConst
    User
  End Enum

  Private Shared Function MLLogMgtActivityTableMake() As DataTable
    Dim obj As New DataTable("MLLogMgtActivityTable")
    Dim ColID As New DataColumn("ID", GetType(Integer))
    Dim ColModule_Name As New DataColumn("Module_Name", GetType(String))
    Dim ColClass_Name As New DataColumn("Class_Name", GetType(String))
    Dim ColMethod_Name As New DataColumn("Method_Name", GetType(String))
    Dim ColActivity_Style As New DataColumn("Activity_Style", GetType(String))
    Dim ColActivity_Name As New DataColumn("Activity_Name", GetType(String))
    Dim ColActivity_Value As New DataColumn("Activity_Value", GetType(String))

    With obj
      .Columns.Add(ColID)
      .Columns.Add(ColModule_Name)
      .Columns.Add(ColClass_Name)
      .Columns.Add(ColMethod_Name)
      .Columns.Add(ColActivity_Style)
      .Columns.Add(ColActivity_Name)
      .Columns.Add(ColActivity_Value)
    End With
    Return obj
  End Function

  ''' <summary>
  ''' Fills the row the same way as the method-timing logger. It has no timing fields;
  ''' Activity_Style, Activity_Name and Activity_Value are stored as they are passed. MethodB must
  ''' not be Nothing.
  ''' </summary>
  Public Shared Function MLActivityLoggerTableAdd(MethodB As MethodBase,
                                        Activity_Style As MLLogMgtActivityTableEnumConst,
                                        Optional Activity_Name As String = "",
                                        Optional Activity_Value As String = "")

    Dim dRow As DataRow = MLLogMgtActivityTable.NewRow
    dRow("ID") = MLLogMgtActivityTable.Rows.Count + 1
    dRow("Module_Name") = MethodB.Module.ToString
    Dim ClassTyp As Type = MethodB.DeclaringType
    If Not ClassTyp Is Nothing Then
      dRow("Class_Name") = ClassTyp.FullName
    Else
      dRow("Class_Name") = String.Empty
    End If
    dRow("Method_Name") = MethodB.Name
    dRow("Activity_Style") = Activity_Style
    dRow("Activity_Name") = Activity_Name
    dRow("Activity_Value") = Activity_Value
    MLLogMgtActivityTable.Rows.Add(dRow)
  End Function

  Public Shared Sub MLActivityLoggerTableCls()
    MLLogMgtActivityTable.Rows.Clear()
  End Sub

End Class

''' <summary>
''' Logs environment and account facts as plain rows of style, name and value. These rows are not
''' tied to any calling method.
''' </summary>
Public Class MLLogMgtInfo
  Inherits MLClassInherit

  Public Shared Property MLLogMgtInfoTable As DataTable = MLLogMgtInfoTableMake()

  ''' <summary>
  ''' The explicit values fix each member's number, so existing members keep their values when new
  ''' ones are added.
  ''' </summary>
  Public Enum MLLogMgtInfoTableEnumConst
    User = 0
    App = 1
    Environment = 2
    System = 3
    ERP = 4
    SQLConnection = 5
    PrgsUserAccount = 6
    SASUserAccount = 7
    Computer = 8
    Application = 9
    Culture = 10
  End Enum

  Private Shared Function MLLogMgtInfoTableMake() As DataTable
    Dim dtbl As New DataTable("MLLogMgtInfoTable")
    Dim ColID As New DataColumn("ID", GetType(Integer))
    Dim ColInfo_Style As New DataColumn("Info_Style", GetType(String))
    Dim ColInfo_Name As New DataColumn("Info_Name", GetType(String))
    Dim ColInfo_Value As New DataColumn("Info_Value", GetType(String))

    With dtbl
      .Columns.Add(ColID)
      .Columns.Add(ColInfo_Style)
      .Columns.Add(ColInfo_Name)
      .Columns.Add(ColInfo_Value)
    End With
    Return dtbl
  End Function

  ''' <summary>
  ''' Takes no MethodB argument, so a row can be added from anywhere. Name and value default to
  ''' empty strings rather than being left unset.
  ''' </summary>
  Public Shared Function MLInfoLoggerTableAdd(Info_Style As MLLogMgtInfoTableEnumConst,
                                              Optional Info_Name As String = "",
                                              Optional Info_Value As String = "")

    Dim dRow As DataRow = MLLogMgtInfoTable.NewRow
    dRow("ID") = MLLogMgtInfoTable.Rows.Count + 1
    dRow("Info_Style") = Info_Style
    dRow("Info_Name") = Info_Name
    dRow("Info_Value") = Info_Value
    MLLogMgtInfoTable.Rows.Add(dRow)
  End Function

  Public Shared Sub MLInfoLoggerTableCls()
    MLLogMgtInfoTable.Rows.Clear()
  End Sub

End Class

''' <summary>
''' Records SQL statements and filter expressions together with the calling method, application,
''' form and requesting object. It can select them by kind or dump them as one commented SQL script.
''' </summary>
Public Class MLLogMgtSQLQueryFilter
  Inherits MLClassInherit

  Public Shared Property MLLogMgtSQLQueryFilterTable As DataTable = MLLogMgtSQLQueryFilterTableMake()

  Public Enum MLLogMgtSQLQueryFilterTableEnumConst
    SQL
    Filter
  End Enum

  Private Shared Function MLLogMgtSQLQueryFilterTableMake() As DataTable
    Dim dtbl As New DataTable("MLLogMgtSQLQueryFilterTable")
    Dim ColID As New DataColumn("ID", GetType(Integer))

    Dim ColModule_Name As New DataColumn("Module_Name", GetType(String))
    Dim ColClass_Name As New DataColumn("Class_Name", GetType(String))
    Dim ColMethod_Name As New DataColumn("Method_Name", GetType(String))
    Dim ColSQLExecute As New DataColumn("SQLExecute", GetType(String))
    Dim ColAppInfo_Name As New DataColumn("AppInfo_Name", GetType(String))
    Dim ColAppInfo_Title As New DataColumn("AppInfo_Title", GetType(String))
    Dim ColAppInfo_Version As New DataColumn("AppInfo_Version", GetType(String))
    Dim ColAppInfo_ProductName As New DataColumn("AppInfo_ProductName", GetType(String))
    Dim ColAppInfo_Company As New DataColumn("AppInfo_Company", GetType(String))
    Dim ColAppInfo_Copyright As New DataColumn("AppInfo_Copyright", GetType(String))
    Dim ColAppInfo_Trademark As New DataColumn("AppInfo_Trademark", GetType(String))
    Dim ColAppInfo_Description As New DataColumn("AppInfo_Description", GetType(String))
    Dim ColAppInfo_DirectoryPath As New DataColumn("AppInfo_DirectoryPath", GetType(String))

    Dim ColMyFrmInfo_Name As New DataColumn("MyFrmInfo_Name", GetType(String))

    Dim ColMLClass_CallByObjectName_Module_Name As New DataColumn("MLClass_CallByObjectName_Module_Name", GetType(String))
    Dim ColMLClass_CallByObjectName_Class_Name As New DataColumn("MLClass_CallByObjectName_Class_Name", GetType(String))
    Dim ColMLClass_CallByObjectName_Method_Name As New DataColumn("MLClass_CallByObjectName_Method_Name", GetType(String))

    Dim ColQuery_Style As New DataColumn("Query_Style", GetType(String))
    Dim ColQuery_Name As New DataColumn("Query_Name", GetType(String))
    Dim ColQuery_Value As New DataColumn("Query_Value", GetType(String))
    Dim ColDate_Stamp As New DataColumn("Date_Stamp", GetType(String))

    With dtbl
      .Columns.Add(ColID)
      .Columns.Add(ColModule_Name)
      .Columns.Add(ColClass_Name)
      .Columns.Add(ColMethod_Name)
      .Columns.Add(ColSQLExecute)
      .Columns.Add(ColAppInfo_Name)
      .Columns.Add(ColAppInfo_Title)
      .Columns.Add(ColAppInfo_Version)
      .Columns.Add(ColAppInfo_ProductName)
      .Columns.Add(ColAppInfo_Company)
      .Columns.Add(ColAppInfo_Copyright)
      .Columns.Add(ColAppInfo_Trademark)
      .Columns.Add(ColAppInfo_Description)
      .Columns.Add(ColAppInfo_DirectoryPath)
      .Columns.Add(ColMyFrmInfo_Name)
      .Columns.Add(ColMLClass_CallByObjectName_Module_Name)
      .Columns.Add(ColMLClass_CallByObjectName_Class_Name)
      .Columns.Add(ColMLClass_CallByObjectName_Method_Name)
      .Columns.Add(ColQuery_Style)
      .Columns.Add(ColQuery_Name)
      .Columns.Add(ColQuery_Value)
      .Columns.Add(ColDate_Stamp)
    End With
    Return dtbl
  End Function

  ''' <summary>
  ''' Only MethodB and Query_Style are required. Each optional source of context, when it is
  ''' Nothing, writes empty strings into its columns, so the script builder below finds text in most
  ''' cells.
  ''' </summary>
  Public Shared Function MLSQLQueryLoggerTableAdd(MethodB As MethodBase, Query_Style As MLLogMgtSQLQueryFilterTableEnumConst,
                                          Optional Query_Name As String = "",
                                          Optional Query_Value As String = "",
                                          Optional MyAppInfo As Object = Nothing,
                                          Optional MLClass_CallByObjectName As MethodBase = Nothing,
                                          Optional MyFrmInfo As Object = Nothing,
                                          Optional SQLExecute As String = Nothing)


    Dim dRow As DataRow = MLLogMgtSQLQueryFilterTable.NewRow
    dRow("ID") = MLLogMgtSQLQueryFilterTable.Rows.Count + 1

    ' Unlike the other loggers, MethodB may be Nothing here; the location columns are then filled
    ' without reading it.
    If Not MethodB Is Nothing Then
      dRow("Module_Name") = MethodB.Module.ToString
      dRow("Method_Name") = MethodB.Name
      Dim ClassTyp As Type = MethodB.DeclaringType
      If Not ClassTyp Is Nothing Then
        dRow("Class_Name") = ClassTyp.FullName
      Else
        dRow("Class_Name") = String.Empty
      End If
    Else
      dRow("Module_Name") = Nothing
      dRow("Method_Name") = Nothing
      dRow("Class_Name") = String.Empty
    End If

    dRow("SQLExecute") = SQLExecute

    If Not MyAppInfo Is Nothing Then
      dRow("AppInfo_Name") = MyAppInfo.AssemblyName.ToString.Trim
      dRow("AppInfo_Title") = MyAppInfo.Title.ToString.Trim
      dRow("AppInfo_Version") = MyAppInfo.Version.ToString.Trim
      dRow("AppInfo_ProductName") = MyAppInfo.ProductName.ToString.Trim
      dRow("AppInfo_Company") = MyAppInfo.CompanyName.ToString.Trim
      dRow("AppInfo_Copyright") = MyAppInfo.Copyright.ToString.Trim
      dRow("AppInfo_Trademark") = MyAppInfo.Trademark.ToString.Trim
      dRow("AppInfo_Description") = MyAppInfo.Description.ToString.Trim
      dRow("AppInfo_DirectoryPath") = MyAppInfo.DirectoryPath.ToString.Trim
    Else

      dRow("AppInfo_Name") = String.Empty
      dRow("AppInfo_Title") = String.Empty
      dRow("AppInfo_Version") = String.Empty
      dRow("AppInfo_ProductName") = String.Empty
      dRow("AppInfo_Company") = String.Empty
      dRow("AppInfo_Copyright") = String.Empty
      dRow("AppInfo_Trademark") = String.Empty
      dRow("AppInfo_Description") = String.Empty
      dRow("AppInfo_DirectoryPath") = String.Empty

    End If

    ' Name is read late-bound, like the members above, so any object with a Name property can be
    ' passed.
    If Not MyFrmInfo Is Nothing Then
      dRow("MyFrmInfo_Name") = MyFrmInfo.Name
    Else
      dRow("MyFrmInfo_Name") = String.Empty
    End If

    If Not MLClass_CallByObjectName Is Nothing Then
      ' Module.Name is used here, while the caller columns above use Module.ToString.
      dRow("MLClass_CallByObjectName_Module_Name") = MLClass_CallByObjectName.Module.Name.ToString.Trim
      dRow("MLClass_CallByObjectName_Method_Name") = MLClass_CallByObjectName.Name.ToString.Trim
      Dim ClassTyp As Type = MLClass_CallByObjectName.DeclaringType
      If Not ClassTyp Is Nothing Then
        dRow("MLClass_CallByObjectName_Class_Name") = ClassTyp.FullName
      Else
        dRow("MLClass_CallByObjectName_Class_Name") = String.Empty
      End If
    Else

      ' The caller's module column is not assigned on this path, so it keeps the DBNull value of a
      ' new row.
      dRow("MLClass_CallByObjectName_Method_Name") = String.Empty
      dRow("MLClass_CallByObjectName_Class_Name") = String.Empty

    End If

    ' The enum's name is stored as text, for example "SQL" or "Filter". The two Select methods
    ' below match on exactly this text.
    dRow("Query_Style") = Query_Style.ToString
    dRow("Query_Name") = Query_Name
    dRow("Query_Value") = Query_Value
    ' The stamp is stored as a formatted string, not a DateTime. It holds an abbreviated day name,
    ' day/month abbreviation/two-digit year, 24-hour time and UTC offset, so sorting on it is
    ' textual, not chronological.
    dRow("Date_Stamp") = Now.ToString("ddd, dd/MMM/yy H:mm:ss zzz")
    MLLogMgtSQLQueryFilterTable.Rows.Add(dRow)
  End Function

  Public Shared Sub MLSQLQueryLoggerTableCls()
    MLLogMgtSQLQueryFilterTable.Rows.Clear()
  End Sub

  ''' <summary>
  ''' This is an instance method even though it reads only the shared table. It returns the rows
  ''' whose Query_Style text equals the SQL member's name.
  ''' </summary>
  Public Function MLLogMgtSQLQueryDataRow() As DataRow()
    Return MLLogMgtSQLQueryFilterTable.Select(" Query_Style='" & MLLogMgtSQLQueryFilterTableEnumConst.SQL.ToString & "' ")
  End Function

  ''' <summary>
  ''' Same as the method above, but it returns the rows logged with the Filter style.
  ''' </summary>
  Public Function MLLogMgtSQLFilterDataRow() As DataRow()
    Return MLLogMgtSQLQueryFilterTable.Select(" Query_Style='" & MLLogMgtSQLQueryFilterTableEnumConst.Filter.ToString & "' ")
  End Function

  ''' <summary>
  ''' Builds one text script from the logged rows. Every context field becomes a line starting with
  ''' "--", and the raw Query_Value follows each header. With no argument, all rows are included;
  ''' otherwise only rows logged for that form name are.
  ''' </summary>
  Public Shared Function GetCurrentSQLS(Optional MyFrmInfo_Name As String = Nothing) As String

    Dim objQry As DataTable
    If MyFrmInfo_Name Is Nothing Then
      objQry = MLLogMgtSQLQueryFilterTable
    Else
      Dim StrBuilder As New System.Text.StringBuilder
      With StrBuilder
        ' Doubling each single quote keeps a form name such as O'Brien from ending the quoted
        ' literal in the Select expression.
        .Append(String.Format("MyFrmInfo_Name = '{0}'", MyFrmInfo_Name.Replace("'", "''")))
      End With
      Dim FrmRows As DataRow() = MLLogMgtSQLQueryFilterTable.Select(StrBuilder.ToString)
      ' CopyToDataTable throws when given no rows. An empty Clone, which keeps the columns but no
      ' rows, is used instead, and the loop below then writes only the header.
      If FrmRows.Length > 0 Then
        objQry = FrmRows.CopyToDataTable
      Else
        objQry = MLLogMgtSQLQueryFilterTable.Clone
      End If
    End If

    Dim objSB As New StringBuilder
    With objSB
      .Append("--Auto Generated From MLLogMgtSQLQueryFilter.GetCurrentSQLS " & Now.ToString("ddd dd-MMM-yyyy HH:mm tt"))
      .Append(Environment.NewLine)
      .Append(Environment.NewLine)
      ' i numbers rows in output order, while ID is the logged number. Filtering rows with IDs 3
      ' and 7 prints "Row : 1 | ID : 3" and then "Row : 2 | ID : 7".
      Dim i As Integer = 1
      For Each dQryRow As DataRow In objQry.Rows
        .Append(Environment.NewLine)
        .Append(Environment.NewLine)
        .Append(String.Format("-- Row : {0} |  ID : {1}", i, dQryRow("ID")))
        .Append(Environment.NewLine)
        .Append(String.Format("--Module_Name : {0}", dQryRow("Module_Name")))
        .Append(Environment.NewLine)
        .Append(String.Format("--Class_Name : {0}", dQryRow("Class_Name")))
        .Append(Environment.NewLine)
        .Append(String.Format("--Method_Name : {0}, SQLExecute : {1}", dQryRow("Method_Name"), dQryRow("SQLExecute")))
        .Append(Environment.NewLine)
        .Append(String.Format("--MyFrmInfo_Name : {0}", dQryRow("MyFrmInfo_Name")))
        .Append(Environment.NewLine)
        .Append(String.Format("--CallByObjectName_Module_Name : {0}", dQryRow("MLClass_CallByObjectName_Module_Name")))
        .Append(Environment.NewLine)
        .Append(String.Format("--CallByObjectName_Class_Name : {0}", dQryRow("MLClass_CallByObjectName_Class_Name")))
        .Append(Environment.NewLine)
        .Append(String.Format("--CallByObjectName_Method_Name : {0}", dQryRow("MLClass_CallByObjectName_Method_Name")))
        .Append(Environment.NewLine)
        ' The query text is written without a comment prefix, so it is the only executable part of
        ' each block. A DBNull value writes nothing.
        .Append(dQryRow("Query_Value"))
        .Append(Environment.NewLine)
        .Append(Environment.NewLine)
        i += 1
      Next

    End With
    ' Trim removes the blank lines added after the last block, as well as any leading whitespace.
    Return objSB.ToString.Trim

  End Function

End Class
