' Turns a set of contact properties into vCard text and reads such text back into the same
' properties. SetCard builds the card as one string, with one tag line per property in a fixed
' order, and stores it in VCFFileDat. SaveVCFFile writes VCFFileDat to disk, so SetCard has to run
' first or the file gets whatever VCFFileDat held before. OpenVCFFile loads the raw file text into
' VCFFileDat, then matches each line against known tag prefixes and copies the value after the tag
' into its property. The tag strings in the two methods must stay in step, or values stop
' surviving a save and reload.
Imports System.IO
Imports System.Text

Public Class MLVcfCard
    Inherits MLClassInherit

    Public Enum MLVcfCardConstEnum
        Version_21 = 0 'BEGIN:VCARD; VERSION:2.1
        Version_30 = 0 'BEGIN:VCARD; VERSION:3.0
        Version_40 = 0
    End Enum
    ''' <summary>
    ''' KIND.ToString writes the member name, so the card line is lowercase, for example
    ''' "KIND:individual".
    ''' </summary>
    Public Enum MLVcfCardKindConstEnum
        individual
        group
        org
        location
    End Enum

    Public Enum MLVcfCardGenderConstEnum

        M
        F

    End Enum

    ''' <summary>
    ''' Holds the whole card text: SetCard stores its result here, SaveVCFFile writes it out, and
    ''' OpenVCFFile replaces it with the file's raw text.
    ''' </summary>
    Property VCFFileDat As String = String.Empty
    ''' <summary>
    ''' SetCard writes BEGIN and END as they stand, but OpenVCFFile compares lines against its own
    ''' literal "BEGIN:VCARD" and "END:VCARD", so changing these alters output only, not what the
    ''' reader accepts.
    ''' </summary>
    Property BEGIN As String = "BEGIN:VCARD"
    Property [END] As String = "END:VCARD"
    Property SOURCE As String = String.Empty
    ''' <summary>
    ''' Without an assignment this holds individual, the member with value 0, so every card carries
    ''' a KIND line.
    ''' </summary>
    Property KIND As MLVcfCardKindConstEnum
    '------------------------------------------
    Property XML As String = String.Empty
    Property FN As String = String.Empty
    Property N As String = String.Empty
    Property NICKNAME As String = String.Empty
    Property PHOTO As String = String.Empty
    Property BDAY As String = String.Empty
    Property ANNIVERSARY As String = String.Empty
    Property GENDER As String = String.Empty
    Property ADR_WORK As String = String.Empty
    Property ADR_HOME As String = String.Empty
    Property ADR_POSTAL As String = String.Empty
    Property TEL_VOICE As String = String.Empty
    Property TEL_FAX As String = String.Empty
    Property TEL_HOME As String = String.Empty
    Property TEL_ISDN As String = String.Empty
    Property TEL_PREF As String = String.Empty
    Property TEL_WORK_VOICE As String = String.Empty
    Property TEL_HOME_VOICE As String = String.Empty
    ''' <summary>
    ''' Holds the second TEL;WORK;VOICE line of a card; SetCard writes it right after TEL_WORK_VOICE
    ''' under the same tag, and OpenVCFFile sends the second such line here.
    ''' </summary>
    Property TEL_WORK_VOICE_2 As String = String.Empty
    ''' <summary>
    ''' Same pairing as TEL_WORK_VOICE_2, for the TEL;HOME;VOICE tag.
    ''' </summary>
    Property TEL_HOME_VOICE_2 As String = String.Empty
    Property TEL_CELL_VOICE As String = String.Empty
    Property TEL_CAR_VOICE As String = String.Empty
    Property TEL_PAGER_VOICE As String = String.Empty
    Property TEL_WORK_FAX As String = String.Empty
    Property TEL_HOME_FAX As String = String.Empty
    Property EMAIL_PREF_INTERNET As String = String.Empty
    Property EMAIL_TLX As String = String.Empty
    Property URL_WORK As String = String.Empty
    Property URL_HOME As String = String.Empty
    Property TITLE As String = String.Empty
    Property ROLE As String = String.Empty
    Property LOGO As String = String.Empty
    Property ORG As String = String.Empty
    Property DEPARTMENT As String = String.Empty
    Property MEMBER As String = String.Empty
    Property CATEGORIES As String = String.Empty
    Property NOTE As String = String.Empty
    Property PRODID As String = String.Empty
    Property REV As String = String.Empty
    Property SOUND As String = String.Empty
    Property UID As String = String.Empty
    Property CLIENTPIDMAP As String = String.Empty
    Property URL As String = String.Empty
    Property VERSION As String = String.Empty
    Property KEY As String = String.Empty
    Property FBURL As String = String.Empty
    Property FBURL_PREF As String = String.Empty
    Property FBURL_MEDIATYPE As String = String.Empty
    Property CALADRURI As String = String.Empty
    Property CALURI As String = String.Empty
    Property CALURI_PREF As String = String.Empty
    Property CALURI_MEDIATYPE As String = String.Empty
    Property X_MS_TEL_VOICE_ASSISTANT As String = String.Empty   ' X-MS-TEL;VOICE;ASSISTANT
    Property X_MS_TEL_VOICE_COMPANY As String = String.Empty   ' X-MS-TEL;VOICE;COMPANY
    Property X_MS_TEL_VOICE_CALLBACK As String = String.Empty   ' X-MS-TEL;VOICE;CALLBACK
    Property X_MS_TEL_VOICE_RADIO As String = String.Empty   ' X-MS-TEL;VOICE;RADIO
    Property X_MS_TEL_TTYTDD As String = String.Empty   ' X-MS-TEL;TTYTDD
    Property X_MS_IMADDRESS As String = String.Empty   ' X-MS-IMADDRESS
    Property X_MS_MANAGER As String = String.Empty   ' X-MS-MANAGER
    Property X_MS_ASSISTANT As String = String.Empty   ' X-MS-ASSISTANT
    Property X_MS_SPOUSE As String = String.Empty   ' X-MS-SPOUSE
    Property X_MS_ANNIVERSARY As String = String.Empty   ' X-MS-ANNIVERSARY
    Property TEL_CELL As String = String.Empty
    Property TEL_TYPE_WORK_VOICE As String = String.Empty       ' TEL;TYPE=WORK,VOICE
    Property TEL_TYPE_HOME_VOICE As String = String.Empty       ' TEL;TYPE=HOME,VOICE
    Property ADR_TYPE_WORK As String = String.Empty         ' ADR;TYPE=WORK
    Property ADR_TYPE_HOME As String = String.Empty         ' ADR;TYPE=HOME
    Property EMAIL_TYPE_PREF_INTERNET As String = String.Empty ' EMAIL;TYPE=PREF,INTERNET
    Property PHOTO_VALUE_URL_TYPE_GIF As String = String.Empty ' PHOTO;VALUE=URL;TYPE=GIF
    Property PHOTO_MEDIATYPE_IMAGE_GIF As String = String.Empty ' PHOTO;MEDIATYPE=image/gif
    Property EMAIL As String = String.Empty ' EMAIL
    Property TEL_TYPE_work_voice_VALUE_uri_tel As String = String.Empty ' TEL;TYPE=work,voice;VALUE=uri:tel
    Property TEL_TYPE_home_voice_VALUE_uri_tel As String = String.Empty ' TEL;TYPE=home,voice;VALUE=uri:tel
    Property EMAIL_INTERNET As String = String.Empty
    Property EMAIL_INTERNET_PREF_CHARSET_utf8 As String = String.Empty '  EMAIL;INTERNET;PREF;CHARSET=utf-8


    ''' <summary>
    ''' Appends one "TAG:value" line per property in a fixed order, even when the value is empty
    ''' (giving lines like "TITLE:"), and returns the text after also storing it in VCFFileDat. Each
    ''' property is read through ToString, so a property set to Nothing throws
    ''' NullReferenceException here.
    ''' </summary>
    Function SetCard() As String
        Dim S As New StringBuilder
        Dim R As String

        With S
            .Append(BEGIN.ToString)  ' BEGIN:VCARD
            .Append(Environment.NewLine)
            .Append("VERSION:" + VERSION.ToString) ' VERSION:3.0
            .Append(Environment.NewLine)
            .Append("SOURCE:" + SOURCE.ToString)
            .Append(Environment.NewLine)
            ' Writes the enum member's name, not its number.
            .Append("KIND:" + KIND.ToString)
            .Append(Environment.NewLine)
            .Append("FN:" + FN.ToString)
            .Append(Environment.NewLine)
            .Append("N:" + N.ToString)
            .Append(Environment.NewLine)
            .Append("NICKNAME:" + NICKNAME.ToString)
            .Append(Environment.NewLine)
            .Append("BDAY:" + BDAY.ToString)  'BDAY:20100212
            .Append(Environment.NewLine)
            .Append("ANNIVERSARY:" + ANNIVERSARY.ToString)
            .Append(Environment.NewLine)
            ' Trim drops outer whitespace and every inner space becomes '+', a character of the
            ' base64 alphabet; "ab cd " gives "ab+cd". The value goes on one physical line, so
            ' OpenVCFFile can read it back whole.
            .Append("PHOTO;TYPE=JPEG;ENCODING=BASE64:" + PHOTO.ToString.Trim.Replace(" ", "+"))
            .Append(Environment.NewLine)
            ' An empty line follows each base64 value; on reading it matches no tag and is
            ' skipped.
            .Append(Environment.NewLine)
            .Append("ADR;WORK:" + ADR_WORK.ToString)
            .Append(Environment.NewLine)
            .Append("ADR;HOME:" + ADR_HOME.ToString)
            .Append(Environment.NewLine)
            .Append("ADR;POSTAL:" + ADR_POSTAL.ToString)
            .Append(Environment.NewLine)
            .Append("TEL;VOICE:" + TEL_VOICE.ToString)
            .Append(Environment.NewLine)
            .Append("TEL;FAX:" + TEL_FAX.ToString)
            .Append(Environment.NewLine)
            .Append("TEL;HOME:" + TEL_HOME.ToString)
            .Append(Environment.NewLine)
            .Append("TEL;ISDN:" + TEL_ISDN.ToString)
            .Append(Environment.NewLine)
            .Append("TEL;PREF:" + TEL_PREF.ToString)
            .Append(Environment.NewLine)
            .Append("TEL;WORK;VOICE:" + TEL_WORK_VOICE.ToString)
            .Append(Environment.NewLine)
            ' Repeats the TEL;WORK;VOICE tag for the second number; the reader tells the two apart
            ' only by the order they appear in.
            .Append("TEL;WORK;VOICE:" + TEL_WORK_VOICE_2.ToString)
            .Append(Environment.NewLine)
            .Append("TEL;HOME;VOICE:" + TEL_HOME_VOICE.ToString)
            .Append(Environment.NewLine)
            .Append("TEL;HOME;VOICE:" + TEL_HOME_VOICE_2.ToString)
            .Append(Environment.NewLine)
            .Append("TEL;CELL;VOICE:" + TEL_CELL_VOICE.ToString)
            .Append(Environment.NewLine)
            .Append("TEL;CAR;VOICE:" + TEL_CAR_VOICE.ToString)
            .Append(Environment.NewLine)
            .Append("TEL;PAGER;VOICE:" + TEL_PAGER_VOICE.ToString)
            .Append(Environment.NewLine)
            .Append("TEL;WORK;FAX:" + TEL_WORK_FAX.ToString)
            .Append(Environment.NewLine)
            .Append("TEL;HOME;FAX:" + TEL_HOME_FAX.ToString)
            .Append(Environment.NewLine)
            .Append("TEL;CELL:" + TEL_CELL.ToString)
            .Append(Environment.NewLine)
            .Append("EMAIL;TLX:" + EMAIL_TLX.ToString)
            .Append(Environment.NewLine)
            .Append("EMAIL;PREF;INTERNET:" + EMAIL_PREF_INTERNET.ToString)
            .Append(Environment.NewLine)
            .Append("EMAIL;INTERNET:" + EMAIL_INTERNET.ToString)
            .Append(Environment.NewLine)
            .Append("EMAIL;TLX:" + EMAIL_TLX.ToString)
            .Append(Environment.NewLine)
            .Append("URL;WORK:" + URL_WORK.ToString)
            .Append(Environment.NewLine)
            .Append("URL;HOME:" + URL_HOME.ToString)
            .Append(Environment.NewLine)
            .Append("TITLE:" + TITLE.ToString)
            .Append(Environment.NewLine)
            .Append("ROLE:" + ROLE.ToString)
            .Append(Environment.NewLine)
            ' Same cleanup as PHOTO: trimmed, with spaces turned into '+'.
            .Append("LOGO;TYPE=JPEG;ENCODING=BASE64:" + LOGO.ToString.Trim.Replace(" ", "+"))
            .Append(Environment.NewLine)
            .Append(Environment.NewLine)
            .Append("ORG:" + ORG.ToString)

            ' DEPARTMENT is joined to ORG with ';' only when it is non-empty; ORG "Org1" plus
            ' DEPARTMENT "Dept1" gives "ORG:Org1;Dept1", which OpenVCFFile splits back into the
            ' two properties.
            If DEPARTMENT.ToString.Length <> 0 Then
                .Append(";")
                .Append(DEPARTMENT)
            End If
            .Append(Environment.NewLine)
            .Append("MEMBER:" + MEMBER.ToString)
            .Append(Environment.NewLine)
            .Append("CATEGORIES:" + CATEGORIES.ToString)
            .Append(Environment.NewLine)
            .Append("NOTE:" + NOTE.ToString)
            .Append(Environment.NewLine)
            .Append("PRODID:" + PRODID.ToString)
            .Append(Environment.NewLine)
            .Append("REV:" + REV.ToString)
            .Append(Environment.NewLine)
            ' The sound data is written inline after a data-URI style prefix, cleaned the same way
            ' as PHOTO and followed by an empty line.
            .Append("SOUND:data:audio/basic;base64:" + SOUND.ToString.Trim.Replace(" ", "+"))
            .Append(Environment.NewLine)
            .Append(Environment.NewLine)
            .Append("UID:" + UID.ToString)
            .Append(Environment.NewLine)
            .Append("CLIENTPIDMAP:" + CLIENTPIDMAP.ToString)
            .Append(Environment.NewLine)
            .Append("URL:" + URL.ToString)
            .Append(Environment.NewLine)
            .Append("VERSION:" + VERSION.ToString)
            .Append(Environment.NewLine)
            .Append("KEY:" + KEY.ToString)
            .Append(Environment.NewLine)
            .Append("FBURL:" + FBURL.ToString)
            .Append(Environment.NewLine)
            .Append("FBURL;PREF=1:" + FBURL_PREF.ToString)
            .Append(Environment.NewLine)
            .Append("FBURL;MEDIATYPE=text/calendar:" + FBURL_MEDIATYPE.ToString)
            .Append(Environment.NewLine)
            .Append("CALADRURI:" + CALADRURI.ToString)
            .Append(Environment.NewLine)
            .Append("CALURI:" + CALURI.ToString)
            .Append(Environment.NewLine)
            .Append("CALURI;PREF=1:" + CALURI_PREF.ToString)
            .Append(Environment.NewLine)
            .Append("CALURI;MEDIATYPE=text/calendar:" + CALURI_MEDIATYPE.ToString)
            .Append(Environment.NewLine)
            .Append("X-MS-TEL;VOICE;ASSISTANT:" + X_MS_TEL_VOICE_ASSISTANT.ToString)
            .Append(Environment.NewLine)
            .Append("X-MS-TEL;VOICE;COMPANY:" + X_MS_TEL_VOICE_COMPANY.ToString)
            .Append(Environment.NewLine)
            .Append("X-MS-TEL;VOICE;CALLBACK:" + X_MS_TEL_VOICE_CALLBACK.ToString)
            .Append(Environment.NewLine)
            .Append("X-MS-TEL;VOICE;RADIO:" + X_MS_TEL_VOICE_RADIO.ToString)
            .Append(Environment.NewLine)
            .Append("X-MS-TEL;TTYTDD:" + X_MS_TEL_TTYTDD.ToString)
            .Append(Environment.NewLine)
            .Append("X-MS-IMADDRESS:" + X_MS_IMADDRESS.ToString)
            .Append(Environment.NewLine)
            .Append("X-MS-MANAGER:" + X_MS_MANAGER.ToString)
            .Append(Environment.NewLine)
            .Append("X-MS-ASSISTANT:" + X_MS_ASSISTANT.ToString)
            .Append(Environment.NewLine)
            .Append("X-MS-SPOUSE:" + X_MS_SPOUSE.ToString)
            .Append(Environment.NewLine)
            .Append("X-MS-ANNIVERSARY:" + X_MS_ANNIVERSARY.ToString)
            .Append(Environment.NewLine)
            ' This tag uses an underscore, so it differs from the "TEL;CELL;VOICE:" line above
            ' even though both carry TEL_CELL_VOICE.
            .Append("TEL;CELL_VOICE:" + TEL_CELL_VOICE.ToString)
            .Append(Environment.NewLine)
            .Append("TEL;TYPE=WORK,VOICE:" + TEL_TYPE_WORK_VOICE.ToString)
            .Append(Environment.NewLine)
            .Append("TEL;TYPE=HOME,VOICE:" + TEL_TYPE_HOME_VOICE.ToString)
            .Append(Environment.NewLine)
            .Append("ADR;TYPE=WORK:" + ADR_TYPE_WORK.ToString)
            .Append(Environment.NewLine)
            .Append("ADR;TYPE=HOME:" + ADR_TYPE_HOME.ToString)
            .Append(Environment.NewLine)
            .Append("EMAIL;TYPE=PREF,INTERNET:" + EMAIL_TYPE_PREF_INTERNET.ToString)
            .Append(Environment.NewLine)
            .Append("PHOTO;VALUE=URL;TYPE=GIF:" + PHOTO_VALUE_URL_TYPE_GIF.ToString)
            .Append(Environment.NewLine)
            .Append("EMAIL:" + EMAIL.ToString)
            .Append(Environment.NewLine)
            .Append("PHOTO;MEDIATYPE=image/gif:" + PHOTO_MEDIATYPE_IMAGE_GIF.ToString)
            .Append(Environment.NewLine)
            .Append("TEL;TYPE=home,voice;VALUE=uri:tel:" + TEL_TYPE_home_voice_VALUE_uri_tel.ToString)
            .Append(Environment.NewLine)
            .Append("TEL;TYPE=work,voice;VALUE=uri:tel:" + TEL_TYPE_work_voice_VALUE_uri_tel.ToString)
            .Append(Environment.NewLine)
            ' No line break follows END, so the text ends right after "END:VCARD".
            .Append([END].ToString)
        End With
        ' R and VCFFileDat get the same text; the caller's copy and the stored copy match.
        R = S.ToString
        VCFFileDat = S.ToString
        Return R
    End Function

    ''' <summary>
    ''' Writes VCFFileDat to the given path and returns Nothing, since no value is assigned to the
    ''' function result.
    ''' </summary>
    Function SaveVCFFile(VCFFileName As String)

        ' A Nothing path skips the write silently; an empty or invalid path reaches StreamWriter
        ' and throws there.
        If VCFFileName IsNot Nothing Then


            ' StreamWriter with only a path creates the file or overwrites an existing one, and
            ' encodes as UTF-8 without a byte order mark.
            Dim VCFFile As New StreamWriter(VCFFileName)

            With VCFFile
                ' If SetCard has not run and no file was opened, VCFFileDat is still empty and the
                ' file is written empty.
                .Write(VCFFileDat.ToString)
                .Close()
            End With
        End If
    End Function

    ''' <summary>
    ''' Fills the properties from a card file and keeps the full file text in VCFFileDat; like
    ''' SaveVCFFile it returns Nothing. Properties whose tags do not appear in the file, or that
    ''' have no branch below (such as KIND, SOUND or the PREF and MEDIATYPE variants), keep whatever
    ''' value they held before the call, so reusing one instance for several files can mix values
    ''' from different cards.
    ''' </summary>
    Function OpenVCFFile(VCFFileName As String)

        ' A Nothing path does nothing; a missing file throws from ReadAllText before the reader
        ' opens.
        If VCFFileName IsNot Nothing Then

            ' The file is read twice: once whole into VCFFileDat, then line by line below to fill
            ' the properties.
            VCFFileDat = File.ReadAllText(VCFFileName)

            Dim VCFFile As New StreamReader(VCFFileName)
            Dim S As String = String.Empty
            ' T is prefixed to every value but is never assigned in this method, so each property
            ' gets just the text after its tag.
            Dim T As String = String.Empty
            Dim X() As String
            ' These flags are local, so each call starts over: the first TEL;WORK;VOICE or
            ' TEL;HOME;VOICE line of a file always goes to the plain property.
            Dim WorkVoiceRead, HomeVoiceRead As Boolean

            ' Reads one physical line at a time. A value folded over several lines keeps only its
            ' first line, because the continuation lines match no tag and are skipped. Lines with
            ' no matching tag are ignored. A tag that appears twice keeps the later value, but the
            ' second TEL;WORK;VOICE or TEL;HOME;VOICE line reads into the _2 property.
            Do
                S = VCFFile.ReadLine
                ' ReadLine returns Nothing at end of file, which ends the loop for a card with no
                ' END line.
                If S Is Nothing Then
                    Exit Do
                Else
                    ' Matching is exact and case-sensitive. Every test includes the tag's closing
                    ' colon, so a short tag cannot catch a longer one; "TEL;HOME:" does not match
                    ' "TEL;HOME;VOICE:555", and the branch order does not change which branch
                    ' wins. The BEGIN line is accepted and ignored.
                    If S = "BEGIN:VCARD" Then
                    ElseIf S.StartsWith("VERSION:") Then
                        ' Remove(0, n) drops the tag, where n is its length including the colon;
                        ' "VERSION:3.0" minus 8 characters gives "3.0". SetCard writes VERSION
                        ' twice, and the later line's value is the one kept.
                        Me.VERSION = T + S.Remove(0, 8)
                    ElseIf S.StartsWith("SOURCE:") Then
                        Me.SOURCE = T + S.Remove(0, 7)
                    ElseIf S.StartsWith("N:") Then
                        ' "NICKNAME:" does not start with "N:", so it is not caught here.
                        Me.N = T + S.Remove(0, 2)
                    ElseIf S.StartsWith("FN:") Then
                        Me.FN = T + S.Remove(0, 3)
                    ElseIf S.StartsWith("NICKNAME:") Then
                        Me.NICKNAME = T + S.Remove(0, 9)
                    ElseIf S.StartsWith("ORG:") Then

                        ' The ORG value is split on ';'; "Org1;Dept1" gives ORG "Org1" and
                        ' DEPARTMENT "Dept1". Parts after the second are dropped, and with no ';'
                        ' DEPARTMENT keeps its previous value.
                        X = (T + S.Remove(0, 4)).Split(";")
                        If X.Length > 1 Then
                            Me.ORG = X(0)
                            Me.DEPARTMENT = X(1)
                        Else
                            Me.ORG = X(0)
                        End If
                    ElseIf S.StartsWith("TITLE:") Then
                        Me.TITLE = T + S.Remove(0, 6)
                    ElseIf S.StartsWith("NOTE:") Then
                        Me.NOTE = T + S.Remove(0, 5)
                    ElseIf S.StartsWith("BDAY:") Then
                        Me.BDAY = T + S.Remove(0, 5)
                    ElseIf S.StartsWith("ANNIVERSARY:") Then
                        Me.ANNIVERSARY = T + S.Remove(0, 12)


                    ElseIf S.StartsWith("TEL;WORK;VOICE:") Then
                        ' The first match fills TEL_WORK_VOICE and sets the flag; every later
                        ' match in the same file overwrites TEL_WORK_VOICE_2, so a third line
                        ' replaces the second. "TEL;WORK;VOICE:" is 15 characters, so
                        ' "TEL;WORK;VOICE:555" yields "555".
                        If WorkVoiceRead Then Me.TEL_WORK_VOICE_2 = T + S.Remove(0, 15) Else Me.TEL_WORK_VOICE = T + S.Remove(0, 15)
                        WorkVoiceRead = True
                    ElseIf S.StartsWith("TEL;HOME;VOICE:") Then
                        ' Same first-then-second routing as the work voice branch, for home voice
                        ' numbers.
                        If HomeVoiceRead Then Me.TEL_HOME_VOICE_2 = T + S.Remove(0, 15) Else Me.TEL_HOME_VOICE = T + S.Remove(0, 15)
                        HomeVoiceRead = True
                    ElseIf S.StartsWith("TEL;CELL;VOICE:") Then
                        ' Only the "TEL;CELL;VOICE:" form is read back here; the "TEL;CELL_VOICE:"
                        ' line SetCard also writes matches no branch and is skipped.
                        Me.TEL_CELL_VOICE = T + S.Remove(0, 15)
                    ElseIf S.StartsWith("TEL;CAR;VOICE:") Then
                        Me.TEL_CAR_VOICE = T + S.Remove(0, 14)
                    ElseIf S.StartsWith("TEL;VOICE:") Then
                        Me.TEL_VOICE = T + S.Remove(0, 10)
                    ElseIf S.StartsWith("TEL;PAGER;VOICE:") Then
                        Me.TEL_PAGER_VOICE = T + S.Remove(0, 16)


                    ElseIf S.StartsWith("TEL;WORK;FAX:") Then
                        Me.TEL_WORK_FAX = T + S.Remove(0, 13)
                    ElseIf S.StartsWith("TEL;HOME;FAX:") Then
                        Me.TEL_HOME_FAX = T + S.Remove(0, 13)
                    ElseIf S.StartsWith("TEL;FAX:") Then
                        ' "TEL;FAX:" cannot catch "TEL;WORK;FAX:" or "TEL;HOME;FAX:", because
                        ' those lines have WORK or HOME where this tag has FAX.
                        Me.TEL_FAX = T + S.Remove(0, 8)
                    ElseIf S.StartsWith("TEL;HOME:") Then
                        Me.TEL_HOME = T + S.Remove(0, 9)

                    ElseIf S.StartsWith("TEL;ISDN:") Then
                        Me.TEL_ISDN = T + S.Remove(0, 9)
                    ElseIf S.StartsWith("TEL;PREF:") Then
                        Me.TEL_PREF = T + S.Remove(0, 9)

                    ElseIf S.StartsWith("X-MS-TEL;VOICE;ASSISTANT:") Then
                        ' "X-MS-TEL;VOICE;ASSISTANT:" is 25 characters, so the remainder is just
                        ' the number.
                        Me.X_MS_TEL_VOICE_ASSISTANT = T + S.Remove(0, 25)
                    ElseIf S.StartsWith("X-MS-TEL;VOICE;COMPANY:") Then
                        Me.X_MS_TEL_VOICE_COMPANY = T + S.Remove(0, 23)
                    ElseIf S.StartsWith("X-MS-TEL;VOICE;CALLBACK:") Then
                        Me.X_MS_TEL_VOICE_CALLBACK = T + S.Remove(0, 24)
                    ElseIf S.StartsWith("X-MS-TEL;VOICE;RADIO:") Then
                        Me.X_MS_TEL_VOICE_RADIO = T + S.Remove(0, 21)
                    ElseIf S.StartsWith("X-MS-TEL;TTYTDD:") Then
                        Me.X_MS_TEL_TTYTDD = T + S.Remove(0, 16)
                    ElseIf S.StartsWith("X-MS-IMADDRESS:") Then
                        Me.X_MS_IMADDRESS = T + S.Remove(0, 15)
                    ElseIf S.StartsWith("X-MS-MANAGER:") Then
                        Me.X_MS_MANAGER = T + S.Remove(0, 13)
                    ElseIf S.StartsWith("X-MS-ASSISTANT:") Then
                        Me.X_MS_ASSISTANT = T + S.Remove(0, 15)
                    ElseIf S.StartsWith("X-MS-SPOUSE:") Then
                        Me.X_MS_SPOUSE = T + S.Remove(0, 12)
                    ElseIf S.StartsWith("X-MS-ANNIVERSARY:") Then
                        Me.X_MS_ANNIVERSARY = T + S.Remove(0, 17)


                    ElseIf S.StartsWith("ADR;WORK:") Then
                        Me.ADR_WORK = T + S.Remove(0, 9)
                    ElseIf S.StartsWith("ADR;HOME:") Then
                        Me.ADR_HOME = T + S.Remove(0, 9)
                    ElseIf S.StartsWith("ADR;POSTAL:") Then
                        Me.ADR_POSTAL = T + S.Remove(0, 11)
                    ElseIf S.StartsWith("URL;HOME:") Then
                        Me.URL_HOME = T + S.Remove(0, 9)
                    ElseIf S.StartsWith("URL;WORK:") Then
                        Me.URL_WORK = T + S.Remove(0, 9)
                    ElseIf S.StartsWith("ROLE:") Then
                        Me.ROLE = T + S.Remove(0, 5)
                    ElseIf S.StartsWith("EMAIL;PREF;INTERNET:") Then
                        ' "EMAIL;PREF;INTERNET:" is 20 characters long; a line such as
                        ' "EMAIL;PREF;INTERNET:a@b" leaves "a@b".
                        Me.EMAIL_PREF_INTERNET = T + S.Remove(0, 20)
                    ElseIf S.StartsWith("EMAIL;INTERNET:") Then
                        Me.EMAIL_INTERNET = T + S.Remove(0, 15)
                    ElseIf S.StartsWith("EMAIL;TLX:") Then
                        ' SetCard writes the EMAIL;TLX line twice with the same value, so reading
                        ' both gives the same result.
                        Me.EMAIL_TLX = T + S.Remove(0, 10)
                    ElseIf S.StartsWith("FBURL:") Then
                        Me.FBURL = T + S.Remove(0, 6)
                    ElseIf S.StartsWith("CALURI:") Then
                        Me.CALURI = T + S.Remove(0, 7)
                    ElseIf S.StartsWith("REV:") Then
                        Me.REV = T + S.Remove(0, 4)
                    ElseIf S.StartsWith("UID:") Then
                        Me.UID = T + S.Remove(0, 4)
                    ElseIf S.StartsWith("PRODID:") Then
                        Me.PRODID = T + S.Remove(0, 7)
                    ElseIf S.StartsWith("CATEGORIES:") Then
                        Me.CATEGORIES = T + S.Remove(0, 11)
                    ElseIf S.StartsWith("MEMBER:") Then
                        Me.MEMBER = T + S.Remove(0, 7)
                    ElseIf S.StartsWith("KEY:") Then
                        Me.KEY = T + S.Remove(0, 4)

                    ElseIf S.StartsWith("PHOTO;TYPE=JPEG;ENCODING=BASE64:") Then
                        ' The tag is 32 characters, so only the base64 text remains; it arrives
                        ' whole only when it sits on one physical line, as SetCard writes it.
                        Me.PHOTO = T + S.Remove(0, 32)
                    ElseIf S.StartsWith("LOGO;TYPE=JPEG;ENCODING=BASE64:") Then
                        ' The LOGO tag is one character shorter than the PHOTO tag, hence 31.
                        Me.LOGO = T + S.Remove(0, 31)

                    ElseIf S.StartsWith("TEL;CELL:") Then
                        ' Reads the plain "TEL;CELL:" form, distinct from the voice-typed cell
                        ' lines above.
                        Me.TEL_CELL = T + S.Remove(0, 9)

                    ElseIf S.StartsWith("TEL;TYPE=WORK,VOICE:") Then
                        Me.TEL_TYPE_WORK_VOICE = T + S.Remove(0, 20)
                    ElseIf S.StartsWith("TEL;TYPE=HOME,VOICE:") Then
                        Me.TEL_TYPE_HOME_VOICE = T + S.Remove(0, 20)

                    ElseIf S.StartsWith("ADR;TYPE=WORK:") Then
                        Me.ADR_TYPE_WORK = T + S.Remove(0, 14)
                    ElseIf S.StartsWith("ADR;TYPE=HOME:") Then
                        Me.ADR_TYPE_HOME = T + S.Remove(0, 14)
                    ElseIf S.StartsWith("EMAIL;TYPE=PREF,INTERNET:") Then
                        Me.EMAIL_TYPE_PREF_INTERNET = T + S.Remove(0, 25)

                    ElseIf S.StartsWith("PHOTO;VALUE=URL;TYPE=GIF:") Then
                        Me.PHOTO_VALUE_URL_TYPE_GIF = T + S.Remove(0, 25)
                    ElseIf S.StartsWith("EMAIL:") Then
                        ' "EMAIL:" is checked after the EMAIL; forms, but its colon keeps it from
                        ' matching them in any order.
                        Me.EMAIL = T + S.Remove(0, 6)
                    ElseIf S.StartsWith("PHOTO;MEDIATYPE=image/gif:") Then
                        Me.PHOTO_MEDIATYPE_IMAGE_GIF = T + S.Remove(0, 26)
                    ElseIf S.StartsWith("TEL;TYPE=home,voice;VALUE=uri:tel:") Then
                        Me.TEL_TYPE_home_voice_VALUE_uri_tel = T + S.Remove(0, 34)

                    ElseIf S.StartsWith("TEL;TYPE=work,voice;VALUE=uri:tel:") Then
                        Me.TEL_TYPE_work_voice_VALUE_uri_tel = T + S.Remove(0, 34)
                    ElseIf S = "END:VCARD" Then
                        Exit Do

                    End If
                End If
            Loop
            ' The reader is closed after both exits from the loop, at END or at end of file.
            VCFFile.Close()
        End If
    End Function

End Class
