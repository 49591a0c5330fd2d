''' <summary>
''' Holds five descriptive strings for code elements as a custom attribute, applied as
''' &lt;MLCodeAttributes(...)&gt; and read back through reflection with GetCustomAttributes. Values
''' are set only by the constructor and exposed through Get methods, so an instance cannot change
''' after construction. A parameter left out keeps its placeholder default, such as "This is Ver".
''' </summary>
Public Class MLCodeAttributes
    Inherits System.Attribute
    Private Crew As String
    Private DateOfCoding As String
    Private Description As String
    Private Remark As String
    Private Ver As String

    Public Function GetCrew() As String
        Dim Output As String = Crew
        Return Output
    End Function

    ''' <summary>
    ''' Returns Nothing unless a date was passed, because this parameter alone defaults to Nothing.
    ''' </summary>
    Public Function GetDateOfCoding() As String
        Dim Output As String = DateOfCoding
        Return Output
    End Function

    Public Function GetDescription() As String
        Dim Output As String = Description
        Return Output
    End Function

    Public Function GetRemark() As String
        Dim Output As String = Remark
        Return Output
    End Function

    Public Function GetVer() As String
        Dim Output As String = Ver
        Return Output
    End Function

    ''' <summary>
    ''' All parameters are optional and positional, so &lt;MLCodeAttributes("Team A")&gt; sets only
    ''' Crew and leaves the others at their defaults.
    ''' </summary>
    Public Sub New(Optional Att_Crew As String = "Crew",
                   Optional Att_DateOfCoding As String = Nothing,
                   Optional Att_Description As String = "This is Description",
                   Optional Att_Remark As String = "This is Remark",
                   Optional Att_Ver As String = "This is Ver")

        Me.Crew = Att_Crew
        Me.DateOfCoding = Att_DateOfCoding
        Me.Description = Att_Description
        Me.Remark = Att_Remark
        Me.Ver = Att_Ver
    End Sub

End Class
