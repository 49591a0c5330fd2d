' Holds one session's application-wide settings: session identity and context, product names,
' culture and mode flags, server-task status, connection strings and six component objects. Each
' connection string except CSDSBB pairs a raw string with a SqlConnectionStringBuilder. The string
' setter copies its value into that builder, so both stay in step when the string is set.
' Assigning a builder property directly replaces the builder without changing its string. Every
' component object is created along with the instance, so its property is non-null until a caller
' assigns Nothing.
Imports System.Data.SqlClient
Imports System.Drawing
Imports Newtonsoft.Json


Public Class clsSOLLEZA
    Inherits MLClassInherit

    Public Enum SOLLEZAUsersConstEnum
        Administrator = 0
        [Operator] = 1
    End Enum

    Public Enum SOLLEZAMSSQLColsConstEnum
        All = 0
        MyRecords = 1
        Popups = 2
        TC = 3
    End Enum

    ''' <summary>
    ''' Numbering starts at 1, so a zero cast to this enum matches no named member; the default,
    ''' Desktop, is 1.
    ''' </summary>
    Public Enum SOLLEZAContextConstEnum
        Desktop = 1
        Web = 2
        Mobile = 3
    End Enum

    Public Enum SOLLEZAEditModeConstEnum
        Insert = 0
        Update = 1
    End Enum

    Public Property SessionID As String = String.Empty
    Public Property Context As SOLLEZAContextConstEnum = SOLLEZAContextConstEnum.Desktop
    Public Property Edition As String = String.Empty
    Public Property Name As String = "SOLLEZA"
    Public Property Rottweiler As String = "ROTTWEILER"
    Public Property RottweilerFramework As String = "SOLLEZA ROTTWEILER FRAMEWORK"
    Public Property WinSync As String = "WinSync"
    Public Property WebSync As String = "WebSync"
    Public Property mSync As String = "mSync"

    Public Property CloudSync As String = "CloudSync"
    Public Property MDI As Boolean = False
    Public Property Selected_Culture As String = "en-US"

    ''' <summary>
    ''' This is not derived from Selected_Culture: the default "enUS" is "en-US" without its hyphen,
    ''' and a caller changing one must change the other to keep them matching.
    ''' </summary>
    Public Property Selected_Culture_WithoutSign As String = "enUS"

    Public Property DesignMode As Boolean = False
    Public Property DebugMode As Boolean = False

    Public Property LocAddressProfilePic As Image = Nothing

#Region "Server Task Service Pending Jobs"

    Public Property ServerName As String = String.Empty
    Public Property ServerTasksPending As Boolean = False
    Public Property ServerTasksInfo As String = String.Empty
    Public Property ConnectedToQuery As String = String.Empty
    Public Property UserID As String = String.Empty

#End Region


#Region "CSDSBB Connection String"

    ''' <summary>
    ''' Unlike the other connections, this has only a builder and no paired string property, so
    ''' callers read and set its keys on the builder directly.
    ''' </summary>
    Public Property CSDSBB As SqlConnectionStringBuilder = New SqlConnectionStringBuilder

#End Region


#Region "csMLDNDat Connection String"

    Private _csMLDNDat As String

    ''' <summary>
    ''' Replacing this builder through its own setter leaves csMLDNDat and its backing field
    ''' unchanged, so the two can then disagree.
    ''' </summary>
    Public Property csMLDNDatB As SqlConnectionStringBuilder = New SqlConnectionStringBuilder

    ''' <summary>
    ''' The getter returns the stored text as given, not the builder's normalised ConnectionString,
    ''' which may differ in key order or spelling.
    ''' </summary>
    Public Property csMLDNDat As String
        Get
            Return _csMLDNDat
        End Get
        Set(ByVal value As String)
            _csMLDNDat = value
            ' The field is assigned before this line, so if the builder rejects malformed text
            ' with an ArgumentException, the getter still returns the rejected value while the
            ' builder keeps its previous keys.
            csMLDNDatB.ConnectionString = value
        End Set
    End Property

#End Region


#Region "Master Connection String"

    Private _CS As String

    Public Property CSB As SqlConnectionStringBuilder = New SqlConnectionStringBuilder

    Public Property CS As String
        Get
            Return _CS
        End Get
        Set(ByVal value As String)
            _CS = value
            ' Same pairing as csMLDNDat: the field is set first, then the builder, so a rejected
            ' value leaves CS and CSB disagreeing.
            CSB.ConnectionString = value
        End Set
    End Property

#End Region


#Region "SOLLEZA Connection String"

    Private _CSM As String

    Public Property CSMB As SqlConnectionStringBuilder = New SqlConnectionStringBuilder

    Public Property CSM As String
        Get
            Return _CSM
        End Get
        Set(ByVal value As String)
            _CSM = value
            CSMB.ConnectionString = value
        End Set
    End Property

#End Region


#Region "WACS Connection String"

    Private _csWACS As String

    Public Property csbWACS As SqlConnectionStringBuilder = New SqlConnectionStringBuilder

    Public Property csWACS As String
        Get
            Return _csWACS
        End Get
        Set(ByVal value As String)
            _csWACS = value
            csbWACS.ConnectionString = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' These six instances are created along with the session object, so their getters return an
    ''' object before any setter runs.
    ''' </summary>
    Private _RASOnBoard As New clsRASOnBoard

    Private _RASSerial As New clsRASSerial

    Private _RASSas As New clsRASSas

    Private _WebAPIResponse As New clsWebAPIResponse

    Private _SQLServerData As New clsSQLServerData

    Private _Customisation As New clsCustomisation

    Public Property RASOnBoard As clsRASOnBoard
        Get
            Return _RASOnBoard
        End Get
        Set(ByVal value As clsRASOnBoard)
            _RASOnBoard = value
        End Set
    End Property

    Public Property RASSerial As clsRASSerial
        Get
            Return _RASSerial
        End Get
        Set(ByVal value As clsRASSerial)
            _RASSerial = value
        End Set
    End Property

    Public Property RASSas As clsRASSas
        Get
            Return _RASSas
        End Get
        Set(ByVal value As clsRASSas)
            _RASSas = value
        End Set
    End Property

    ''' <summary>
    ''' The property name differs from its backing field _WebAPIResponse, so code in this class that
    ''' reads the field bypasses any later change to this accessor.
    ''' </summary>
    Public Property APIResponse As clsWebAPIResponse
        Get
            Return _WebAPIResponse
        End Get
        Set(ByVal value As clsWebAPIResponse)
            _WebAPIResponse = value
        End Set
    End Property

    Public Property SQLServerData As clsSQLServerData
        Get
            Return _SQLServerData
        End Get
        Set(ByVal value As clsSQLServerData)
            _SQLServerData = value
        End Set
    End Property

    Public Property Customisation As clsCustomisation
        Get
            Return _Customisation
        End Get
        Set(ByVal value As clsCustomisation)
            _Customisation = value
        End Set
    End Property

End Class
