Partial Public Class MLClock
    Inherits MLClassInherit

#Region "CurrentTimeDT"

    ''' <summary>
    ''' Each call builds a new table, so callers never share rows or see each other's edits. The
    ''' table ends with 100 rows whose IDs run from 1 to 100 in the order they are added below.
    ''' DateFormat applies only to UtcNowStr; the other time columns hold Date values and are
    ''' unaffected by it. Because each row repeats the same nine assignments, a change to how one
    ''' column is computed has to be made in all 100 blocks to keep the rows consistent.
    ''' </summary>
    Public Shared Function CurrentTimeDT(Optional DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As DataTable
        ' A DataSet tells its tables apart by this name. Adding two results of this method to one
        ' DataSet throws DuplicateNameException unless one of them is renamed first.
        Dim dtReturn As New DataTable("CurrentTimeDT")
        ' -- structure ---
        Dim colID As New DataColumn("ID", GetType(Long))
        ' The name given here is the key every row assignment below uses. A row that misspells it
        ' compiles fine but throws ArgumentException when it runs.
        Dim colDestTimeZones As New DataColumn("UtcDestTimeZones", GetType(String))
        ' UtcZoneName holds an identifier-style label with underscores, not the system id.
        ' DataTable.CaseSensitive is left at its default of False, so a Select filter such as
        ' UtcZoneName = 'hawaiian' still matches the row stored as Hawaiian. In LIKE patterns only
        ' * and % are wildcards, so an underscore in a pattern matches only an underscore.
        Dim colZoneName As New DataColumn("UtcZoneName", GetType(String))
        ' This column is typed String even though it receives the numeric offset constant. The
        ' table stores the number's text form, so any sort, Select filter or DataView on this
        ' column compares text, not numbers. Code that needs the offset as a number has to parse
        ' it back.
        Dim colUtcDifference As New DataColumn("UtcDifference", GetType(String))
        ' The Date columns store the value as computed. Only UtcNowStr reflects the caller's
        ' DateFormat.
        Dim colUtcNow As New DataColumn("UtcNow", GetType(Date))
        ' AllowDBNull is left at its default of True. A block that forgot its UtcDiff assignment
        ' would still pass Rows.Add and leave DBNull in that cell. A reader that applies CDate to
        ' the cell would then throw InvalidCastException, not get a time.
        Dim colUtcDiff As New DataColumn("UtcDiff", GetType(Date))
        ' Within one row, UtcDayLght minus UtcDiff comes out at one hour plus the ticks that pass
        ' between the two separate clock reads. With UtcDiff read at 08:15:00.0000000 and
        ' UtcDayLght read a few ticks later, the gap is 1 hour and those few ticks, not exactly 1
        ' hour.
        Dim colUtcDayLght As New DataColumn("UtcDayLght", GetType(Date))
        ' This is the only time column typed String, so sorting or filtering on it works on text.
        ' Under the default pattern the text begins with the abbreviated day name, so an ascending
        ' sort orders rows by that name, for example Fri before Mon, not by the time they show.
        Dim colUtcNowStr As New DataColumn("UtcNowStr", GetType(String))
        ' This column holds a Date despite its name. It is the only column whose value comes from
        ' the operating system's zone rules rather than from a fixed offset.
        Dim colTimeZoneID_CTBSTZI As New DataColumn("TimeZoneID_CTBSTZI", GetType(Date))
        ' ---
        dtReturn.Columns.Add(colID)
        ' The order of the Columns.Add calls sets each column's ordinal. Code that reads values by
        ' index, or binds columns by position, depends on this sequence: ID is first and
        ' TimeZoneID_CTBSTZI is last.
        dtReturn.Columns.Add(colDestTimeZones)
        ' A DataColumn object can belong to only one table. Adding one of these columns to a
        ' second table throws ArgumentException, so each call builds its own column objects above
        ' instead of sharing them.
        dtReturn.Columns.Add(colZoneName)
        ' Name lookups through the row indexer ignore case when no exact match exists, so
        ' drw("utcdifference") would still reach this column. A misspelling that differs in
        ' letters, not case, fails at run time as the existing note says.
        dtReturn.Columns.Add(colUtcDifference)
        ' UtcNow keeps each row's raw UTC reading. It is the base from which UtcDiff and
        ' UtcDayLght differ by the row's offset and by one more hour, apart from read timing.
        dtReturn.Columns.Add(colUtcNow)
        ' UtcDiff takes ordinal 5, since ID is 0, UtcDestTimeZones 1, UtcZoneName 2, UtcDifference
        ' 3 and UtcNow 4. A positional read such as row(5) therefore returns UtcDiff, and row(8)
        ' returns TimeZoneID_CTBSTZI.
        dtReturn.Columns.Add(colUtcDiff)
        ' Inserting a new column anywhere before this line moves UtcDayLght and every later column
        ' up by one ordinal. Positional readers such as row(6) would then read a different column,
        ' with no error.
        dtReturn.Columns.Add(colUtcDayLght)
        dtReturn.Columns.Add(colUtcNowStr)
        dtReturn.Columns.Add(colTimeZoneID_CTBSTZI)
        ' --- data
        Dim drw As DataRow = dtReturn.NewRow()
        ' IDs are plain literals, not an AutoIncrement column, and no primary key or unique
        ' constraint is set. A repeated ID is therefore accepted without error, and a new row's ID
        ' has to be chosen by hand. The Integer literal widens to the Long column without loss.
        drw("ID") = 1
        ' This text must equal the destinationTimeZoneId passed further down in the same row.
        ' Nothing checks that, so a mismatch produces a row whose label and converted time belong
        ' to different zones.
        drw("UtcDestTimeZones") = "Dateline Standard Time"
        ' This is the display name, and it can differ from the system id, as in Caracas for
        ' Venezuela Standard Time. In every row the offset constant is this display name followed
        ' by _UtcDifference, so a new row needs a constant named from its display name, not from
        ' its id.
        drw("UtcZoneName") = "Dateline"
        ' The offset goes into a String column here, so it is turned into text with culture
        ' formatting. A fractional value such as 5.5 can be stored as 5,5 under a culture whose
        ' decimal separator is a comma. The three AddHours calls below use the constant directly,
        ' so their results do not depend on that text.
        drw("UtcDifference") = Dateline_UtcDifference
        ' Every column reads the clock separately. UtcNow, UtcDiff, UtcDayLght and UtcNowStr
        ' within one row, and the same column across different rows, are therefore not from a
        ' single instant. Compare them with a tolerance of a few ticks rather than for exact
        ' equality.
        drw("UtcNow") = Date.UtcNow
        ' This is a fixed offset added to UTC, with no daylight-saving rule applied. AddHours
        ' takes a Double, so a fractional offset works and the date rolls over as needed. With
        ' UtcNow at 10:00, an offset of -10 gives 00:00 on the same day, and -10.5 gives 23:30 on
        ' the previous day. AddHours keeps the Kind of Date.UtcNow, so this value is still marked
        ' Utc even though it shows another zone's clock. Anything that later calls ToLocalTime on
        ' it will shift it a second time.
        drw("UtcDiff") = Date.UtcNow.AddHours(Dateline_UtcDifference)
        ' This is always the fixed offset plus one hour, whether or not the zone observes daylight
        ' saving at all. With UtcNow at 10:00 and an offset of -10 it gives 01:00; with an offset
        ' of 5.5 it gives 16:30. It is a precomputed alternative and is not chosen by the current
        ' date, so a reader has to decide for each zone whether UtcDiff or this column is in
        ' force.
        drw("UtcDayLght") = Date.UtcNow.AddHours(Dateline_UtcDifference + 1)
        ' Date.UtcNow is read again here, so this text can differ from UtcDiff by the ticks that
        ' pass between the two reads, and it can show the next second if a second boundary falls
        ' between them. Format takes names from the current culture. In the default pattern, ddd
        ' and MMM give abbreviated day and month names, hh is the 12-hour clock and tt is the
        ' AM/PM designator, so 14:05:09 prints as 02:05:09 PM under an English culture. The
        ' default pattern has no zone marker, so the text alone does not say which zone it belongs
        ' to.
        drw("UtcNowStr") = Format(Date.UtcNow.AddHours(Dateline_UtcDifference), DateFormat)
        ' The source id must be the local zone's own id because DateTime.Now carries Kind Local.
        ' The conversion throws ArgumentException when a Local value is paired with any other
        ' source id. The destination id is looked up in the operating system's zone list. An id
        ' that is not there throws TimeZoneNotFoundException, and a damaged entry throws
        ' InvalidTimeZoneException. Nothing in this method catches either, so one bad id in any
        ' row means the caller gets no table at all. Unlike UtcDiff and UtcDayLght, this value
        ' follows the destination zone's own adjustment rules rather than a fixed offset. It is
        ' therefore the column to compare against those two to see which offset applies at this
        ' moment.
        drw("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Dateline Standard Time")
        ' NewRow only creates a row with this table's schema. The row is not part of the table
        ' until Rows.Add is called, so a block that skipped this line would silently leave its
        ' zone out. Rows keep the order in which they are added here.
        dtReturn.Rows.Add(drw)
        ' ---------------------------
        Dim drw1 As DataRow = dtReturn.NewRow()
        ' IDs rise by one in the order the blocks are written, so Rows(1), the second row by
        ' zero-based index, has ID 2. Inserting a block in the middle without renumbering the
        ' later ones breaks that match between position and ID.
        drw1("ID") = 2
        ' The minus sign here is literal text in the id. The lookup uses exactly this string, so
        ' writing it with a space or with a different dash character produces
        ' TimeZoneNotFoundException when the conversion below runs.
        drw1("UtcDestTimeZones") = "UTC-11"
        ' An identifier cannot contain a minus sign, so this display name, and the constant built
        ' from it, spell the zone out in words. The sign of the offset appears only in the
        ' constant's value.
        drw1("UtcZoneName") = "Coordinated_Universal_Time_11"
        drw1("UtcDifference") = Coordinated_Universal_Time_11_UtcDifference
        drw1("UtcNow") = Date.UtcNow
        ' For a negative offset AddHours moves the clock back and can cross midnight. With UtcNow
        ' at 03:00 and an offset such as -11, the result is 16:00 on the previous day, so UtcNow
        ' and UtcDiff in one row can carry different dates.
        drw1("UtcDiff") = Date.UtcNow.AddHours(Coordinated_Universal_Time_11_UtcDifference)
        ' Adding 1 to a negative offset reduces its size. -11 + 1 is -10, so UtcDayLght is one
        ' hour later than UtcDiff, which puts it one hour nearer to UTC rather than further from
        ' it.
        drw1("UtcDayLght") = Date.UtcNow.AddHours(Coordinated_Universal_Time_11_UtcDifference + 1)
        drw1("UtcNowStr") = Format(Date.UtcNow.AddHours(Coordinated_Universal_Time_11_UtcDifference), DateFormat)
        ' DateTime.Now is read here, after this row's four UtcNow reads, so the converted value is
        ' taken slightly later than they are. It is computed from the local reading and the zone
        ' rules, not from any of the UtcNow values above.
        drw1("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="UTC-11")
        ' Adding the same DataRow object twice throws ArgumentException because it already belongs
        ' to the table. Each block therefore needs its own NewRow call, as every block in this
        ' method has.
        dtReturn.Rows.Add(drw1)
        ' ---------------------------
        Dim drw2 As DataRow = dtReturn.NewRow()
        drw2("ID") = 3
        ' The id here, minus its Standard Time suffix, gives the display name below. Many rows
        ' follow that pattern but several do not, so a row's UtcZoneName and its constant cannot
        ' be derived from the id by a rule.
        drw2("UtcDestTimeZones") = "Hawaiian Standard Time"
        drw2("UtcZoneName") = "Hawaiian"
        drw2("UtcDifference") = Hawaiian_UtcDifference
        drw2("UtcNow") = Date.UtcNow
        ' The constant is handed straight to AddHours, whose parameter is a Double. Whatever
        ' numeric type the constant has is widened to Double before the hours are added, so a
        ' whole or fractional value is applied as written.
        drw2("UtcDiff") = Date.UtcNow.AddHours(Hawaiian_UtcDifference)
        drw2("UtcDayLght") = Date.UtcNow.AddHours(Hawaiian_UtcDifference + 1)
        ' The default pattern's hh uses the 12-hour clock, so midnight prints as 12 and not 00. A
        ' UtcDiff value of 00:30:15 becomes 12:30:15 AM, and 12:30:15 becomes 12:30:15 PM; only tt
        ' tells the two apart.
        drw2("UtcNowStr") = Format(Date.UtcNow.AddHours(Hawaiian_UtcDifference), DateFormat)
        drw2("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Hawaiian Standard Time")
        dtReturn.Rows.Add(drw2)
        ' ---------------------------
        Dim drw3 As DataRow = dtReturn.NewRow()
        drw3("ID") = 4
        drw3("UtcDestTimeZones") = "Alaskan Standard Time"
        drw3("UtcZoneName") = "Alaskan"
        drw3("UtcDifference") = Alaskan_UtcDifference
        drw3("UtcNow") = Date.UtcNow
        drw3("UtcDiff") = Date.UtcNow.AddHours(Alaskan_UtcDifference)
        drw3("UtcDayLght") = Date.UtcNow.AddHours(Alaskan_UtcDifference + 1)
        drw3("UtcNowStr") = Format(Date.UtcNow.AddHours(Alaskan_UtcDifference), DateFormat)
        ' sourceTimeZoneId goes through the same lookup by id as the destination. If the local
        ' zone's id cannot be found in the operating system's list, the call fails with the same
        ' exception as a bad destination, even though the destination string is fine.
        drw3("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Alaskan Standard Time")
        dtReturn.Rows.Add(drw3)
        ' ---------------------------
        Dim drw13 As DataRow = dtReturn.NewRow()
        ' The variable is drw13 but the ID is 5. Variable numbers follow no order, so when editing
        ' a row, find it by its ID rather than by its variable name.
        drw13("ID") = 5
        ' The parenthesised qualifier, including the space before it, is part of the id. The
        ' display name Baja_California shares no words with the id.
        drw13("UtcDestTimeZones") = "Pacific Standard Time (Mexico)"
        ' Searching UtcDestTimeZones for Baja finds nothing, and a LIKE 'Pacific*' filter on
        ' UtcZoneName returns the Pacific and Pacific_SA rows but not this one. This row is found
        ' only by its own display name or by its full id.
        drw13("UtcZoneName") = "Baja_California"
        drw13("UtcDifference") = Baja_California_UtcDifference
        drw13("UtcNow") = Date.UtcNow
        drw13("UtcDiff") = Date.UtcNow.AddHours(Baja_California_UtcDifference)
        drw13("UtcDayLght") = Date.UtcNow.AddHours(Baja_California_UtcDifference + 1)
        drw13("UtcNowStr") = Format(Date.UtcNow.AddHours(Baja_California_UtcDifference), DateFormat)
        ' When the machine's local zone is this destination, the source and destination ids are
        ' the same. The conversion then gives back the local reading unchanged, and this column
        ' matches DateTime.Now apart from read timing.
        drw13("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Pacific Standard Time (Mexico)")
        dtReturn.Rows.Add(drw13)
        ' ---------------------------
        Dim drw55 As DataRow = dtReturn.NewRow()
        drw55("ID") = 6
        drw55("UtcDestTimeZones") = "Pacific Standard Time"
        ' An equality filter UtcZoneName = 'Pacific' returns only this row. LIKE '*Pacific*' also
        ' returns West_Pacific, Central_Pacific and Pacific_SA, so a filter meant for this row has
        ' to use equality.
        drw55("UtcZoneName") = "Pacific"
        drw55("UtcDifference") = Pacific_UtcDifference
        drw55("UtcNow") = Date.UtcNow
        drw55("UtcDiff") = Date.UtcNow.AddHours(Pacific_UtcDifference)
        drw55("UtcDayLght") = Date.UtcNow.AddHours(Pacific_UtcDifference + 1)
        ' In a date pattern each colon is the culture's time separator, not a literal colon. Under
        ' a culture that separates hours and minutes with a dot, the default pattern prints
        ' 02.05.09. A caller who needs a fixed colon must quote it, as in hh':'mm, in DateFormat.
        drw55("UtcNowStr") = Format(Date.UtcNow.AddHours(Pacific_UtcDifference), DateFormat)
        drw55("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Pacific Standard Time")
        dtReturn.Rows.Add(drw55)
        ' ---------------------------
        Dim drw18 As DataRow = dtReturn.NewRow()
        drw18("ID") = 7
        ' US Mountain Standard Time and Mountain Standard Time are different ids with their own
        ' rules. Their converted columns can show different times at the same instant.
        drw18("UtcDestTimeZones") = "US Mountain Standard Time"
        drw18("UtcZoneName") = "US_Mountain"
        ' US_Mountain, Mountain_Mexico and Mountain are three display names with three constants.
        ' LIKE '*Mountain*' returns all three rows, and only equality picks out one of them.
        drw18("UtcDifference") = US_Mountain_UtcDifference
        drw18("UtcNow") = Date.UtcNow
        drw18("UtcDiff") = Date.UtcNow.AddHours(US_Mountain_UtcDifference)
        drw18("UtcDayLght") = Date.UtcNow.AddHours(US_Mountain_UtcDifference + 1)
        drw18("UtcNowStr") = Format(Date.UtcNow.AddHours(US_Mountain_UtcDifference), DateFormat)
        ' When DateTime.Now falls in the local hour that repeats at the end of daylight saving,
        ' the conversion treats it as standard time. For that hour this column can be off by the
        ' local adjustment, while UtcDiff, built from Date.UtcNow, is not affected.
        drw18("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="US Mountain Standard Time")
        dtReturn.Rows.Add(drw18)
        ' ---------------------------
        Dim drw14 As DataRow = dtReturn.NewRow()
        drw14("ID") = 8
        ' Mountain Standard Time (Mexico) and Mountain Standard Time are separate ids, and both
        ' appear in this table. Dropping the qualifier would convert to the other zone without any
        ' error.
        drw14("UtcDestTimeZones") = "Mountain Standard Time (Mexico)"
        ' The display name puts the qualifier last, joined by an underscore, while the id has it
        ' in parentheses after Standard Time. The constant follows the display name, not the id.
        drw14("UtcZoneName") = "Mountain_Mexico"
        drw14("UtcDifference") = Mountain_Mexico_UtcDifference
        drw14("UtcNow") = Date.UtcNow
        drw14("UtcDiff") = Date.UtcNow.AddHours(Mountain_Mexico_UtcDifference)
        drw14("UtcDayLght") = Date.UtcNow.AddHours(Mountain_Mexico_UtcDifference + 1)
        ' ddd and MMM take their words from the current culture's abbreviated day and month names.
        ' The same instant therefore prints differently on machines set to different cultures, and
        ' parsing the text back needs the same culture and the same DateFormat.
        drw14("UtcNowStr") = Format(Date.UtcNow.AddHours(Mountain_Mexico_UtcDifference), DateFormat)
        drw14("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Mountain Standard Time (Mexico)")
        dtReturn.Rows.Add(drw14)
        ' ---------------------------
        Dim drw5 As DataRow = dtReturn.NewRow()
        drw5("ID") = 9
        drw5("UtcDestTimeZones") = "Mountain Standard Time"
        drw5("UtcZoneName") = "Mountain"
        drw5("UtcDifference") = Mountain_UtcDifference
        drw5("UtcNow") = Date.UtcNow
        drw5("UtcDiff") = Date.UtcNow.AddHours(Mountain_UtcDifference)
        drw5("UtcDayLght") = Date.UtcNow.AddHours(Mountain_UtcDifference + 1)
        drw5("UtcNowStr") = Format(Date.UtcNow.AddHours(Mountain_UtcDifference), DateFormat)
        ' Every row repeats this lookup by id. One call to this method therefore performs 100
        ' destination lookups and reads TimeZoneInfo.Local.Id 100 times, besides the 400 reads of
        ' Date.UtcNow.
        drw5("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Mountain Standard Time")
        ' Rows.Add checks the table's constraints before accepting a row. The table has none, so
        ' this row is accepted whatever its cells hold, including DBNull in any column left
        ' unassigned.
        dtReturn.Rows.Add(drw5)
        ' ---------------------------
        Dim drw33 As DataRow = dtReturn.NewRow()
        drw33("ID") = 10
        drw33("UtcDestTimeZones") = "Central America Standard Time"
        ' Central_America, Central, Central_Mexico, Central_Europe, Central_European, Central_Asia
        ' and Central_Pacific all start with Central. A LIKE 'Central*' filter on UtcZoneName
        ' returns those seven rows, so it cannot single out this one.
        drw33("UtcZoneName") = "Central_America"
        drw33("UtcDifference") = Central_America_UtcDifference
        drw33("UtcNow") = Date.UtcNow
        drw33("UtcDiff") = Date.UtcNow.AddHours(Central_America_UtcDifference)
        drw33("UtcDayLght") = Date.UtcNow.AddHours(Central_America_UtcDifference + 1)
        drw33("UtcNowStr") = Format(Date.UtcNow.AddHours(Central_America_UtcDifference), DateFormat)
        drw33("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Central America Standard Time")
        dtReturn.Rows.Add(drw33)
        ' ---------------------------
        Dim drw11 As DataRow = dtReturn.NewRow()
        drw11("ID") = 11
        drw11("UtcDestTimeZones") = "Central Standard Time"
        ' Central is the shortest of the Central names in the table. Only an equality test,
        ' UtcZoneName = 'Central', returns this row alone.
        drw11("UtcZoneName") = "Central"
        drw11("UtcDifference") = Central_UtcDifference
        drw11("UtcNow") = Date.UtcNow
        drw11("UtcDiff") = Date.UtcNow.AddHours(Central_UtcDifference)
        drw11("UtcDayLght") = Date.UtcNow.AddHours(Central_UtcDifference + 1)
        ' DateFormat goes to the Visual Basic Format function. Besides custom patterns it accepts
        ' named formats such as Long Date or Short Time, which take their layout from the current
        ' culture, so a caller can get culture-shaped text without writing a pattern.
        drw11("UtcNowStr") = Format(Date.UtcNow.AddHours(Central_UtcDifference), DateFormat)
        drw11("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Central Standard Time")
        dtReturn.Rows.Add(drw11)
        ' ---------------------------
        Dim drw6 As DataRow = dtReturn.NewRow()
        drw6("ID") = 12
        ' Central Standard Time (Mexico) and Central Standard Time are likewise two ids, both
        ' listed here. The qualifier has to stay exactly as written.
        drw6("UtcDestTimeZones") = "Central Standard Time (Mexico)"
        drw6("UtcZoneName") = "Central_Mexico"
        drw6("UtcDifference") = Central_Mexico_UtcDifference
        drw6("UtcNow") = Date.UtcNow
        drw6("UtcDiff") = Date.UtcNow.AddHours(Central_Mexico_UtcDifference)
        drw6("UtcDayLght") = Date.UtcNow.AddHours(Central_Mexico_UtcDifference + 1)
        drw6("UtcNowStr") = Format(Date.UtcNow.AddHours(Central_Mexico_UtcDifference), DateFormat)
        ' For most destinations the converted Date has Kind Unspecified, because it is a
        ' wall-clock reading in a zone that is neither UTC nor local. Its Kind therefore does not
        ' say which zone the value belongs to; only the row's id does.
        drw6("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Central Standard Time (Mexico)")
        dtReturn.Rows.Add(drw6)
        ' ---------------------------
        Dim drw10 As DataRow = dtReturn.NewRow()
        drw10("ID") = 13
        drw10("UtcDestTimeZones") = "Canada Central Standard Time"
        ' Canada_Central ends with Central. It is missed by LIKE 'Central*' and caught by LIKE
        ' '*Central', which also returns AUS_Central.
        drw10("UtcZoneName") = "Canada_Central"
        drw10("UtcDifference") = Canada_Central_UtcDifference
        drw10("UtcNow") = Date.UtcNow
        drw10("UtcDiff") = Date.UtcNow.AddHours(Canada_Central_UtcDifference)
        drw10("UtcDayLght") = Date.UtcNow.AddHours(Canada_Central_UtcDifference + 1)
        drw10("UtcNowStr") = Format(Date.UtcNow.AddHours(Canada_Central_UtcDifference), DateFormat)
        drw10("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Canada Central Standard Time")
        dtReturn.Rows.Add(drw10)
        ' ---------------------------
        Dim drw28 As DataRow = dtReturn.NewRow()
        drw28("ID") = 14
        drw28("UtcDestTimeZones") = "SA Pacific Standard Time"
        ' SA_Pacific begins with SA, while the display name of ID 22, Pacific_SA, ends with it.
        ' They are different rows with different ids and constants, even though the two names
        ' share both words.
        drw28("UtcZoneName") = "SA_Pacific"
        drw28("UtcDifference") = SA_Pacific_UtcDifference
        drw28("UtcNow") = Date.UtcNow
        drw28("UtcDiff") = Date.UtcNow.AddHours(SA_Pacific_UtcDifference)
        drw28("UtcDayLght") = Date.UtcNow.AddHours(SA_Pacific_UtcDifference + 1)
        drw28("UtcNowStr") = Format(Date.UtcNow.AddHours(SA_Pacific_UtcDifference), DateFormat)
        drw28("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="SA Pacific Standard Time")
        dtReturn.Rows.Add(drw28)
        ' ---------------------------
        Dim drw7 As DataRow = dtReturn.NewRow()
        drw7("ID") = 15
        drw7("UtcDestTimeZones") = "Eastern Standard Time"
        ' Eastern also appears inside US_Eastern and AUS_Eastern. An equality filter on Eastern
        ' returns only this row, while LIKE '*Eastern' returns all three.
        drw7("UtcZoneName") = "Eastern"
        drw7("UtcDifference") = Eastern_UtcDifference
        drw7("UtcNow") = Date.UtcNow
        drw7("UtcDiff") = Date.UtcNow.AddHours(Eastern_UtcDifference)
        drw7("UtcDayLght") = Date.UtcNow.AddHours(Eastern_UtcDifference + 1)
        ' In the default pattern, the comma between the year and the hour has no meaning in date
        ' patterns and is copied as is, with its surrounding spaces. The text therefore shows the
        ' year, a space, a comma and another space before the hour.
        drw7("UtcNowStr") = Format(Date.UtcNow.AddHours(Eastern_UtcDifference), DateFormat)
        drw7("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Eastern Standard Time")
        dtReturn.Rows.Add(drw7)
        ' ---------------------------
        Dim drw15 As DataRow = dtReturn.NewRow()
        drw15("ID") = 16
        ' US Eastern Standard Time and Eastern Standard Time are both converted in this table.
        ' Each uses its own system entry, so their rows can disagree whenever the two entries'
        ' rules differ.
        drw15("UtcDestTimeZones") = "US Eastern Standard Time"
        drw15("UtcZoneName") = "US_Eastern"
        drw15("UtcDifference") = US_Eastern_UtcDifference
        drw15("UtcNow") = Date.UtcNow
        drw15("UtcDiff") = Date.UtcNow.AddHours(US_Eastern_UtcDifference)
        drw15("UtcDayLght") = Date.UtcNow.AddHours(US_Eastern_UtcDifference + 1)
        drw15("UtcNowStr") = Format(Date.UtcNow.AddHours(US_Eastern_UtcDifference), DateFormat)
        drw15("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="US Eastern Standard Time")
        ' A copied block that kept the previous row's variable in one assignment would write that
        ' value into a row already in the table. The earlier row's cell would change and this
        ' row's cell would stay DBNull, and neither Rows.Add nor anything else here reports it.
        dtReturn.Rows.Add(drw15)
        ' ---------------------------
        Dim drw16 As DataRow = dtReturn.NewRow()
        drw16("ID") = 17
        drw16("UtcDestTimeZones") = "Venezuela Standard Time"
        ' A search for Venezuela in UtcZoneName returns nothing. This row is found under Caracas
        ' or under its id in UtcDestTimeZones.
        drw16("UtcZoneName") = "Caracas"
        drw16("UtcDifference") = Caracas_UtcDifference
        drw16("UtcNow") = Date.UtcNow
        drw16("UtcDiff") = Date.UtcNow.AddHours(Caracas_UtcDifference)
        drw16("UtcDayLght") = Date.UtcNow.AddHours(Caracas_UtcDifference + 1)
        drw16("UtcNowStr") = Format(Date.UtcNow.AddHours(Caracas_UtcDifference), DateFormat)
        drw16("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Venezuela Standard Time")
        dtReturn.Rows.Add(drw16)
        ' ---------------------------
        Dim drw8 As DataRow = dtReturn.NewRow()
        drw8("ID") = 18
        drw8("UtcDestTimeZones") = "Paraguay Standard Time"
        ' Asuncion is stored without an accent. DataTable comparisons ignore case but not accents,
        ' so a filter that uses the accented spelling does not match this row.
        drw8("UtcZoneName") = "Asuncion"
        drw8("UtcDifference") = Asuncion_UtcDifference
        drw8("UtcNow") = Date.UtcNow
        drw8("UtcDiff") = Date.UtcNow.AddHours(Asuncion_UtcDifference)
        drw8("UtcDayLght") = Date.UtcNow.AddHours(Asuncion_UtcDifference + 1)
        drw8("UtcNowStr") = Format(Date.UtcNow.AddHours(Asuncion_UtcDifference), DateFormat)
        drw8("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Paraguay Standard Time")
        dtReturn.Rows.Add(drw8)
        ' ---------------------------
        Dim drw9 As DataRow = dtReturn.NewRow()
        drw9("ID") = 19
        drw9("UtcDestTimeZones") = "Atlantic Standard Time"
        ' Atlantic and Mid_Atlantic both end with Atlantic. LIKE '*Atlantic' returns both rows,
        ' and equality returns only this one.
        drw9("UtcZoneName") = "Atlantic"
        drw9("UtcDifference") = Atlantic_UtcDifference
        drw9("UtcNow") = Date.UtcNow
        drw9("UtcDiff") = Date.UtcNow.AddHours(Atlantic_UtcDifference)
        drw9("UtcDayLght") = Date.UtcNow.AddHours(Atlantic_UtcDifference + 1)
        drw9("UtcNowStr") = Format(Date.UtcNow.AddHours(Atlantic_UtcDifference), DateFormat)
        drw9("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Atlantic Standard Time")
        dtReturn.Rows.Add(drw9)
        ' ---------------------------
        Dim drw24 As DataRow = dtReturn.NewRow()
        drw24("ID") = 20
        ' The id begins with Central, so LIKE 'Central*' on UtcDestTimeZones returns this row too.
        ' The same filter on UtcZoneName leaves it out, because its display name is Cuiaba.
        drw24("UtcDestTimeZones") = "Central Brazilian Standard Time"
        drw24("UtcZoneName") = "Cuiaba"
        drw24("UtcDifference") = Cuiaba_UtcDifference
        drw24("UtcNow") = Date.UtcNow
        drw24("UtcDiff") = Date.UtcNow.AddHours(Cuiaba_UtcDifference)
        drw24("UtcDayLght") = Date.UtcNow.AddHours(Cuiaba_UtcDifference + 1)
        drw24("UtcNowStr") = Format(Date.UtcNow.AddHours(Cuiaba_UtcDifference), DateFormat)
        drw24("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Central Brazilian Standard Time")
        dtReturn.Rows.Add(drw24)
        ' ---------------------------
        Dim drw29 As DataRow = dtReturn.NewRow()
        drw29("ID") = 21
        drw29("UtcDestTimeZones") = "SA Western Standard Time"
        ' SA_Western mirrors its id. The other SA ids use the display names SA_Pacific and
        ' Cayenne, so searching display names for an SA prefix misses the Cayenne row.
        drw29("UtcZoneName") = "SA_Western"
        drw29("UtcDifference") = SA_Western_UtcDifference
        drw29("UtcNow") = Date.UtcNow
        drw29("UtcDiff") = Date.UtcNow.AddHours(SA_Western_UtcDifference)
        drw29("UtcDayLght") = Date.UtcNow.AddHours(SA_Western_UtcDifference + 1)
        drw29("UtcNowStr") = Format(Date.UtcNow.AddHours(SA_Western_UtcDifference), DateFormat)
        drw29("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="SA Western Standard Time")
        dtReturn.Rows.Add(drw29)
        ' ---------------------------
        Dim drw40 As DataRow = dtReturn.NewRow()
        drw40("ID") = 22
        drw40("UtcDestTimeZones") = "Pacific SA Standard Time"
        drw40("UtcZoneName") = "Pacific_SA"
        drw40("UtcDifference") = Pacific_SA_UtcDifference
        drw40("UtcNow") = Date.UtcNow
        ' Every row's UtcDiff uses the same formula with only the constant changed. A row's
        ' UtcDiff minus its UtcNow is therefore the constant itself, up to read timing, which
        ' gives a way to check each constant against its row at run time.
        drw40("UtcDiff") = Date.UtcNow.AddHours(Pacific_SA_UtcDifference)
        drw40("UtcDayLght") = Date.UtcNow.AddHours(Pacific_SA_UtcDifference + 1)
        drw40("UtcNowStr") = Format(Date.UtcNow.AddHours(Pacific_SA_UtcDifference), DateFormat)
        drw40("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Pacific SA Standard Time")
        dtReturn.Rows.Add(drw40)
        ' ---------------------------        
        Dim drw22 As DataRow = dtReturn.NewRow()
        drw22("ID") = 23
        drw22("UtcDestTimeZones") = "Newfoundland Standard Time"
        drw22("UtcZoneName") = "Newfoundland"
        drw22("UtcDifference") = Newfoundland_UtcDifference
        drw22("UtcNow") = Date.UtcNow
        ' A fractional negative offset moves whole hours and the fraction together. With UtcNow at
        ' 12:00 and an offset such as -3.5, UtcDiff is 08:30, and UtcDayLght, using -2.5, is
        ' 09:30.
        drw22("UtcDiff") = Date.UtcNow.AddHours(Newfoundland_UtcDifference)
        drw22("UtcDayLght") = Date.UtcNow.AddHours(Newfoundland_UtcDifference + 1)
        drw22("UtcNowStr") = Format(Date.UtcNow.AddHours(Newfoundland_UtcDifference), DateFormat)
        drw22("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Newfoundland Standard Time")
        dtReturn.Rows.Add(drw22)
        ' ---------------------------
        Dim drw23 As DataRow = dtReturn.NewRow()
        drw23("ID") = 24
        ' The id begins with "E." followed by a space. It must be passed with exactly that
        ' punctuation, and the display name replaces the dot and spaces with underscores.
        drw23("UtcDestTimeZones") = "E. South America Standard Time"
        drw23("UtcZoneName") = "E_South_America"
        drw23("UtcDifference") = E_South_America_UtcDifference
        drw23("UtcNow") = Date.UtcNow
        drw23("UtcDiff") = Date.UtcNow.AddHours(E_South_America_UtcDifference)
        drw23("UtcDayLght") = Date.UtcNow.AddHours(E_South_America_UtcDifference + 1)
        ' Every UtcNowStr in the table uses the single DateFormat the caller passed. There is no
        ' per-row pattern, so a pattern chosen with one zone in mind is applied to all 100 rows.
        drw23("UtcNowStr") = Format(Date.UtcNow.AddHours(E_South_America_UtcDifference), DateFormat)
        drw23("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="E. South America Standard Time")
        dtReturn.Rows.Add(drw23)
        ' ---------------------------
        Dim drw17 As DataRow = dtReturn.NewRow()
        drw17("ID") = 25
        drw17("UtcDestTimeZones") = "Argentina Standard Time"
        ' Buenos_Aires has an underscore where the city name has a space. The id in
        ' UtcDestTimeZones names the country instead, so neither field contains the other's words.
        drw17("UtcZoneName") = "Buenos_Aires"
        drw17("UtcDifference") = Buenos_Aires_UtcDifference
        drw17("UtcNow") = Date.UtcNow
        drw17("UtcDiff") = Date.UtcNow.AddHours(Buenos_Aires_UtcDifference)
        drw17("UtcDayLght") = Date.UtcNow.AddHours(Buenos_Aires_UtcDifference + 1)
        drw17("UtcNowStr") = Format(Date.UtcNow.AddHours(Buenos_Aires_UtcDifference), DateFormat)
        drw17("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Argentina Standard Time")
        dtReturn.Rows.Add(drw17)
        ' ---------------------------
        Dim drw30 As DataRow = dtReturn.NewRow()
        drw30("ID") = 26
        ' LIKE '*Eastern*' on UtcDestTimeZones returns this row along with the Eastern, US Eastern
        ' and AUS Eastern ids. The same filter on UtcZoneName leaves this row out, because its
        ' display name is Cayenne.
        drw30("UtcDestTimeZones") = "SA Eastern Standard Time"
        drw30("UtcZoneName") = "Cayenne"
        drw30("UtcDifference") = Cayenne_UtcDifference
        drw30("UtcNow") = Date.UtcNow
        drw30("UtcDiff") = Date.UtcNow.AddHours(Cayenne_UtcDifference)
        drw30("UtcDayLght") = Date.UtcNow.AddHours(Cayenne_UtcDifference + 1)
        drw30("UtcNowStr") = Format(Date.UtcNow.AddHours(Cayenne_UtcDifference), DateFormat)
        drw30("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="SA Eastern Standard Time")
        dtReturn.Rows.Add(drw30)
        ' ---------------------------
        Dim drw27 As DataRow = dtReturn.NewRow()
        drw27("ID") = 27
        drw27("UtcDestTimeZones") = "Greenland Standard Time"
        drw27("UtcZoneName") = "Greenland"
        drw27("UtcDifference") = Greenland_UtcDifference
        drw27("UtcNow") = Date.UtcNow
        drw27("UtcDiff") = Date.UtcNow.AddHours(Greenland_UtcDifference)
        drw27("UtcDayLght") = Date.UtcNow.AddHours(Greenland_UtcDifference + 1)
        ' Some cultures define empty AM and PM designators. Under those, tt prints nothing, and
        ' the default pattern leaves a trailing space after the seconds.
        drw27("UtcNowStr") = Format(Date.UtcNow.AddHours(Greenland_UtcDifference), DateFormat)
        drw27("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Greenland Standard Time")
        dtReturn.Rows.Add(drw27)
        ' ---------------------------
        Dim drw49 As DataRow = dtReturn.NewRow()
        drw49("ID") = 28
        ' Here the display name is the first word of the id, so a search for Montevideo on either
        ' column finds this row.
        drw49("UtcDestTimeZones") = "Montevideo Standard Time"
        drw49("UtcZoneName") = "Montevideo"
        drw49("UtcDifference") = Montevideo_UtcDifference
        drw49("UtcNow") = Date.UtcNow
        drw49("UtcDiff") = Date.UtcNow.AddHours(Montevideo_UtcDifference)
        drw49("UtcDayLght") = Date.UtcNow.AddHours(Montevideo_UtcDifference + 1)
        drw49("UtcNowStr") = Format(Date.UtcNow.AddHours(Montevideo_UtcDifference), DateFormat)
        drw49("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Montevideo Standard Time")
        dtReturn.Rows.Add(drw49)
        ' ---------------------------
        Dim drw32 As DataRow = dtReturn.NewRow()
        drw32("ID") = 29
        drw32("UtcDestTimeZones") = "Bahia Standard Time"
        ' Salvador is the display name for the Bahia id. Neither word appears in the other field,
        ' so a search has to use one or the other.
        drw32("UtcZoneName") = "Salvador"
        drw32("UtcDifference") = Salvador_UtcDifference
        drw32("UtcNow") = Date.UtcNow
        drw32("UtcDiff") = Date.UtcNow.AddHours(Salvador_UtcDifference)
        drw32("UtcDayLght") = Date.UtcNow.AddHours(Salvador_UtcDifference + 1)
        drw32("UtcNowStr") = Format(Date.UtcNow.AddHours(Salvador_UtcDifference), DateFormat)
        drw32("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Bahia Standard Time")
        dtReturn.Rows.Add(drw32)
        ' ---------------------------
        Dim drw2_02 As DataRow = dtReturn.NewRow()
        drw2_02("ID") = 30
        drw2_02("UtcDestTimeZones") = "UTC-02"
        ' The display name keeps the leading zero of the id UTC-02 and drops its sign. It has the
        ' same shape as the _11 and _12 names, so only the id and the constant's value show which
        ' side of UTC the row lies on.
        drw2_02("UtcZoneName") = "Coordinated_Universal_Time_02"
        drw2_02("UtcDifference") = Coordinated_Universal_Time_02_UtcDifference
        drw2_02("UtcNow") = Date.UtcNow
        drw2_02("UtcDiff") = Date.UtcNow.AddHours(Coordinated_Universal_Time_02_UtcDifference)
        drw2_02("UtcDayLght") = Date.UtcNow.AddHours(Coordinated_Universal_Time_02_UtcDifference + 1)
        drw2_02("UtcNowStr") = Format(Date.UtcNow.AddHours(Coordinated_Universal_Time_02_UtcDifference), DateFormat)
        drw2_02("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="UTC-02")
        dtReturn.Rows.Add(drw2_02)
        ' ---------------------------
        Dim drw21 As DataRow = dtReturn.NewRow()
        drw21("ID") = 31
        ' The hyphen is part of the id. The display name and its constant use an underscore in its
        ' place.
        drw21("UtcDestTimeZones") = "Mid-Atlantic Standard Time"
        drw21("UtcZoneName") = "Mid_Atlantic"
        drw21("UtcDifference") = Mid_Atlantic_UtcDifference
        drw21("UtcNow") = Date.UtcNow
        drw21("UtcDiff") = Date.UtcNow.AddHours(Mid_Atlantic_UtcDifference)
        drw21("UtcDayLght") = Date.UtcNow.AddHours(Mid_Atlantic_UtcDifference + 1)
        drw21("UtcNowStr") = Format(Date.UtcNow.AddHours(Mid_Atlantic_UtcDifference), DateFormat)
        drw21("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Mid-Atlantic Standard Time")
        dtReturn.Rows.Add(drw21)
        ' ---------------------------
        Dim drw19 As DataRow = dtReturn.NewRow()
        drw19("ID") = 32
        drw19("UtcDestTimeZones") = "Azores Standard Time"
        drw19("UtcZoneName") = "Azores"
        drw19("UtcDifference") = Azores_UtcDifference
        drw19("UtcNow") = Date.UtcNow
        drw19("UtcDiff") = Date.UtcNow.AddHours(Azores_UtcDifference)
        ' For an offset such as -1, UtcDayLght adds -1 + 1 = 0 hours. In such a row UtcDayLght
        ' equals UtcNow apart from read timing.
        drw19("UtcDayLght") = Date.UtcNow.AddHours(Azores_UtcDifference + 1)
        drw19("UtcNowStr") = Format(Date.UtcNow.AddHours(Azores_UtcDifference), DateFormat)
        drw19("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Azores Standard Time")
        dtReturn.Rows.Add(drw19)
        ' ---------------------------
        Dim drw20 As DataRow = dtReturn.NewRow()
        drw20("ID") = 33
        drw20("UtcDestTimeZones") = "Cape Verde Standard Time"
        drw20("UtcZoneName") = "Cape_Verde"
        drw20("UtcDifference") = Cape_Verde_UtcDifference
        drw20("UtcNow") = Date.UtcNow
        drw20("UtcDiff") = Date.UtcNow.AddHours(Cape_Verde_UtcDifference)
        drw20("UtcDayLght") = Date.UtcNow.AddHours(Cape_Verde_UtcDifference + 1)
        drw20("UtcNowStr") = Format(Date.UtcNow.AddHours(Cape_Verde_UtcDifference), DateFormat)
        drw20("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Cape Verde Standard Time")
        dtReturn.Rows.Add(drw20)
        ' ---------------------------
        Dim drw25 As DataRow = dtReturn.NewRow()
        drw25("ID") = 34
        drw25("UtcDestTimeZones") = "Morocco Standard Time"
        ' Casablanca is the display name for the Morocco id. A list built from UtcZoneName shows
        ' the city, while the conversion looks the zone up by the country-named id.
        drw25("UtcZoneName") = "Casablanca"
        drw25("UtcDifference") = Casablanca_UtcDifference
        drw25("UtcNow") = Date.UtcNow
        drw25("UtcDiff") = Date.UtcNow.AddHours(Casablanca_UtcDifference)
        drw25("UtcDayLght") = Date.UtcNow.AddHours(Casablanca_UtcDifference + 1)
        drw25("UtcNowStr") = Format(Date.UtcNow.AddHours(Casablanca_UtcDifference), DateFormat)
        drw25("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Morocco Standard Time")
        dtReturn.Rows.Add(drw25)
        ' ---------------------------
        Dim drw3_00 As DataRow = dtReturn.NewRow()
        drw3_00("ID") = 35
        ' The id here is just UTC, with no Standard Time suffix. UtcDayLght still adds one hour
        ' for this row, because that hour is added to every row regardless of zone.
        drw3_00("UtcDestTimeZones") = "UTC"
        ' This name has no numeric suffix, unlike the _11, _02 and _12 rows. LIKE
        ' 'Coordinated_Universal_Time*' returns all four rows, so only an equality filter isolates
        ' this one.
        drw3_00("UtcZoneName") = "Coordinated_Universal_Time"
        drw3_00("UtcDifference") = Coordinated_Universal_Time_UtcDifference
        drw3_00("UtcNow") = Date.UtcNow
        drw3_00("UtcDiff") = Date.UtcNow.AddHours(Coordinated_Universal_Time_UtcDifference)
        drw3_00("UtcDayLght") = Date.UtcNow.AddHours(Coordinated_Universal_Time_UtcDifference + 1)
        drw3_00("UtcNowStr") = Format(Date.UtcNow.AddHours(Coordinated_Universal_Time_UtcDifference), DateFormat)
        drw3_00("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="UTC")
        dtReturn.Rows.Add(drw3_00)
        ' ---------------------------
        Dim drw3_36 As DataRow = dtReturn.NewRow()
        drw3_36("ID") = 36
        ' GMT Standard Time and Greenwich Standard Time are different ids with their own rules.
        ' Their TimeZoneID_CTBSTZI values are not guaranteed to match even though the display
        ' names look alike.
        drw3_36("UtcDestTimeZones") = "GMT Standard Time"
        drw3_36("UtcZoneName") = "GMT"
        drw3_36("UtcDifference") = GMT_UtcDifference
        drw3_36("UtcNow") = Date.UtcNow
        drw3_36("UtcDiff") = Date.UtcNow.AddHours(GMT_UtcDifference)
        drw3_36("UtcDayLght") = Date.UtcNow.AddHours(GMT_UtcDifference + 1)
        drw3_36("UtcNowStr") = Format(Date.UtcNow.AddHours(GMT_UtcDifference), DateFormat)
        drw3_36("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="GMT Standard Time")
        dtReturn.Rows.Add(drw3_36)
        ' ---------------------------
        Dim drw4 As DataRow = dtReturn.NewRow()
        drw4("ID") = 37
        drw4("UtcDestTimeZones") = "Greenwich Standard Time"
        ' The Greenwich and GMT display names share no text. A filter written for one never
        ' returns the other, even though both rows are near UTC by name.
        drw4("UtcZoneName") = "Greenwich"
        drw4("UtcDifference") = Greenwich_UtcDifference
        drw4("UtcNow") = Date.UtcNow
        drw4("UtcDiff") = Date.UtcNow.AddHours(Greenwich_UtcDifference)
        drw4("UtcDayLght") = Date.UtcNow.AddHours(Greenwich_UtcDifference + 1)
        drw4("UtcNowStr") = Format(Date.UtcNow.AddHours(Greenwich_UtcDifference), DateFormat)
        drw4("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Greenwich Standard Time")
        dtReturn.Rows.Add(drw4)
        ' ---------------------------
        Dim drw37 As DataRow = dtReturn.NewRow()
        drw37("ID") = 38
        drw37("UtcDestTimeZones") = "W. Europe Standard Time"
        drw37("UtcZoneName") = "W_Europe"
        drw37("UtcDifference") = W_Europe_UtcDifference
        drw37("UtcNow") = Date.UtcNow
        ' A positive offset can move the date forward. With UtcNow at 23:30 and an offset such as
        ' 1, UtcDiff is 00:30 on the next day and UtcDayLght is 01:30.
        drw37("UtcDiff") = Date.UtcNow.AddHours(W_Europe_UtcDifference)
        drw37("UtcDayLght") = Date.UtcNow.AddHours(W_Europe_UtcDifference + 1)
        drw37("UtcNowStr") = Format(Date.UtcNow.AddHours(W_Europe_UtcDifference), DateFormat)
        drw37("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="W. Europe Standard Time")
        dtReturn.Rows.Add(drw37)
        ' ---------------------------
        Dim drw35 As DataRow = dtReturn.NewRow()
        drw35("ID") = 39
        drw35("UtcDestTimeZones") = "Central Europe Standard Time"
        ' Central_Europe and Central_European differ only by the final n. LIKE 'Central_Europe*'
        ' returns both, and in that pattern the underscore is a literal character, not a
        ' single-character wildcard.
        drw35("UtcZoneName") = "Central_Europe"
        drw35("UtcDifference") = Central_Europe_UtcDifference
        drw35("UtcNow") = Date.UtcNow
        drw35("UtcDiff") = Date.UtcNow.AddHours(Central_Europe_UtcDifference)
        drw35("UtcDayLght") = Date.UtcNow.AddHours(Central_Europe_UtcDifference + 1)
        drw35("UtcNowStr") = Format(Date.UtcNow.AddHours(Central_Europe_UtcDifference), DateFormat)
        drw35("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Central Europe Standard Time")
        dtReturn.Rows.Add(drw35)
        ' ---------------------------
        Dim drw39 As DataRow = dtReturn.NewRow()
        drw39("ID") = 40
        drw39("UtcDestTimeZones") = "Romance Standard Time"
        drw39("UtcZoneName") = "Romance"
        drw39("UtcDifference") = Romance_UtcDifference
        drw39("UtcNow") = Date.UtcNow
        drw39("UtcDiff") = Date.UtcNow.AddHours(Romance_UtcDifference)
        drw39("UtcDayLght") = Date.UtcNow.AddHours(Romance_UtcDifference + 1)
        ' The default DateFormat in the signature is compiled into each calling assembly at its
        ' call sites. A change to that default reaches only callers that are rebuilt afterwards;
        ' others keep passing the old pattern.
        drw39("UtcNowStr") = Format(Date.UtcNow.AddHours(Romance_UtcDifference), DateFormat)
        drw39("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Romance Standard Time")
        dtReturn.Rows.Add(drw39)
        ' ---------------------------
        Dim drw42 As DataRow = dtReturn.NewRow()
        drw42("ID") = 41
        drw42("UtcDestTimeZones") = "Central European Standard Time"
        drw42("UtcZoneName") = "Central_European"
        drw42("UtcDifference") = Central_European_UtcDifference
        drw42("UtcNow") = Date.UtcNow
        drw42("UtcDiff") = Date.UtcNow.AddHours(Central_European_UtcDifference)
        drw42("UtcDayLght") = Date.UtcNow.AddHours(Central_European_UtcDifference + 1)
        drw42("UtcNowStr") = Format(Date.UtcNow.AddHours(Central_European_UtcDifference), DateFormat)
        ' IDs 38 to 41 convert to four European ids, each with its own system entry. If their
        ' converted times match, it is because the system's rules agree at this moment; nothing in
        ' this method makes them equal.
        drw42("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Central European Standard Time")
        dtReturn.Rows.Add(drw42)
        ' ---------------------------
        Dim drw46 As DataRow = dtReturn.NewRow()
        drw46("ID") = 42
        drw46("UtcDestTimeZones") = "W. Central Africa Standard Time"
        ' W_Central_Africa has Central in the middle. It is returned by LIKE '*Central*' but not
        ' by LIKE 'Central*'.
        drw46("UtcZoneName") = "W_Central_Africa"
        drw46("UtcDifference") = W_Central_Africa_UtcDifference
        drw46("UtcNow") = Date.UtcNow
        drw46("UtcDiff") = Date.UtcNow.AddHours(W_Central_Africa_UtcDifference)
        drw46("UtcDayLght") = Date.UtcNow.AddHours(W_Central_Africa_UtcDifference + 1)
        drw46("UtcNowStr") = Format(Date.UtcNow.AddHours(W_Central_Africa_UtcDifference), DateFormat)
        drw46("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="W. Central Africa Standard Time")
        dtReturn.Rows.Add(drw46)
        ' ---------------------------
        Dim drw40_43 As DataRow = dtReturn.NewRow()
        ' drw40 already names the ID 22 row, and declaring the same name twice in one method does
        ' not compile. Later rows that would clash get a suffix such as _43.
        drw40_43("ID") = 43
        drw40_43("UtcDestTimeZones") = "Namibia Standard Time"
        drw40_43("UtcZoneName") = "Namibia"
        drw40_43("UtcDifference") = Namibia_UtcDifference
        drw40_43("UtcNow") = Date.UtcNow
        drw40_43("UtcDiff") = Date.UtcNow.AddHours(Namibia_UtcDifference)
        drw40_43("UtcDayLght") = Date.UtcNow.AddHours(Namibia_UtcDifference + 1)
        drw40_43("UtcNowStr") = Format(Date.UtcNow.AddHours(Namibia_UtcDifference), DateFormat)
        drw40_43("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Namibia Standard Time")
        dtReturn.Rows.Add(drw40_43)
        ' ---------------------------
        Dim drw47 As DataRow = dtReturn.NewRow()
        drw47("ID") = 44
        drw47("UtcDestTimeZones") = "GTB Standard Time"
        drw47("UtcZoneName") = "GTB"
        drw47("UtcDifference") = GTB_UtcDifference
        drw47("UtcNow") = Date.UtcNow
        drw47("UtcDiff") = Date.UtcNow.AddHours(GTB_UtcDifference)
        drw47("UtcDayLght") = Date.UtcNow.AddHours(GTB_UtcDifference + 1)
        drw47("UtcNowStr") = Format(Date.UtcNow.AddHours(GTB_UtcDifference), DateFormat)
        drw47("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="GTB Standard Time")
        dtReturn.Rows.Add(drw47)
        ' ---------------------------
        Dim drw50 As DataRow = dtReturn.NewRow()
        drw50("ID") = 45
        drw50("UtcDestTimeZones") = "Middle East Standard Time"
        ' The id is Middle East Standard Time but the display name is Beirut. A search for Middle
        ' East in UtcZoneName returns nothing.
        drw50("UtcZoneName") = "Beirut"
        drw50("UtcDifference") = Beirut_UtcDifference
        drw50("UtcNow") = Date.UtcNow
        drw50("UtcDiff") = Date.UtcNow.AddHours(Beirut_UtcDifference)
        drw50("UtcDayLght") = Date.UtcNow.AddHours(Beirut_UtcDifference + 1)
        drw50("UtcNowStr") = Format(Date.UtcNow.AddHours(Beirut_UtcDifference), DateFormat)
        drw50("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
           dateTime:=DateTime.Now,
           sourceTimeZoneId:=TimeZoneInfo.Local.Id,
           destinationTimeZoneId:="Middle East Standard Time")
        dtReturn.Rows.Add(drw50)
        ' ---------------------------
        Dim drw48 As DataRow = dtReturn.NewRow()
        drw48("ID") = 46
        drw48("UtcDestTimeZones") = "Egypt Standard Time"
        drw48("UtcZoneName") = "Egypt"
        drw48("UtcDifference") = Egypt_UtcDifference
        drw48("UtcNow") = Date.UtcNow
        drw48("UtcDiff") = Date.UtcNow.AddHours(Egypt_UtcDifference)
        drw48("UtcDayLght") = Date.UtcNow.AddHours(Egypt_UtcDifference + 1)
        drw48("UtcNowStr") = Format(Date.UtcNow.AddHours(Egypt_UtcDifference), DateFormat)
        drw48("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Egypt Standard Time")
        dtReturn.Rows.Add(drw48)
        ' ---------------------------
        Dim drw38 As DataRow = dtReturn.NewRow()
        drw38("ID") = 47
        drw38("UtcDestTimeZones") = "Syria Standard Time"
        drw38("UtcZoneName") = "Damascus"
        drw38("UtcDifference") = Damascus_UtcDifference
        drw38("UtcNow") = Date.UtcNow
        drw38("UtcDiff") = Date.UtcNow.AddHours(Damascus_UtcDifference)
        drw38("UtcDayLght") = Date.UtcNow.AddHours(Damascus_UtcDifference + 1)
        drw38("UtcNowStr") = Format(Date.UtcNow.AddHours(Damascus_UtcDifference), DateFormat)
        drw38("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
           dateTime:=DateTime.Now,
           sourceTimeZoneId:=TimeZoneInfo.Local.Id,
           destinationTimeZoneId:="Syria Standard Time")
        dtReturn.Rows.Add(drw38)
        ' ---------------------------
        Dim drw34 As DataRow = dtReturn.NewRow()
        drw34("ID") = 48
        drw34("UtcDestTimeZones") = "E. Europe Standard Time"
        ' E_Europe, E_Africa, E_Australia and E_South_America share the E_ prefix. LIKE 'E_*'
        ' returns those four, and Egypt and Ekaterinburg stay out because the underscore in the
        ' pattern is literal.
        drw34("UtcZoneName") = "E_Europe"
        drw34("UtcDifference") = E_Europe_UtcDifference
        drw34("UtcNow") = Date.UtcNow
        drw34("UtcDiff") = Date.UtcNow.AddHours(E_Europe_UtcDifference)
        drw34("UtcDayLght") = Date.UtcNow.AddHours(E_Europe_UtcDifference + 1)
        drw34("UtcNowStr") = Format(Date.UtcNow.AddHours(E_Europe_UtcDifference), DateFormat)
        drw34("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="E. Europe Standard Time")
        dtReturn.Rows.Add(drw34)
        ' ---------------------------
        Dim drw43 As DataRow = dtReturn.NewRow()
        drw43("ID") = 49
        drw43("UtcDestTimeZones") = "South Africa Standard Time"
        ' South_Africa, E_Africa and W_Central_Africa all end with Africa. LIKE '*Africa' on
        ' UtcZoneName returns all three.
        drw43("UtcZoneName") = "South_Africa"
        drw43("UtcDifference") = South_Africa_UtcDifference
        drw43("UtcNow") = Date.UtcNow
        drw43("UtcDiff") = Date.UtcNow.AddHours(South_Africa_UtcDifference)
        drw43("UtcDayLght") = Date.UtcNow.AddHours(South_Africa_UtcDifference + 1)
        drw43("UtcNowStr") = Format(Date.UtcNow.AddHours(South_Africa_UtcDifference), DateFormat)
        drw43("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="South Africa Standard Time")
        dtReturn.Rows.Add(drw43)
        ' ---------------------------
        Dim drw36 As DataRow = dtReturn.NewRow()
        drw36("ID") = 50
        drw36("UtcDestTimeZones") = "FLE Standard Time"
        ' FLE is stored exactly as the id's first word and in capitals. Case matters only to
        ' case-sensitive comparisons, and this table's are not.
        drw36("UtcZoneName") = "FLE"
        drw36("UtcDifference") = FLE_UtcDifference
        drw36("UtcNow") = Date.UtcNow
        drw36("UtcDiff") = Date.UtcNow.AddHours(FLE_UtcDifference)
        drw36("UtcDayLght") = Date.UtcNow.AddHours(FLE_UtcDifference + 1)
        drw36("UtcNowStr") = Format(Date.UtcNow.AddHours(FLE_UtcDifference), DateFormat)
        drw36("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="FLE Standard Time")
        dtReturn.Rows.Add(drw36)
        ' ---------------------------
        Dim drw51 As DataRow = dtReturn.NewRow()
        drw51("ID") = 51
        drw51("UtcDestTimeZones") = "Turkey Standard Time"
        ' The Turkey id and the Istanbul display name share no text. Code that maps one to the
        ' other has to read this row.
        drw51("UtcZoneName") = "Istanbul"
        drw51("UtcDifference") = Istanbul_UtcDifference
        drw51("UtcNow") = Date.UtcNow
        drw51("UtcDiff") = Date.UtcNow.AddHours(Istanbul_UtcDifference)
        drw51("UtcDayLght") = Date.UtcNow.AddHours(Istanbul_UtcDifference + 1)
        drw51("UtcNowStr") = Format(Date.UtcNow.AddHours(Istanbul_UtcDifference), DateFormat)
        drw51("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Turkey Standard Time")
        dtReturn.Rows.Add(drw51)
        ' ---------------------------
        Dim drw52 As DataRow = dtReturn.NewRow()
        drw52("ID") = 52
        drw52("UtcDestTimeZones") = "Israel Standard Time"
        drw52("UtcZoneName") = "Israel"
        drw52("UtcDifference") = Israel_UtcDifference
        drw52("UtcNow") = Date.UtcNow
        drw52("UtcDiff") = Date.UtcNow.AddHours(Israel_UtcDifference)
        drw52("UtcDayLght") = Date.UtcNow.AddHours(Israel_UtcDifference + 1)
        drw52("UtcNowStr") = Format(Date.UtcNow.AddHours(Israel_UtcDifference), DateFormat)
        drw52("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Israel Standard Time")
        dtReturn.Rows.Add(drw52)
        ' ---------------------------
        Dim drw10_53 As DataRow = dtReturn.NewRow()
        drw10_53("ID") = 53
        drw10_53("UtcDestTimeZones") = "Jordan Standard Time"
        drw10_53("UtcZoneName") = "Amman"
        drw10_53("UtcDifference") = Amman_UtcDifference
        drw10_53("UtcNow") = Date.UtcNow
        drw10_53("UtcDiff") = Date.UtcNow.AddHours(Amman_UtcDifference)
        drw10_53("UtcDayLght") = Date.UtcNow.AddHours(Amman_UtcDifference + 1)
        drw10_53("UtcNowStr") = Format(Date.UtcNow.AddHours(Amman_UtcDifference), DateFormat)
        drw10_53("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Jordan Standard Time")
        dtReturn.Rows.Add(drw10_53)
        ' ---------------------------
        Dim drw44 As DataRow = dtReturn.NewRow()
        drw44("ID") = 54
        ' Arabic Standard Time, Arab Standard Time and Arabian Standard Time are three distinct
        ' ids in this list. A one-letter slip in any of them lands on another listed zone without
        ' raising an error.
        drw44("UtcDestTimeZones") = "Arabic Standard Time"
        drw44("UtcZoneName") = "Arabic"
        drw44("UtcDifference") = Arabic_UtcDifference
        drw44("UtcNow") = Date.UtcNow
        drw44("UtcDiff") = Date.UtcNow.AddHours(Arabic_UtcDifference)
        drw44("UtcDayLght") = Date.UtcNow.AddHours(Arabic_UtcDifference + 1)
        drw44("UtcNowStr") = Format(Date.UtcNow.AddHours(Arabic_UtcDifference), DateFormat)
        drw44("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Arabic Standard Time")
        dtReturn.Rows.Add(drw44)
        ' ---------------------------        
        Dim drw45 As DataRow = dtReturn.NewRow()
        drw45("ID") = 55
        drw45("UtcDestTimeZones") = "Kaliningrad Standard Time"
        drw45("UtcZoneName") = "Kaliningrad"
        drw45("UtcDifference") = Kaliningrad_UtcDifference
        drw45("UtcNow") = Date.UtcNow
        drw45("UtcDiff") = Date.UtcNow.AddHours(Kaliningrad_UtcDifference)
        drw45("UtcDayLght") = Date.UtcNow.AddHours(Kaliningrad_UtcDifference + 1)
        drw45("UtcNowStr") = Format(Date.UtcNow.AddHours(Kaliningrad_UtcDifference), DateFormat)
        drw45("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Kaliningrad Standard Time")
        dtReturn.Rows.Add(drw45)
        ' ---------------------------
        Dim drw41 As DataRow = dtReturn.NewRow()
        drw41("ID") = 56
        drw41("UtcDestTimeZones") = "Arab Standard Time"
        ' Arab, Arabic and Arabian all start with Arab. LIKE 'Arab*' returns three rows, so only
        ' equality tells them apart.
        drw41("UtcZoneName") = "Arab"
        drw41("UtcDifference") = Arab_UtcDifference
        drw41("UtcNow") = Date.UtcNow
        drw41("UtcDiff") = Date.UtcNow.AddHours(Arab_UtcDifference)
        drw41("UtcDayLght") = Date.UtcNow.AddHours(Arab_UtcDifference + 1)
        drw41("UtcNowStr") = Format(Date.UtcNow.AddHours(Arab_UtcDifference), DateFormat)
        drw41("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Arab Standard Time")
        dtReturn.Rows.Add(drw41)
        ' ---------------------------
        Dim drw53 As DataRow = dtReturn.NewRow()
        drw53("ID") = 57
        drw53("UtcDestTimeZones") = "E. Africa Standard Time"
        drw53("UtcZoneName") = "E_Africa"
        drw53("UtcDifference") = E_Africa_UtcDifference
        drw53("UtcNow") = Date.UtcNow
        drw53("UtcDiff") = Date.UtcNow.AddHours(E_Africa_UtcDifference)
        drw53("UtcDayLght") = Date.UtcNow.AddHours(E_Africa_UtcDifference + 1)
        drw53("UtcNowStr") = Format(Date.UtcNow.AddHours(E_Africa_UtcDifference), DateFormat)
        drw53("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="E. Africa Standard Time")
        dtReturn.Rows.Add(drw53)
        ' ---------------------------
        Dim drw57 As DataRow = dtReturn.NewRow()
        drw57("ID") = 58
        drw57("UtcDestTimeZones") = "Iran Standard Time"
        drw57("UtcZoneName") = "Iran"
        drw57("UtcDifference") = Iran_UtcDifference
        drw57("UtcNow") = Date.UtcNow
        ' For an offset such as 3.5, AddHours moves the clock by three hours and thirty minutes,
        ' so 10:00 becomes 13:30. UtcDayLght, using 4.5, gives 14:30.
        drw57("UtcDiff") = Date.UtcNow.AddHours(Iran_UtcDifference)
        drw57("UtcDayLght") = Date.UtcNow.AddHours(Iran_UtcDifference + 1)
        drw57("UtcNowStr") = Format(Date.UtcNow.AddHours(Iran_UtcDifference), DateFormat)
        drw57("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Iran Standard Time")
        dtReturn.Rows.Add(drw57)
        ' ---------------------------
        Dim drw1_54 As DataRow = dtReturn.NewRow()
        drw1_54("ID") = 59
        drw1_54("UtcDestTimeZones") = "Arabian Standard Time"
        drw1_54("UtcZoneName") = "Arabian"
        drw1_54("UtcDifference") = Arabian_UtcDifference
        drw1_54("UtcNow") = Date.UtcNow
        drw1_54("UtcDiff") = Date.UtcNow.AddHours(Arabian_UtcDifference)
        drw1_54("UtcDayLght") = Date.UtcNow.AddHours(Arabian_UtcDifference + 1)
        drw1_54("UtcNowStr") = Format(Date.UtcNow.AddHours(Arabian_UtcDifference), DateFormat)
        drw1_54("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Arabian Standard Time")
        dtReturn.Rows.Add(drw1_54)
        ' ---------------------------
        Dim drw60 As DataRow = dtReturn.NewRow()
        drw60("ID") = 60
        drw60("UtcDestTimeZones") = "Azerbaijan Standard Time"
        drw60("UtcZoneName") = "Azerbaijan"
        drw60("UtcDifference") = Azerbaijan_UtcDifference
        drw60("UtcNow") = Date.UtcNow
        drw60("UtcDiff") = Date.UtcNow.AddHours(Azerbaijan_UtcDifference)
        drw60("UtcDayLght") = Date.UtcNow.AddHours(Azerbaijan_UtcDifference + 1)
        drw60("UtcNowStr") = Format(Date.UtcNow.AddHours(Azerbaijan_UtcDifference), DateFormat)
        drw60("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Azerbaijan Standard Time")
        dtReturn.Rows.Add(drw60)
        ' ---------------------------
        Dim drw62 As DataRow = dtReturn.NewRow()
        drw62("ID") = 61
        drw62("UtcDestTimeZones") = "Russian Standard Time"
        drw62("UtcZoneName") = "Russian"
        drw62("UtcDifference") = Russian_UtcDifference
        drw62("UtcNow") = Date.UtcNow
        drw62("UtcDiff") = Date.UtcNow.AddHours(Russian_UtcDifference)
        drw62("UtcDayLght") = Date.UtcNow.AddHours(Russian_UtcDifference + 1)
        drw62("UtcNowStr") = Format(Date.UtcNow.AddHours(Russian_UtcDifference), DateFormat)
        drw62("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Russian Standard Time")
        dtReturn.Rows.Add(drw62)
        '' ---------------------------
        Dim drw61 As DataRow = dtReturn.NewRow()
        drw61("ID") = 62
        drw61("UtcDestTimeZones") = "Mauritius Standard Time"
        ' Port_Louis is the display name for the Mauritius id. The underscore takes the place of
        ' the space in the city name.
        drw61("UtcZoneName") = "Port_Louis"
        drw61("UtcDifference") = Port_Louis_UtcDifference
        drw61("UtcNow") = Date.UtcNow
        drw61("UtcDiff") = Date.UtcNow.AddHours(Port_Louis_UtcDifference)
        drw61("UtcDayLght") = Date.UtcNow.AddHours(Port_Louis_UtcDifference + 1)
        drw61("UtcNowStr") = Format(Date.UtcNow.AddHours(Port_Louis_UtcDifference), DateFormat)
        drw61("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Mauritius Standard Time")
        dtReturn.Rows.Add(drw61)
        ' ---------------------------
        Dim drw59 As DataRow = dtReturn.NewRow()
        drw59("ID") = 63
        drw59("UtcDestTimeZones") = "Georgian Standard Time"
        drw59("UtcZoneName") = "Georgian"
        drw59("UtcDifference") = Georgian_UtcDifference
        drw59("UtcNow") = Date.UtcNow
        drw59("UtcDiff") = Date.UtcNow.AddHours(Georgian_UtcDifference)
        drw59("UtcDayLght") = Date.UtcNow.AddHours(Georgian_UtcDifference + 1)
        drw59("UtcNowStr") = Format(Date.UtcNow.AddHours(Georgian_UtcDifference), DateFormat)
        drw59("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Georgian Standard Time")
        dtReturn.Rows.Add(drw59)
        ' ---------------------------
        Dim drw58 As DataRow = dtReturn.NewRow()
        drw58("ID") = 64
        drw58("UtcDestTimeZones") = "Caucasus Standard Time"
        drw58("UtcZoneName") = "Caucasus"
        drw58("UtcDifference") = Caucasus_UtcDifference
        drw58("UtcNow") = Date.UtcNow
        drw58("UtcDiff") = Date.UtcNow.AddHours(Caucasus_UtcDifference)
        drw58("UtcDayLght") = Date.UtcNow.AddHours(Caucasus_UtcDifference + 1)
        drw58("UtcNowStr") = Format(Date.UtcNow.AddHours(Caucasus_UtcDifference), DateFormat)
        drw58("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Caucasus Standard Time")
        dtReturn.Rows.Add(drw58)
        ' ---------------------------
        Dim drw56 As DataRow = dtReturn.NewRow()
        drw56("ID") = 65
        drw56("UtcDestTimeZones") = "Afghanistan Standard Time"
        drw56("UtcZoneName") = "Afghanistan"
        drw56("UtcDifference") = Afghanistan_UtcDifference
        drw56("UtcNow") = Date.UtcNow
        drw56("UtcDiff") = Date.UtcNow.AddHours(Afghanistan_UtcDifference)
        drw56("UtcDayLght") = Date.UtcNow.AddHours(Afghanistan_UtcDifference + 1)
        drw56("UtcNowStr") = Format(Date.UtcNow.AddHours(Afghanistan_UtcDifference), DateFormat)
        drw56("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Afghanistan Standard Time")
        dtReturn.Rows.Add(drw56)
        ' ---------------------------
        Dim drw65 As DataRow = dtReturn.NewRow()
        drw65("ID") = 66
        drw65("UtcDestTimeZones") = "Pakistan Standard Time"
        drw65("UtcZoneName") = "Pakistan"
        drw65("UtcDifference") = Pakistan_UtcDifference
        drw65("UtcNow") = Date.UtcNow
        drw65("UtcDiff") = Date.UtcNow.AddHours(Pakistan_UtcDifference)
        drw65("UtcDayLght") = Date.UtcNow.AddHours(Pakistan_UtcDifference + 1)
        drw65("UtcNowStr") = Format(Date.UtcNow.AddHours(Pakistan_UtcDifference), DateFormat)
        ' If this conversion throws, the exception leaves the method before the Return. The 65
        ' rows already added are lost with the table, and the caller receives nothing.
        drw65("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Pakistan Standard Time")
        dtReturn.Rows.Add(drw65)
        ' ---------------------------
        Dim drw64 As DataRow = dtReturn.NewRow()
        drw64("ID") = 67
        drw64("UtcDestTimeZones") = "West Asia Standard Time"
        ' Tashkent is the display name for the West Asia id. LIKE 'West*' on UtcZoneName returns
        ' West_Pacific but not this row.
        drw64("UtcZoneName") = "Tashkent"
        drw64("UtcDifference") = Tashkent_UtcDifference
        drw64("UtcNow") = Date.UtcNow
        drw64("UtcDiff") = Date.UtcNow.AddHours(Tashkent_UtcDifference)
        drw64("UtcDayLght") = Date.UtcNow.AddHours(Tashkent_UtcDifference + 1)
        drw64("UtcNowStr") = Format(Date.UtcNow.AddHours(Tashkent_UtcDifference), DateFormat)
        drw64("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="West Asia Standard Time")
        dtReturn.Rows.Add(drw64)
        ' ---------------------------
        Dim drw66 As DataRow = dtReturn.NewRow()
        drw66("ID") = 68
        drw66("UtcDestTimeZones") = "India Standard Time"
        drw66("UtcZoneName") = "India"
        drw66("UtcDifference") = India_UtcDifference
        drw66("UtcNow") = Date.UtcNow
        drw66("UtcDiff") = Date.UtcNow.AddHours(India_UtcDifference)
        drw66("UtcDayLght") = Date.UtcNow.AddHours(India_UtcDifference + 1)
        drw66("UtcNowStr") = Format(Date.UtcNow.AddHours(India_UtcDifference), DateFormat)
        drw66("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="India Standard Time")
        dtReturn.Rows.Add(drw66)
        ' ---------------------------
        Dim drw55_69 As DataRow = dtReturn.NewRow()
        drw55_69("ID") = 69
        drw55_69("UtcDestTimeZones") = "Sri Lanka Standard Time"
        drw55_69("UtcZoneName") = "Sri_Lanka"
        drw55_69("UtcDifference") = Sri_Lanka_UtcDifference
        drw55_69("UtcNow") = Date.UtcNow
        drw55_69("UtcDiff") = Date.UtcNow.AddHours(Sri_Lanka_UtcDifference)
        drw55_69("UtcDayLght") = Date.UtcNow.AddHours(Sri_Lanka_UtcDifference + 1)
        drw55_69("UtcNowStr") = Format(Date.UtcNow.AddHours(Sri_Lanka_UtcDifference), DateFormat)
        drw55_69("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Sri Lanka Standard Time")
        dtReturn.Rows.Add(drw55_69)
        ' ---------------------------
        Dim drw67 As DataRow = dtReturn.NewRow()
        drw67("ID") = 70
        drw67("UtcDestTimeZones") = "Nepal Standard Time"
        drw67("UtcZoneName") = "Nepal"
        drw67("UtcDifference") = Nepal_UtcDifference
        drw67("UtcNow") = Date.UtcNow
        ' For an offset such as 5.75, AddHours adds five hours and forty-five minutes, so 10:00
        ' becomes 15:45. UtcDayLght, using 6.75, gives 16:45.
        drw67("UtcDiff") = Date.UtcNow.AddHours(Nepal_UtcDifference)
        drw67("UtcDayLght") = Date.UtcNow.AddHours(Nepal_UtcDifference + 1)
        drw67("UtcNowStr") = Format(Date.UtcNow.AddHours(Nepal_UtcDifference), DateFormat)
        drw67("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Nepal Standard Time")
        dtReturn.Rows.Add(drw67)
        ' ---------------------------
        Dim drw68 As DataRow = dtReturn.NewRow()
        drw68("ID") = 71
        drw68("UtcDestTimeZones") = "Central Asia Standard Time"
        drw68("UtcZoneName") = "Central_Asia"
        drw68("UtcDifference") = Central_Asia_UtcDifference
        drw68("UtcNow") = Date.UtcNow
        drw68("UtcDiff") = Date.UtcNow.AddHours(Central_Asia_UtcDifference)
        drw68("UtcDayLght") = Date.UtcNow.AddHours(Central_Asia_UtcDifference + 1)
        drw68("UtcNowStr") = Format(Date.UtcNow.AddHours(Central_Asia_UtcDifference), DateFormat)
        drw68("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Central Asia Standard Time")
        dtReturn.Rows.Add(drw68)
        ' ---------------------------
        Dim drw63 As DataRow = dtReturn.NewRow()
        drw63("ID") = 72
        drw63("UtcDestTimeZones") = "Bangladesh Standard Time"
        drw63("UtcZoneName") = "Dhaka"
        drw63("UtcDifference") = Dhaka_UtcDifference
        drw63("UtcNow") = Date.UtcNow
        drw63("UtcDiff") = Date.UtcNow.AddHours(Dhaka_UtcDifference)
        drw63("UtcDayLght") = Date.UtcNow.AddHours(Dhaka_UtcDifference + 1)
        drw63("UtcNowStr") = Format(Date.UtcNow.AddHours(Dhaka_UtcDifference), DateFormat)
        drw63("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Bangladesh Standard Time")
        dtReturn.Rows.Add(drw63)
        ' ---------------------------
        Dim drw69 As DataRow = dtReturn.NewRow()
        drw69("ID") = 73
        drw69("UtcDestTimeZones") = "Ekaterinburg Standard Time"
        drw69("UtcZoneName") = "Ekaterinburg"
        drw69("UtcDifference") = Ekaterinburg_UtcDifference
        drw69("UtcNow") = Date.UtcNow
        drw69("UtcDiff") = Date.UtcNow.AddHours(Ekaterinburg_UtcDifference)
        drw69("UtcDayLght") = Date.UtcNow.AddHours(Ekaterinburg_UtcDifference + 1)
        ' UtcNowStr is formatted from the fixed offset and never from the TimeZoneID_CTBSTZI
        ' value. When the destination is in its daylight period, the text can differ by an hour
        ' from this row's converted Date.
        drw69("UtcNowStr") = Format(Date.UtcNow.AddHours(Ekaterinburg_UtcDifference), DateFormat)
        drw69("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Ekaterinburg Standard Time")
        dtReturn.Rows.Add(drw69)
        ' ---------------------------
        Dim drw70 As DataRow = dtReturn.NewRow()
        drw70("ID") = 74
        drw70("UtcDestTimeZones") = "Myanmar Standard Time"
        drw70("UtcZoneName") = "Myanmar"
        drw70("UtcDifference") = Myanmar_UtcDifference
        drw70("UtcNow") = Date.UtcNow
        drw70("UtcDiff") = Date.UtcNow.AddHours(Myanmar_UtcDifference)
        drw70("UtcDayLght") = Date.UtcNow.AddHours(Myanmar_UtcDifference + 1)
        drw70("UtcNowStr") = Format(Date.UtcNow.AddHours(Myanmar_UtcDifference), DateFormat)
        drw70("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Myanmar Standard Time")
        dtReturn.Rows.Add(drw70)
        ' ---------------------------
        Dim drw75 As DataRow = dtReturn.NewRow()
        drw75("ID") = 75
        drw75("UtcDestTimeZones") = "SE Asia Standard Time"
        ' SE_Asia keeps the id's two-letter prefix. LIKE '*Asia' also returns Central_Asia,
        ' N_Central_Asia and North_Asia, but not North_Asia_East.
        drw75("UtcZoneName") = "SE_Asia"
        drw75("UtcDifference") = SE_Asia_UtcDifference
        drw75("UtcNow") = Date.UtcNow
        drw75("UtcDiff") = Date.UtcNow.AddHours(SE_Asia_UtcDifference)
        drw75("UtcDayLght") = Date.UtcNow.AddHours(SE_Asia_UtcDifference + 1)
        drw75("UtcNowStr") = Format(Date.UtcNow.AddHours(SE_Asia_UtcDifference), DateFormat)
        drw75("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="SE Asia Standard Time")
        dtReturn.Rows.Add(drw75)
        ' ---------------------------
        Dim drw71 As DataRow = dtReturn.NewRow()
        drw71("ID") = 76
        ' "N." with its dot is part of the id. The display name and constant write it as N_.
        drw71("UtcDestTimeZones") = "N. Central Asia Standard Time"
        drw71("UtcZoneName") = "N_Central_Asia"
        drw71("UtcDifference") = N_Central_Asia_UtcDifference
        drw71("UtcNow") = Date.UtcNow
        drw71("UtcDiff") = Date.UtcNow.AddHours(N_Central_Asia_UtcDifference)
        drw71("UtcDayLght") = Date.UtcNow.AddHours(N_Central_Asia_UtcDifference + 1)
        drw71("UtcNowStr") = Format(Date.UtcNow.AddHours(N_Central_Asia_UtcDifference), DateFormat)
        drw71("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="N. Central Asia Standard Time")
        dtReturn.Rows.Add(drw71)
        ' ---------------------------
        Dim drw33_77 As DataRow = dtReturn.NewRow()
        drw33_77("ID") = 77
        drw33_77("UtcDestTimeZones") = "China Standard Time"
        drw33_77("UtcZoneName") = "China"
        drw33_77("UtcDifference") = China_UtcDifference
        drw33_77("UtcNow") = Date.UtcNow
        ' Two rows whose constants are equal produce equal UtcDiff values only up to read timing.
        ' Grouping rows by UtcDiff therefore needs the values rounded, for example to the minute.
        drw33_77("UtcDiff") = Date.UtcNow.AddHours(China_UtcDifference)
        drw33_77("UtcDayLght") = Date.UtcNow.AddHours(China_UtcDifference + 1)
        drw33_77("UtcNowStr") = Format(Date.UtcNow.AddHours(China_UtcDifference), DateFormat)
        drw33_77("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="China Standard Time")
        dtReturn.Rows.Add(drw33_77)
        ' ---------------------------
        Dim drw73 As DataRow = dtReturn.NewRow()
        drw73("ID") = 78
        drw73("UtcDestTimeZones") = "North Asia Standard Time"
        ' North_Asia is a prefix of North_Asia_East. LIKE 'North_Asia*' returns both rows, and
        ' equality returns only this one.
        drw73("UtcZoneName") = "North_Asia"
        drw73("UtcDifference") = North_Asia_UtcDifference
        drw73("UtcNow") = Date.UtcNow
        drw73("UtcDiff") = Date.UtcNow.AddHours(North_Asia_UtcDifference)
        drw73("UtcDayLght") = Date.UtcNow.AddHours(North_Asia_UtcDifference + 1)
        drw73("UtcNowStr") = Format(Date.UtcNow.AddHours(North_Asia_UtcDifference), DateFormat)
        drw73("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="North Asia Standard Time")
        dtReturn.Rows.Add(drw73)
        ' ---------------------------
        Dim drw59_80 As DataRow = dtReturn.NewRow()
        drw59_80("ID") = 79
        drw59_80("UtcDestTimeZones") = "Singapore Standard Time"
        drw59_80("UtcZoneName") = "Singapore"
        drw59_80("UtcDifference") = Singapore_UtcDifference
        drw59_80("UtcNow") = Date.UtcNow
        drw59_80("UtcDiff") = Date.UtcNow.AddHours(Singapore_UtcDifference)
        drw59_80("UtcDayLght") = Date.UtcNow.AddHours(Singapore_UtcDifference + 1)
        drw59_80("UtcNowStr") = Format(Date.UtcNow.AddHours(Singapore_UtcDifference), DateFormat)
        drw59_80("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Singapore Standard Time")
        dtReturn.Rows.Add(drw59_80)
        ' ---------------------------
        Dim drw74 As DataRow = dtReturn.NewRow()
        drw74("ID") = 80
        drw74("UtcDestTimeZones") = "W. Australia Standard Time"
        ' W_Australia, Cen_Australia and E_Australia contain the word Australia, while AUS_Central
        ' and AUS_Eastern use AUS. A filter on Australia alone misses those two.
        drw74("UtcZoneName") = "W_Australia"
        drw74("UtcDifference") = W_Australia_UtcDifference
        drw74("UtcNow") = Date.UtcNow
        drw74("UtcDiff") = Date.UtcNow.AddHours(W_Australia_UtcDifference)
        drw74("UtcDayLght") = Date.UtcNow.AddHours(W_Australia_UtcDifference + 1)
        drw74("UtcNowStr") = Format(Date.UtcNow.AddHours(W_Australia_UtcDifference), DateFormat)
        drw74("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="W. Australia Standard Time")
        dtReturn.Rows.Add(drw74)
        ' ---------------------------
        Dim drw79 As DataRow = dtReturn.NewRow()
        drw79("ID") = 81
        drw79("UtcDestTimeZones") = "Taipei Standard Time"
        drw79("UtcZoneName") = "Taipei"
        drw79("UtcDifference") = Taipei_UtcDifference
        drw79("UtcNow") = Date.UtcNow
        drw79("UtcDiff") = Date.UtcNow.AddHours(Taipei_UtcDifference)
        drw79("UtcDayLght") = Date.UtcNow.AddHours(Taipei_UtcDifference + 1)
        drw79("UtcNowStr") = Format(Date.UtcNow.AddHours(Taipei_UtcDifference), DateFormat)
        drw79("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Taipei Standard Time")
        dtReturn.Rows.Add(drw79)
        ' ---------------------------
        Dim drw80 As DataRow = dtReturn.NewRow()
        drw80("ID") = 82
        drw80("UtcDestTimeZones") = "Ulaanbaatar Standard Time"
        drw80("UtcZoneName") = "Ulaanbaatar"
        drw80("UtcDifference") = Ulaanbaatar_UtcDifference
        drw80("UtcNow") = Date.UtcNow
        drw80("UtcDiff") = Date.UtcNow.AddHours(Ulaanbaatar_UtcDifference)
        drw80("UtcDayLght") = Date.UtcNow.AddHours(Ulaanbaatar_UtcDifference + 1)
        drw80("UtcNowStr") = Format(Date.UtcNow.AddHours(Ulaanbaatar_UtcDifference), DateFormat)
        drw80("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Ulaanbaatar Standard Time")
        dtReturn.Rows.Add(drw80)
        ' ---------------------------
        Dim drw72 As DataRow = dtReturn.NewRow()
        drw72("ID") = 83
        drw72("UtcDestTimeZones") = "North Asia East Standard Time"
        drw72("UtcZoneName") = "North_Asia_East"
        drw72("UtcDifference") = North_Asia_East_UtcDifference
        drw72("UtcNow") = Date.UtcNow
        drw72("UtcDiff") = Date.UtcNow.AddHours(North_Asia_East_UtcDifference)
        drw72("UtcDayLght") = Date.UtcNow.AddHours(North_Asia_East_UtcDifference + 1)
        drw72("UtcNowStr") = Format(Date.UtcNow.AddHours(North_Asia_East_UtcDifference), DateFormat)
        drw72("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="North Asia East Standard Time")
        dtReturn.Rows.Add(drw72)
        ' ---------------------------
        Dim drw81 As DataRow = dtReturn.NewRow()
        drw81("ID") = 84
        ' The id names Tokyo, but the display name and constant use Japan. Adding or renaming a
        ' row here means keeping all three in step by hand.
        drw81("UtcDestTimeZones") = "Tokyo Standard Time"
        drw81("UtcZoneName") = "Japan"
        drw81("UtcDifference") = Japan_UtcDifference
        drw81("UtcNow") = Date.UtcNow
        drw81("UtcDiff") = Date.UtcNow.AddHours(Japan_UtcDifference)
        drw81("UtcDayLght") = Date.UtcNow.AddHours(Japan_UtcDifference + 1)
        drw81("UtcNowStr") = Format(Date.UtcNow.AddHours(Japan_UtcDifference), DateFormat)
        drw81("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Tokyo Standard Time")
        dtReturn.Rows.Add(drw81)
        ' ---------------------------
        Dim drw83 As DataRow = dtReturn.NewRow()
        drw83("ID") = 85
        drw83("UtcDestTimeZones") = "Korea Standard Time"
        drw83("UtcZoneName") = "Korea"
        drw83("UtcDifference") = Korea_UtcDifference
        drw83("UtcNow") = Date.UtcNow
        drw83("UtcDiff") = Date.UtcNow.AddHours(Korea_UtcDifference)
        drw83("UtcDayLght") = Date.UtcNow.AddHours(Korea_UtcDifference + 1)
        drw83("UtcNowStr") = Format(Date.UtcNow.AddHours(Korea_UtcDifference), DateFormat)
        drw83("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Korea Standard Time")
        dtReturn.Rows.Add(drw83)
        ' ---------------------------
        Dim drw78 As DataRow = dtReturn.NewRow()
        drw78("ID") = 86
        ' "Cen." is written this way in the id itself. It differs from "Central" in the Central
        ' Australia-style names, so the two spellings are not interchangeable.
        drw78("UtcDestTimeZones") = "Cen. Australia Standard Time"
        drw78("UtcZoneName") = "Cen_Australia"
        drw78("UtcDifference") = Cen_Australia_UtcDifference
        drw78("UtcNow") = Date.UtcNow
        drw78("UtcDiff") = Date.UtcNow.AddHours(Cen_Australia_UtcDifference)
        drw78("UtcDayLght") = Date.UtcNow.AddHours(Cen_Australia_UtcDifference + 1)
        drw78("UtcNowStr") = Format(Date.UtcNow.AddHours(Cen_Australia_UtcDifference), DateFormat)
        drw78("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Cen. Australia Standard Time")
        dtReturn.Rows.Add(drw78)
        ' ---------------------------
        Dim drw85 As DataRow = dtReturn.NewRow()
        drw85("ID") = 87
        drw85("UtcDestTimeZones") = "AUS Central Standard Time"
        drw85("UtcZoneName") = "AUS_Central"
        ' Each row reads its constant by name. Two rows may hold equal values, and nothing in this
        ' method compares constants across rows or checks them against the ids.
        drw85("UtcDifference") = AUS_Central_UtcDifference
        drw85("UtcNow") = Date.UtcNow
        drw85("UtcDiff") = Date.UtcNow.AddHours(AUS_Central_UtcDifference)
        drw85("UtcDayLght") = Date.UtcNow.AddHours(AUS_Central_UtcDifference + 1)
        drw85("UtcNowStr") = Format(Date.UtcNow.AddHours(AUS_Central_UtcDifference), DateFormat)
        drw85("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="AUS Central Standard Time")
        dtReturn.Rows.Add(drw85)
        ' ---------------------------
        Dim drw77 As DataRow = dtReturn.NewRow()
        drw77("ID") = 88
        drw77("UtcDestTimeZones") = "E. Australia Standard Time"
        drw77("UtcZoneName") = "E_Australia"
        drw77("UtcDifference") = E_Australia_UtcDifference
        drw77("UtcNow") = Date.UtcNow
        drw77("UtcDiff") = Date.UtcNow.AddHours(E_Australia_UtcDifference)
        drw77("UtcDayLght") = Date.UtcNow.AddHours(E_Australia_UtcDifference + 1)
        drw77("UtcNowStr") = Format(Date.UtcNow.AddHours(E_Australia_UtcDifference), DateFormat)
        drw77("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="E. Australia Standard Time")
        dtReturn.Rows.Add(drw77)
        ' ---------------------------
        Dim drw82 As DataRow = dtReturn.NewRow()
        drw82("ID") = 89
        drw82("UtcDestTimeZones") = "AUS Eastern Standard Time"
        drw82("UtcZoneName") = "AUS_Eastern"
        drw82("UtcDifference") = AUS_Eastern_UtcDifference
        drw82("UtcNow") = Date.UtcNow
        drw82("UtcDiff") = Date.UtcNow.AddHours(AUS_Eastern_UtcDifference)
        drw82("UtcDayLght") = Date.UtcNow.AddHours(AUS_Eastern_UtcDifference + 1)
        drw82("UtcNowStr") = Format(Date.UtcNow.AddHours(AUS_Eastern_UtcDifference), DateFormat)
        drw82("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="AUS Eastern Standard Time")
        dtReturn.Rows.Add(drw82)
        ' ---------------------------
        Dim drw84 As DataRow = dtReturn.NewRow()
        drw84("ID") = 90
        ' West Pacific, Central Pacific, Pacific and Pacific SA are four separate ids in this
        ' table. The word Pacific alone does not identify a row.
        drw84("UtcDestTimeZones") = "West Pacific Standard Time"
        drw84("UtcZoneName") = "West_Pacific"
        drw84("UtcDifference") = West_Pacific_UtcDifference
        drw84("UtcNow") = Date.UtcNow
        drw84("UtcDiff") = Date.UtcNow.AddHours(West_Pacific_UtcDifference)
        drw84("UtcDayLght") = Date.UtcNow.AddHours(West_Pacific_UtcDifference + 1)
        drw84("UtcNowStr") = Format(Date.UtcNow.AddHours(West_Pacific_UtcDifference), DateFormat)
        drw84("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="West Pacific Standard Time")
        dtReturn.Rows.Add(drw84)
        ' ---------------------------
        Dim drw76 As DataRow = dtReturn.NewRow()
        drw76("ID") = 91
        drw76("UtcDestTimeZones") = "Tasmania Standard Time"
        drw76("UtcZoneName") = "Tasmania"
        drw76("UtcDifference") = Tasmania_UtcDifference
        drw76("UtcNow") = Date.UtcNow
        drw76("UtcDiff") = Date.UtcNow.AddHours(Tasmania_UtcDifference)
        drw76("UtcDayLght") = Date.UtcNow.AddHours(Tasmania_UtcDifference + 1)
        drw76("UtcNowStr") = Format(Date.UtcNow.AddHours(Tasmania_UtcDifference), DateFormat)
        drw76("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Tasmania Standard Time")
        dtReturn.Rows.Add(drw76)
        ' ---------------------------
        Dim drw86 As DataRow = dtReturn.NewRow()
        drw86("ID") = 92
        drw86("UtcDestTimeZones") = "Yakutsk Standard Time"
        drw86("UtcZoneName") = "Yakutsk"
        drw86("UtcDifference") = Yakutsk_UtcDifference
        drw86("UtcNow") = Date.UtcNow
        drw86("UtcDiff") = Date.UtcNow.AddHours(Yakutsk_UtcDifference)
        drw86("UtcDayLght") = Date.UtcNow.AddHours(Yakutsk_UtcDifference + 1)
        drw86("UtcNowStr") = Format(Date.UtcNow.AddHours(Yakutsk_UtcDifference), DateFormat)
        ' When the destination is many hours ahead of the local zone, the converted Date can fall
        ' on the next calendar day. Only this Date value shows that; UtcNowStr is formatted from
        ' the fixed offset, not from this column.
        drw86("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Yakutsk Standard Time")
        dtReturn.Rows.Add(drw86)
        ' ---------------------------
        Dim drw66_93 As DataRow = dtReturn.NewRow()
        drw66_93("ID") = 93
        drw66_93("UtcDestTimeZones") = "Central Pacific Standard Time"
        drw66_93("UtcZoneName") = "Central_Pacific"
        drw66_93("UtcDifference") = Central_Pacific_UtcDifference
        drw66_93("UtcNow") = Date.UtcNow
        drw66_93("UtcDiff") = Date.UtcNow.AddHours(Central_Pacific_UtcDifference)
        drw66_93("UtcDayLght") = Date.UtcNow.AddHours(Central_Pacific_UtcDifference + 1)
        drw66_93("UtcNowStr") = Format(Date.UtcNow.AddHours(Central_Pacific_UtcDifference), DateFormat)
        drw66_93("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Central Pacific Standard Time")
        dtReturn.Rows.Add(drw66_93)
        ' ---------------------------
        Dim drw88 As DataRow = dtReturn.NewRow()
        drw88("ID") = 94
        drw88("UtcDestTimeZones") = "Vladivostok Standard Time"
        drw88("UtcZoneName") = "Vladivostok"
        drw88("UtcDifference") = Vladivostok_UtcDifference
        drw88("UtcNow") = Date.UtcNow
        drw88("UtcDiff") = Date.UtcNow.AddHours(Vladivostok_UtcDifference)
        drw88("UtcDayLght") = Date.UtcNow.AddHours(Vladivostok_UtcDifference + 1)
        drw88("UtcNowStr") = Format(Date.UtcNow.AddHours(Vladivostok_UtcDifference), DateFormat)
        drw88("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Vladivostok Standard Time")
        dtReturn.Rows.Add(drw88)
        ' ---------------------------
        Dim drw89 As DataRow = dtReturn.NewRow()
        drw89("ID") = 95
        drw89("UtcDestTimeZones") = "New Zealand Standard Time"
        drw89("UtcZoneName") = "New_Zealand"
        drw89("UtcDifference") = New_Zealand_UtcDifference
        drw89("UtcNow") = Date.UtcNow
        drw89("UtcDiff") = Date.UtcNow.AddHours(New_Zealand_UtcDifference)
        ' A large positive offset pushes the result past midnight. With UtcNow at 13:00 and an
        ' offset such as 12, UtcDiff is 01:00 on the next day and UtcDayLght is 02:00.
        drw89("UtcDayLght") = Date.UtcNow.AddHours(New_Zealand_UtcDifference + 1)
        drw89("UtcNowStr") = Format(Date.UtcNow.AddHours(New_Zealand_UtcDifference), DateFormat)
        drw89("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="New Zealand Standard Time")
        dtReturn.Rows.Add(drw89)
        ' ---------------------------
        Dim drw2_12 As DataRow = dtReturn.NewRow()
        drw2_12("ID") = 96
        drw2_12("UtcDestTimeZones") = "UTC+12"
        ' The display name has the same shape as the UTC-11 row's, with no sign in it. Only the id
        ' and the constant's value tell this row apart from a negative offset.
        drw2_12("UtcZoneName") = "Coordinated_Universal_Time_12"
        drw2_12("UtcDifference") = Coordinated_Universal_Time_12_UtcDifference
        drw2_12("UtcNow") = Date.UtcNow
        drw2_12("UtcDiff") = Date.UtcNow.AddHours(Coordinated_Universal_Time_12_UtcDifference)
        drw2_12("UtcDayLght") = Date.UtcNow.AddHours(Coordinated_Universal_Time_12_UtcDifference + 1)
        drw2_12("UtcNowStr") = Format(Date.UtcNow.AddHours(Coordinated_Universal_Time_12_UtcDifference), DateFormat)
        drw2_12("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="UTC+12")
        dtReturn.Rows.Add(drw2_12)
        ' ---------------------------
        Dim drw83_97 As DataRow = dtReturn.NewRow()
        drw83_97("ID") = 97
        drw83_97("UtcDestTimeZones") = "Fiji Standard Time"
        drw83_97("UtcZoneName") = "Fiji"
        drw83_97("UtcDifference") = Fiji_UtcDifference
        drw83_97("UtcNow") = Date.UtcNow
        drw83_97("UtcDiff") = Date.UtcNow.AddHours(Fiji_UtcDifference)
        drw83_97("UtcDayLght") = Date.UtcNow.AddHours(Fiji_UtcDifference + 1)
        drw83_97("UtcNowStr") = Format(Date.UtcNow.AddHours(Fiji_UtcDifference), DateFormat)
        ' Rows near the end convert from their own local readings, taken later than those of the
        ' first rows. The spread between the first and last converted values includes the time the
        ' method took to reach this row, as well as the offsets.
        drw83_97("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Fiji Standard Time")
        dtReturn.Rows.Add(drw83_97)
        ' ---------------------------
        Dim drw87 As DataRow = dtReturn.NewRow()
        drw87("ID") = 98
        drw87("UtcDestTimeZones") = "Magadan Standard Time"
        drw87("UtcZoneName") = "Magadan"
        drw87("UtcDifference") = Magadan_UtcDifference
        drw87("UtcNow") = Date.UtcNow
        drw87("UtcDiff") = Date.UtcNow.AddHours(Magadan_UtcDifference)
        drw87("UtcDayLght") = Date.UtcNow.AddHours(Magadan_UtcDifference + 1)
        drw87("UtcNowStr") = Format(Date.UtcNow.AddHours(Magadan_UtcDifference), DateFormat)
        drw87("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Magadan Standard Time")
        dtReturn.Rows.Add(drw87)
        ' ---------------------------
        Dim drw85_99 As DataRow = dtReturn.NewRow()
        drw85_99("ID") = 99
        drw85_99("UtcDestTimeZones") = "Tonga Standard Time"
        drw85_99("UtcZoneName") = "Tonga"
        drw85_99("UtcDifference") = Tonga_UtcDifference
        drw85_99("UtcNow") = Date.UtcNow
        drw85_99("UtcDiff") = Date.UtcNow.AddHours(Tonga_UtcDifference)
        ' With an offset such as 13, UtcDayLght adds 14 hours. With UtcNow at 11:00 that gives
        ' 01:00 on the next day, while UtcDiff gives 00:00 on the next day.
        drw85_99("UtcDayLght") = Date.UtcNow.AddHours(Tonga_UtcDifference + 1)
        drw85_99("UtcNowStr") = Format(Date.UtcNow.AddHours(Tonga_UtcDifference), DateFormat)
        drw85_99("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Tonga Standard Time")
        dtReturn.Rows.Add(drw85_99)
        ' ---------------------------
        Dim drw49_100 As DataRow = dtReturn.NewRow()
        drw49_100("ID") = 100
        ' This is ID 100, the last row. A row appended after it takes 101 and goes directly above
        ' the Return.
        drw49_100("UtcDestTimeZones") = "Samoa Standard Time"
        drw49_100("UtcZoneName") = "Samoa"
        drw49_100("UtcDifference") = Samoa_UtcDifference
        drw49_100("UtcNow") = Date.UtcNow
        drw49_100("UtcDiff") = Date.UtcNow.AddHours(Samoa_UtcDifference)
        drw49_100("UtcDayLght") = Date.UtcNow.AddHours(Samoa_UtcDifference + 1)
        drw49_100("UtcNowStr") = Format(Date.UtcNow.AddHours(Samoa_UtcDifference), DateFormat)
        drw49_100("TimeZoneID_CTBSTZI") = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(
            dateTime:=DateTime.Now,
            sourceTimeZoneId:=TimeZoneInfo.Local.Id,
            destinationTimeZoneId:="Samoa Standard Time")
        ' After this Add, Rows.Count is 100. The table has a name, so WriteXml can write it
        ' directly without placing it in a DataSet first.
        dtReturn.Rows.Add(drw49_100)
        ' Every row is still in the Added state because AcceptChanges is never called. GetChanges
        ' therefore returns all 100 rows, and a data adapter handed this table would treat each
        ' one as an insert. Code that only reads or displays the table is not affected.
        Return dtReturn
    End Function

#End Region

End Class
