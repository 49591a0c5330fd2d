' Holds licence and serial details, feature flags, product naming strings and location defaults as
' public fields, and fills most of them from one DataRow. Both methods read and write through the
' instance stored at modSOLLEZA.SOLLEZA.RASSerial rather than the current object, so that shared
' instance must exist and have drSI1 assigned before either runs. SetSerialVariablesFromDatarow
' also writes ServerName and ConnectedToQuery on modSOLLEZA.SOLLEZA, taking the catalog name from
' CSB. Any missing column or unconvertible value raises an exception, which is rethrown to the
' caller.
Option Infer Off
Imports ZENVETRO.CALRATRO.modSOLLEZA.SOLLEZA
Imports ZENVETRO.CALRATRO.modSOLLEZA
Imports ZENVETRO.CALRATRO.MlXPO.MlBasic


Public Class clsRASSerial
    Inherits MLClassInherit
    Public dtSI1 As DataTable
    ''' <summary>
    ''' The row both methods read; it must contain every column they name, including ProductName,
    ''' SPN, PlanName and Edition.
    ''' </summary>
    Public drSI1 As DataRow
    Public dtSL1 As DataTable



#Region "Properties"
    Public AppTitle As String = String.Empty
    Public Greetings As String = String.Empty
    Public Licensedto As String = String.Empty

    Public PS As String = String.Empty '           '= ProductName.SPN
    Public PSP As String = String.Empty '         '= ProductName.SPN.Plan
    Public PSE As String = String.Empty '         '= ProductName.SPN.Edition
    Public PSEP As String = String.Empty '         '= ProductName.SPN.Edition.Plan
    Public PPSP As String = String.Empty
    Public FeatureLanguage As Boolean = False
    Public FeatureTouch As Boolean = False
    Public FeatureLogs As Boolean = False
    Public FeatureBarcoding As Boolean = False
    Public FeatureSpeech As Boolean = False
    Public FeatureStylishOffice As Boolean = False
    Public FeatureWeb As Boolean = False
    Public FeatureMobile As Boolean = False

    Public AG As String = String.Empty
    Public AppID As String = String.Empty
    Public Serial As String = String.Empty
    Public SerialKey As String = String.Empty
    Public Phone As String = String.Empty
    Public Email As String = String.Empty
    Public CloudID As String = String.Empty
    Public PIN As String = String.Empty
    Public IsEntity As Boolean = False
    Public EntityID As String = String.Empty
    Public IsDemo As Boolean = False

    ''' <summary>
    ''' These two fields and the location fields below start with placeholder text instead of empty
    ''' strings, so unset values still show something.
    ''' </summary>
    Public MxAU_WinReg As String = "-"
    Public MxAU_Path As String = "-"

    Public LocType As String = "(Default)"
    Public LocAddress As String = MLv.Default_Hyphen
    Public LocAddressUserName As String = MLv.Default_Hyphen
    Public LocAddressUserPhone As String = MLv.Default_Hyphen
    Public LocAddressSGJ As String = "SGJMYLOCATION"
    Public LocAddressGPS As String = "0,0"
    Public LocAddressADD As String = String.Empty

    Public Enum MxSerialClientConstEnum
        WINDOWS = 0
        MAC = 1
        ANDROID = 2
        iOS = 3
        Web = 4
    End Enum
    Public Enum MxFeatureTypeConstEnum
        Suggestions = 0
        Masters = 1
        Transactions = 2
        Reports = 3
        Res = 4
        Plugins = 5
    End Enum
    ''' <summary>
    ''' Values start at 1, and a second group starts at 90001, so the numbers cannot be used as
    ''' contiguous indexes.
    ''' </summary>
    Public Enum MxPlansConstEnum
        Lite = 1
        Enterprise = 2
        Ultimate = 3

        OBD = 90001
        BS6 = 90002
        BS7 = 90003
        OnePlan = 90004

    End Enum
#End Region
    ''' <summary>
    ''' Joins the shared row's Email and Serial with a hyphen, so "a@b" and "123" give "a@b-123".
    ''' </summary>
    Public Function SerialTest() As String
        Try
            Return modSOLLEZA.SOLLEZA.RASSerial.drSI1("Email") & "-" & modSOLLEZA.SOLLEZA.RASSerial.drSI1("Serial")

        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Assigns in order: text fields, flags, title and server text, then the dotted names. A
    ''' failure part way leaves the earlier fields already set on the shared instance.
    ''' </summary>
    Public Function SetSerialVariablesFromDatarow()
        Try
            modSOLLEZA.SOLLEZA.RASSerial.Serial = modSOLLEZA.SOLLEZA.RASSerial.drSI1("Serial").ToString()
            modSOLLEZA.SOLLEZA.RASSerial.Email = modSOLLEZA.SOLLEZA.RASSerial.drSI1("Email").ToString()
            modSOLLEZA.SOLLEZA.RASSerial.Phone = modSOLLEZA.SOLLEZA.RASSerial.drSI1("Phone").ToString()
            modSOLLEZA.SOLLEZA.RASSerial.CloudID = modSOLLEZA.SOLLEZA.RASSerial.drSI1("CloudID").ToString()
            modSOLLEZA.SOLLEZA.RASSerial.PIN = modSOLLEZA.SOLLEZA.RASSerial.drSI1("PIN").ToString()
            ' CBool on the column's string form accepts "True" or "False" and numeric text; an
            ' empty string fails the conversion.
            modSOLLEZA.SOLLEZA.RASSerial.IsEntity = CBool(modSOLLEZA.SOLLEZA.RASSerial.drSI1("IsEntity").ToString())
            modSOLLEZA.SOLLEZA.RASSerial.EntityID = modSOLLEZA.SOLLEZA.RASSerial.drSI1("EntityID").ToString()

            ' Convert.ToBoolean throws on a DBNull cell, so each Feature column needs a value in
            ' the row.
            modSOLLEZA.SOLLEZA.RASSerial.FeatureLanguage = Convert.ToBoolean(modSOLLEZA.SOLLEZA.RASSerial.drSI1("FeatureLanguage"))
            modSOLLEZA.SOLLEZA.RASSerial.FeatureTouch = Convert.ToBoolean(modSOLLEZA.SOLLEZA.RASSerial.drSI1("FeatureTouch"))
            modSOLLEZA.SOLLEZA.RASSerial.FeatureLogs = Convert.ToBoolean(modSOLLEZA.SOLLEZA.RASSerial.drSI1("FeatureLogs"))
            modSOLLEZA.SOLLEZA.RASSerial.FeatureBarcoding = Convert.ToBoolean(modSOLLEZA.SOLLEZA.RASSerial.drSI1("FeatureBarcoding"))
            modSOLLEZA.SOLLEZA.RASSerial.FeatureSpeech = Convert.ToBoolean(modSOLLEZA.SOLLEZA.RASSerial.drSI1("FeatureSpeech"))
            modSOLLEZA.SOLLEZA.RASSerial.FeatureWeb = Convert.ToBoolean(modSOLLEZA.SOLLEZA.RASSerial.drSI1("FeatureWeb"))
            modSOLLEZA.SOLLEZA.RASSerial.FeatureMobile = Convert.ToBoolean(modSOLLEZA.SOLLEZA.RASSerial.drSI1("FeatureMobile"))
            modSOLLEZA.SOLLEZA.RASSerial.FeatureStylishOffice = Convert.ToBoolean(modSOLLEZA.SOLLEZA.RASSerial.drSI1("FeatureStylishOffice"))

            modSOLLEZA.SOLLEZA.RASSerial.AppTitle = My.Application.Info.Title
            ' ServerName receives the InitialCatalog value from CSB, not a host name.
            modSOLLEZA.SOLLEZA.ServerName = modSOLLEZA.SOLLEZA.CSB.InitialCatalog
            Dim B0 As New Text.StringBuilder
            With B0
                ' AppendLine adds a line terminator, so ConnectedToQuery ends with a newline after
                ' the catalog name.
                .AppendLine("Server : " & modSOLLEZA.SOLLEZA.CSB.InitialCatalog.ToString)
            End With
            modSOLLEZA.SOLLEZA.ConnectedToQuery = B0.ToString

            ' PS must be built first, and PSE before PSEP, because each later name extends an
            ' earlier one. With ProductName "A", SPN "B", PlanName "P" and Edition "E", the
            ' results are PS "A.B", PSP "A.B.P", PSE "A.B.E" and PSEP "A.B.E.P".
            modSOLLEZA.SOLLEZA.RASSerial.PS = modSOLLEZA.SOLLEZA.RASSerial.drSI1("ProductName") & "." & modSOLLEZA.SOLLEZA.RASSerial.drSI1("SPN")
            modSOLLEZA.SOLLEZA.RASSerial.PSP = modSOLLEZA.SOLLEZA.RASSerial.PS & "." & modSOLLEZA.SOLLEZA.RASSerial.drSI1("PlanName")
            modSOLLEZA.SOLLEZA.RASSerial.PSE = modSOLLEZA.SOLLEZA.RASSerial.PS & "." & modSOLLEZA.SOLLEZA.RASSerial.drSI1("Edition")
            modSOLLEZA.SOLLEZA.RASSerial.PSEP = modSOLLEZA.SOLLEZA.RASSerial.PSE & "." & modSOLLEZA.SOLLEZA.RASSerial.drSI1("PlanName")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' These fields are not set by either method here and keep their defaults until other code
    ''' assigns them.
    ''' </summary>
    Public CSEncrypt As Boolean = False
    Public CSMirror As Boolean = False
    Public CS As String = String.Empty
    Public CSM As String = String.Empty
    Public CSDS As String = String.Empty


End Class
