' Builds iCalendar text for one event from the values held in this class's properties, and can
' write that text to a file. Callers set the properties first, then call Get_VEvent, which joins
' them into one string, returns it and also keeps it in Retun_vevent. SaveICS writes that kept
' string to the path in ICS_FileName, so the order is: set the properties, call Get_VEvent, then
' call SaveICS. Date properties are converted to UTC and formatted with DATEFORMAT, while string
' and number properties are written exactly as they are held.
Imports ZENVETRO.ERPApp
Imports System.Net.Mail
Imports EASendMail

''' <summary>
''' Each event value is a settable property with a default, so one instance describes one event.
''' </summary>
Public Class MLCalendarsICSFiles
    Inherits MLClassInherit
#Region "Constants"

    Public Enum MLCalendarsICSFilesConstEnum As Integer
        Version_1 = 0

    End Enum

    Public Sub New()

    End Sub
#End Region

#Region "ICS Constants"

    ''' <summary>
    ''' In .NET custom formats T and Z are not specifiers and are copied literally, so every date
    ''' comes out as 16 characters: 8 date digits, T, 6 time digits, then Z.
    ''' </summary>
    Property DATEFORMAT As String = "yyyyMMddTHHmmssZ"
    Property BEGIN_VCALENDAR As String = "BEGIN:VCALENDAR"
    Property PRODID As String = "//Microsoft//POLO2016//EN"
    Property VERSION As String = "2.0"
    Property METHOD As String = "PUBLISH"
    Property BEGIN_VEVENT As String = "BEGIN:VEVENT"
    Property CATEGORIES As String = "CATEGORIES"
    Property CLASS_TYPE As String = "PUBLIC"
    ''' <summary>
    ''' Date properties have no initializer, so unless a caller sets them they hold the default Date
    ''' value, and Get_VEvent still formats and writes it.
    ''' </summary>
    Property CREATED As Date
    Property DESCRIPTION As String = "DESCRIPTION"
    Property ORGANIZER As String = "ORGANIZER"
    Property X_CALSTART As Date
    Property X_CALEND As Date
    Property DTEND As Date
    Property DTSTAMP As Date
    Property DTSTART As Date
    Property LAST_MODIFIED As Date
    Property LOCATION As String = "LOCATION"
    Property PRIORITY As Integer = 5
    Property SEQUENCE As Integer = 0
    Property DURATION As String = "DURATION"
    Property TRIGGER As Date
    Property SUMMARY As String = "SUMMARY"
    Property REPEAT As Integer = 1
    Property STATUS As String = "NEEDS-ACTION"
    Property TRANSP As String = "TRANSPARENT"
    Property UID As String = "UID"
    Property X_RECURRENCE_ID As String = "[X_RECURRENCE_ID]"
    Property X_EPOCAGENDAENTRYTYPE As String = "[X_EPOCAGENDAENTRYTYPE]"
    Property X_FUNAMBOL_AALARMOPTIONS As String = "[X_FUNAMBOL_AALARMOPTIONS]"
    Property X_FUNAMBOL_ALLDAY As String = "[X_FUNAMBOL_ALLDAY]"
    Property X_MICROSOFT_CDO_ALLDAYEVENT As String = "[X_MICROSOFT_CDO_ALLDAYEVENT]"
    Property X_MICROSOFT_CDO_BUSYSTATUS As String = "FREE"
    Property X_MICROSOFT_CDO_IMPORTANCE As Integer = 1
    ''' <summary>
    ''' Properties set to Nothing, and X_WR_RELCALID, which has no initializer, make
    ''' StringBuilder.Append add nothing. Their lines therefore come out as the name and a colon
    ''' with an empty value.
    ''' </summary>
    Property X_MICROSOFT_CDO_INTENDEDSTATUS As String = Nothing
    Property X_WR_RELCALID As String
    Property X_WR_TIMEZONE As String = "[X_WR_TIMEZONE]"
    Property X_WR_CALNAME As String = "CALNAME"
    Property X_WR_CALDESC As String = Nothing
    Property X_PUBLISHED_TTL As String = Nothing
    Property X_ALT_DESC As String = Nothing
    Property END_VEVENT As String = "END:VEVENT"
    Property END_VCALENDAR As String = "END:VCALENDAR"
    Property CALSCALE As String = "CALSCALE"
    Property TZID As String = "TZID"
    Property TZOFFSETFROM As String = "TZOFFSETFROM"
    Property TZOFFSETTO As String = "TZOFFSETTO"
    Property TZNAME As String = "TZNAME"
    Property RRULE As String = "RRULE"
    Property ATTENDEE As String = "ATTENDEE"
    Property ACTION As String = "ACTION"
    Property X_LIC_LOCATION As String = "X_LIC_LOCATION"
    Property URL_VALUE_URI As String = "URL_VALUE_URI"
    Property URL As String = "URL"
    ''' <summary>
    ''' Holds the text from the most recent Get_VEvent call. SaveICS writes this field rather than
    ''' building new text, so property changes made after that call are not saved until Get_VEvent
    ''' runs again.
    ''' </summary>
    Property Retun_vevent As String
    ''' <summary>
    ''' Target path used by SaveICS; it has no default, so it must be set before SaveICS is called.
    ''' </summary>
    Property ICS_FileName As String
#End Region

#Region "ICS File"

    ''' <summary>
    ''' Writes the properties in a fixed order, one line each, and ends every line with
    ''' Environment.NewLine. With False, only the BEGIN:VEVENT to END:VEVENT block is produced; with
    ''' True, that block is wrapped in the calendar header lines and END:VCALENDAR.
    ''' </summary>
    Public Function Get_VEvent(ByVal IncludeCalendarHeaders As Boolean) As String
        Dim ICSFormat As New System.Text.StringBuilder

        With ICSFormat
            ' In a single-line If, every statement after Then belongs to the condition, including
            ' the one after the colon, so the newline is added only when its header text is.
            ' ToUniversalTime treats a Date of Unspecified kind as local time before converting.
            If IncludeCalendarHeaders = True Then .Append(BEGIN_VCALENDAR) : .Append(Environment.NewLine)
            If IncludeCalendarHeaders = True Then .Append("PRODID" + ":" + PRODID) : .Append(Environment.NewLine)
            If IncludeCalendarHeaders = True Then .Append("VERSION" + ":" + VERSION) : .Append(Environment.NewLine)
            If IncludeCalendarHeaders = True Then .Append("METHOD" + ":" + METHOD) : .Append(Environment.NewLine)
            If IncludeCalendarHeaders = True Then .Append("X-CALSTART" + ":" + X_CALSTART.ToUniversalTime.ToString(DATEFORMAT)) : .Append(Environment.NewLine)
            If IncludeCalendarHeaders = True Then .Append("X-CALEND" + ":" + X_CALEND.ToUniversalTime.ToString(DATEFORMAT)) : .Append(Environment.NewLine)
            If IncludeCalendarHeaders = True Then .Append("X-WR-RELCALID" + ":" + X_WR_RELCALID) : .Append(Environment.NewLine)
            If IncludeCalendarHeaders = True Then .Append("X-WR-CALNAME" + ":" + X_WR_CALNAME) : .Append(Environment.NewLine)
            .Append(BEGIN_VEVENT) : .Append(Environment.NewLine)

            .Append("CATEGORIES:")
            .Append(CATEGORIES) : .Append(Environment.NewLine)

            .Append("CLASS:")
            .Append(CLASS_TYPE) : .Append(Environment.NewLine)

            .Append("CREATED:")
            .Append(CREATED.ToUniversalTime.ToString(DATEFORMAT)) : .Append(Environment.NewLine)

            .Append("DESCRIPTION:")
            .Append(DESCRIPTION) : .Append(Environment.NewLine)

            ' This line ends in a semicolon, not a colon, so the ORGANIZER value is appended
            ' straight after it and must carry its own parameters and the colon before the
            ' address.
            .Append("ORGANIZER;")
            .Append(ORGANIZER) : .Append(Environment.NewLine)

            .Append("DTEND:")
            .Append(DTEND.ToUniversalTime.ToString(DATEFORMAT)) : .Append(Environment.NewLine)


            .Append("DTSTAMP:")
            .Append(DTSTAMP.ToUniversalTime.ToString(DATEFORMAT)) : .Append(Environment.NewLine)


            .Append("DTSTART:")
            .Append(DTSTART.ToUniversalTime.ToString(DATEFORMAT)) : .Append(Environment.NewLine)


            .Append("LAST-MODIFIED:")
            .Append(LAST_MODIFIED.ToUniversalTime.ToString(DATEFORMAT)) : .Append(Environment.NewLine)


            .Append("TRIGGER:")
            .Append(TRIGGER.ToUniversalTime.ToString(DATEFORMAT)) : .Append(Environment.NewLine)

            .Append("LOCATION:")
            .Append(LOCATION) : .Append(Environment.NewLine)

            .Append("PRIORITY:")
            ' Integer properties go through the Append(Integer) overload, so PRIORITY's default of
            ' 5 is written as PRIORITY:5.
            .Append(PRIORITY) : .Append(Environment.NewLine)

            .Append("SEQUENCE:")
            .Append(SEQUENCE) : .Append(Environment.NewLine)


            .Append("REPEAT:")
            .Append(REPEAT) : .Append(Environment.NewLine)

            .Append("STATUS:")
            .Append(STATUS) : .Append(Environment.NewLine)

            .Append("SUMMARY:")
            .Append(SUMMARY) : .Append(Environment.NewLine)

            .Append("TRANSP:")
            .Append(TRANSP) : .Append(Environment.NewLine)

            .Append("UID:")
            .Append(UID) : .Append(Environment.NewLine)

            .Append("X-RECURRENCE-ID:")
            .Append(X_RECURRENCE_ID) : .Append(Environment.NewLine)

            .Append("X-EPOCAGENDAENTRYTYPE:")
            .Append(X_EPOCAGENDAENTRYTYPE) : .Append(Environment.NewLine)

            .Append("X-FUNAMBOL-AALARMOPTIONS:")
            .Append(X_FUNAMBOL_AALARMOPTIONS) : .Append(Environment.NewLine)

            .Append("X-FUNAMBOL-ALLDAY:")
            .Append(X_FUNAMBOL_ALLDAY) : .Append(Environment.NewLine)

            .Append("X-MICROSOFT-CDO-ALLDAYEVENT:")
            .Append(X_MICROSOFT_CDO_ALLDAYEVENT) : .Append(Environment.NewLine)

            .Append("X-MICROSOFT-CDO-BUSYSTATUS:")
            .Append(X_MICROSOFT_CDO_BUSYSTATUS) : .Append(Environment.NewLine)

            .Append("X-MICROSOFT-CDO-IMPORTANCE:")
            .Append(X_MICROSOFT_CDO_IMPORTANCE) : .Append(Environment.NewLine)

            .Append("X-MICROSOFT-CDO-INTENDEDSTATUS:")
            .Append(X_MICROSOFT_CDO_INTENDEDSTATUS) : .Append(Environment.NewLine)

            .Append("X-WR-CALNAME:")
            .Append(X_WR_CALNAME) : .Append(Environment.NewLine)

            .Append("X-WR-CALDESC:")
            .Append(X_WR_CALDESC) : .Append(Environment.NewLine)

            .Append("X-WR-RELCALID:")
            .Append(X_WR_RELCALID) : .Append(Environment.NewLine)

            .Append("X-WR-TIMEZONE:")
            .Append(X_WR_TIMEZONE) : .Append(Environment.NewLine)


            .Append("X-PUBLISHED-TTL:")
            .Append(X_PUBLISHED_TTL) : .Append(Environment.NewLine)

            .Append("X-ALT-DESC:")
            .Append(X_ALT_DESC) : .Append(Environment.NewLine)

            .Append("X-WR-TIMEZONE:")
            .Append(X_WR_TIMEZONE) : .Append(Environment.NewLine)

            .Append("CALSCALE:")
            .Append(CALSCALE) : .Append(Environment.NewLine)

            .Append("TZID:")
            .Append(TZID) : .Append(Environment.NewLine)

            ' The VALUE=URI parameter sits before the colon here, so URL_VALUE_URI should hold
            ' only the address text.
            .Append("URL;VALUE=URI:")
            .Append(URL_VALUE_URI) : .Append(Environment.NewLine)

            .Append("URL:")
            .Append(URL) : .Append(Environment.NewLine)

            .Append(END_VEVENT) : .Append(Environment.NewLine)
            ' The same single-line If rule applies here: END:VCALENDAR and its newline appear only
            ' when headers were requested. Without headers, the output ends with END:VEVENT and a
            ' newline.
            If IncludeCalendarHeaders = True Then .Append(END_VCALENDAR) : .Append(Environment.NewLine)
        End With

        Retun_vevent = ICSFormat.ToString()

        Return Retun_vevent
    End Function

    Public Function ConvertICSTODT(ByVal ICSFile As String)

    End Function

    Public Function ConvertDTTOICS(ByVal DT As DataTable)


    End Function

    ''' <summary>
    ''' Builds nothing itself: it relies on Get_VEvent having filled Retun_vevent beforehand.
    ''' </summary>
    Public Function SaveICS()

        ' File.WriteAllText creates the file or replaces its entire contents, and by default
        ' writes UTF-8 without a byte order mark.
        System.IO.File.WriteAllText(ICS_FileName, Retun_vevent)

    End Function

#End Region

End Class
