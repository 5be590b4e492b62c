' Turns short hexadecimal code strings from tachograph data into readable descriptions, using
' eight in-memory code tables. The constructor calls each table builder once and stores the
' results in one DataSet, so every later call to GetDescription uses the same fixed tables for the
' life of the instance. Each builder makes a two-column table whose string "Code" column is the
' primary key, so GetDescription can find a code with a keyed Rows.Find instead of a scan. An
' unknown table name or an absent code gives an empty string rather than an error, so callers must
' pass codes in exactly the text form each table stores.
Namespace TachoFileViewer
Public Class Lookup
    ''' <summary>
    ''' Holds every code table built by the constructor, addressed by table name. It is filled once
    ''' in New and nothing here changes it afterwards, so all lookups on one instance see the same
    ''' data.
    ''' </summary>
    Private ds As New DataSet
    ''' <summary>
    ''' Builds all eight tables up front, so each new Lookup repeats the work of creating several
    ''' hundred rows. Each table needs a distinct name, because adding a second table with a name
    ''' the DataSet already holds throws and would abort construction. The order of the Add calls
    ''' does not affect lookups, which go by name.
    ''' </summary>
    Public Sub New()
        ds.Tables.Add(Load_CalibrationPurpose)
        ds.Tables.Add(Load_EventFaultType)
        ds.Tables.Add(Load_EventFaultPurpose)
        ds.Tables.Add(Load_Nation)
        ds.Tables.Add(Load_SpecificCondition)
        ds.Tables.Add(Load_EquipmentType)
        ds.Tables.Add(Load_TachographCardContents)
        ds.Tables.Add(Load_Region)
    End Sub

    ''' <summary>
    ''' Resolves a code to its text in two keyed steps: first the table is picked out of ds by
    ''' TableName, then the row is located by primary key. For example, GetDescription("Nation",
    ''' "0D") finds the Nation table, and Rows.Find locates the row whose Code is "0D" and returns
    ''' "Germany". A table name that is not one of the eight and a code with no row both return ""
    ''' rather than Nothing or an exception, so an empty result does not tell the caller which case
    ''' happened.
    ''' </summary>
    Public Function GetDescription(ByVal TableName As String, ByVal HexCode As String) As String
        ' The DataSet's string indexer returns Nothing for a name it does not hold, and the
        ' following test relies on that to fall through to the empty result.
        Dim t = ds.Tables(TableName)
        If Not t Is Nothing Then
            ' Find takes one value per primary key column, and every table here keys on the single
            ' Code column, hence the one-element array. Matching is on the stored text, so the
            ' caller's formatting must agree with the table: "6" finds Vehicle Unit in
            ' EquipmentType but "06" finds nothing there, while Nation needs "06" and not "6".
            ' String comparison follows the table's CaseSensitive setting, which this code never
            ' changes.
            Dim row As DataRow = t.Rows.Find(New String() {HexCode})
            If Not row Is Nothing Then
                ' The column value comes back as Object and is converted to String on return.
                ' Every row added by the builders supplies a Description, so a found row always
                ' yields non-empty text.
                Return row("Description")
            Else
                ' The code is not in the chosen table, for example "40" in Nation, whose rows jump
                ' from "33" straight to "FD".
                Return ""
            End If
        Else
            ' TableName matched no table in ds, so a misspelled name ends here without any error.
            Return ""
        End If
    End Function


    ''' <summary>
    ''' Every builder follows the same pattern: create a named table, add a Code column (a string by
    ''' default) and make it the sole primary key, add a Description column, then add rows as (code,
    ''' description) pairs. Setting the primary key makes Code unique and non-null, so adding a
    ''' second row with an existing code throws and would stop the constructor. This table covers
    ''' only codes "00" to "04", so any higher code gives "" from GetDescription.
    ''' </summary>
    Function Load_CalibrationPurpose() As DataTable
        Dim t As New DataTable("CalibrationPurpose")
        ' A one-slot array is used because PrimaryKey expects an array of columns even when the
        ' key is a single column.
        Dim pk(0) As DataColumn
        Dim c As DataColumn
        ' The column object is kept in c so that the same instance is both added to the table and
        ' placed in the key array. The key must name a column that already belongs to the table.
        c = New DataColumn("Code") : t.Columns.Add(c) : pk(0) = c
        t.Columns.Add("Description")
        ' Setting the key before any row is added means a duplicate code is rejected by the
        ' Rows.Add call that introduces it, rather than only when the key is set.
        t.PrimaryKey = pk
        ' Rows.Add maps its arguments to columns by position, so the code must come first and the
        ' text second to land in Code and Description.
        t.Rows.Add("00", "Reserved Value")
        t.Rows.Add("01", "Activation: recording of calibration parameters known at the moment of activation")
        t.Rows.Add("02", "First Installation: first calibration of the VU after its activation")
        t.Rows.Add("03", "Installation: first calibration of the VU in the current vehicle")
        t.Rows.Add("04", "Periodic Inspection")
        ' The table is returned unattached, and the constructor adds it to ds. Calling a builder
        ' again later returns a fresh copy that GetDescription never sees.
        Return t
    End Function

    ''' <summary>
    ''' Lists all 256 two-digit uppercase hex codes from "00" to "FF". The high digit groups the
    ''' meaning: 0x general events, 1x vehicle-unit security breach attempts, 2x sensor security
    ''' breach attempts, 3x recording equipment faults and 4x card faults. Unassigned codes in each
    ''' group are marked reserved, and 80 to FF are all manufacturer specific.
    ''' </summary>
    Function Load_EventFaultType() As DataTable
        Dim t As New DataTable("EventFaultType")
        Dim pk(0) As DataColumn
        Dim c As DataColumn
        c = New DataColumn("Code") : t.Columns.Add(c) : pk(0) = c
        t.Columns.Add("Description")
        t.PrimaryKey = pk
        ' Worked example: a byte of 5 passed as "05" returns "General event - Card insertion while
        ' driving".
        t.Rows.Add("00", "General event - No further details")
        t.Rows.Add("01", "General event - Insertion of a non-valid card")
        t.Rows.Add("02", "General event - Card conflict")
        t.Rows.Add("03", "General event - Time overlap")
        t.Rows.Add("04", "General event - Driving without an appropriate card")
        t.Rows.Add("05", "General event - Card insertion while driving")
        t.Rows.Add("06", "General event - Last card session not correctly closed")
        t.Rows.Add("07", "General event - Over speeding")
        t.Rows.Add("08", "General event - Power supply interruption")
        t.Rows.Add("09", "General event - Motion data error")
        ' Codes 0A to 0F complete the first group, so the table has no gaps within it.
        t.Rows.Add("0A", "Reserved for future use")
        t.Rows.Add("0B", "Reserved for future use")
        t.Rows.Add("0C", "Reserved for future use")
        t.Rows.Add("0D", "Reserved for future use")
        t.Rows.Add("0E", "Reserved for future use")
        t.Rows.Add("0F", "Reserved for future use")
        ' Start of the 1x group. Defined codes run from 10 to 18, and "12", for example, resolves
        ' to a vehicle-unit tachograph card authentication failure.
        t.Rows.Add("10", "Vehicle unit related security breach attempt event - No further details")
        t.Rows.Add("11", "Vehicle unit related security breach attempt event - Motion sensor authentication failure")
        t.Rows.Add("12", "Vehicle unit related security breach attempt event - Tachograph card authentication failure")
        t.Rows.Add("13", "Vehicle unit related security breach attempt event - Unauthorised change of motion sensor")
        t.Rows.Add("14", "Vehicle unit related security breach attempt event - Card data input integrity error")
        t.Rows.Add("15", "Vehicle unit related security breach attempt event - Stored user data integrity error")
        t.Rows.Add("16", "Vehicle unit related security breach attempt event - Internal data transfer error")
        t.Rows.Add("17", "Vehicle unit related security breach attempt event - Unauthorised case opening")
        t.Rows.Add("18", "Vehicle unit related security breach attempt event - Hardware sabotage")
        t.Rows.Add("19", "Reserved for future use")
        t.Rows.Add("1A", "Reserved for future use")
        t.Rows.Add("1B", "Reserved for future use")
        t.Rows.Add("1C", "Reserved for future use")
        t.Rows.Add("1D", "Reserved for future use")
        t.Rows.Add("1E", "Reserved for future use")
        t.Rows.Add("1F", "Reserved for future use")
        ' Start of the 2x group, which uses only six codes, 20 to 25, before its reserved range.
        t.Rows.Add("20", "Sensor related security breach attempt event - No further details")
        t.Rows.Add("21", "Sensor related security breach attempt event - Authentication failure")
        t.Rows.Add("22", "Sensor related security breach attempt event - Stored data integrity error")
        t.Rows.Add("23", "Sensor related security breach attempt event - Internal data transfer error")
        t.Rows.Add("24", "Sensor related security breach attempt event - Unauthorised case opening")
        t.Rows.Add("25", "Sensor related security breach attempt event - Hardware sabotage")
        t.Rows.Add("26", "Reserved for future use")
        t.Rows.Add("27", "Reserved for future use")
        t.Rows.Add("28", "Reserved for future use")
        t.Rows.Add("29", "Reserved for future use")
        t.Rows.Add("2A", "Reserved for future use")
        t.Rows.Add("2B", "Reserved for future use")
        t.Rows.Add("2C", "Reserved for future use")
        t.Rows.Add("2D", "Reserved for future use")
        t.Rows.Add("2E", "Reserved for future use")
        t.Rows.Add("2F", "Reserved for future use")
        ' Start of the 3x group of recording equipment faults, which defines codes 30 to 35.
        t.Rows.Add("30", "Recording equipment fault - No further details")
        t.Rows.Add("31", "Recording equipment fault - VU internal fault")
        t.Rows.Add("32", "Recording equipment fault - Printer fault")
        t.Rows.Add("33", "Recording equipment fault - Display fault")
        t.Rows.Add("34", "Recording equipment fault - Downloading fault")
        t.Rows.Add("35", "Recording equipment fault - Sensor fault")
        t.Rows.Add("36", "Reserved for future use")
        t.Rows.Add("37", "Reserved for future use")
        t.Rows.Add("38", "Reserved for future use")
        t.Rows.Add("39", "Reserved for future use")
        t.Rows.Add("3A", "Reserved for future use")
        t.Rows.Add("3B", "Reserved for future use")
        t.Rows.Add("3C", "Reserved for future use")
        t.Rows.Add("3D", "Reserved for future use")
        t.Rows.Add("3E", "Reserved for future use")
        t.Rows.Add("3F", "Reserved for future use")
        ' Only "40" has a card fault meaning; 41 to 7F are all reserved.
        t.Rows.Add("40", "Card fault - No further details")
        t.Rows.Add("41", "Reserved for future use")
        t.Rows.Add("42", "Reserved for future use")
        t.Rows.Add("43", "Reserved for future use")
        t.Rows.Add("44", "Reserved for future use")
        t.Rows.Add("45", "Reserved for future use")
        t.Rows.Add("46", "Reserved for future use")
        t.Rows.Add("47", "Reserved for future use")
        t.Rows.Add("48", "Reserved for future use")
        t.Rows.Add("49", "Reserved for future use")
        t.Rows.Add("4A", "Reserved for future use")
        t.Rows.Add("4B", "Reserved for future use")
        t.Rows.Add("4C", "Reserved for future use")
        t.Rows.Add("4D", "Reserved for future use")
        t.Rows.Add("4E", "Reserved for future use")
        t.Rows.Add("4F", "Reserved for future use")
        t.Rows.Add("50", "Reserved for future use")
        t.Rows.Add("51", "Reserved for future use")
        t.Rows.Add("52", "Reserved for future use")
        t.Rows.Add("53", "Reserved for future use")
        t.Rows.Add("54", "Reserved for future use")
        t.Rows.Add("55", "Reserved for future use")
        t.Rows.Add("56", "Reserved for future use")
        t.Rows.Add("57", "Reserved for future use")
        t.Rows.Add("58", "Reserved for future use")
        t.Rows.Add("59", "Reserved for future use")
        t.Rows.Add("5A", "Reserved for future use")
        t.Rows.Add("5B", "Reserved for future use")
        t.Rows.Add("5C", "Reserved for future use")
        t.Rows.Add("5D", "Reserved for future use")
        t.Rows.Add("5E", "Reserved for future use")
        t.Rows.Add("5F", "Reserved for future use")
        t.Rows.Add("60", "Reserved for future use")
        t.Rows.Add("61", "Reserved for future use")
        t.Rows.Add("62", "Reserved for future use")
        t.Rows.Add("63", "Reserved for future use")
        t.Rows.Add("64", "Reserved for future use")
        t.Rows.Add("65", "Reserved for future use")
        t.Rows.Add("66", "Reserved for future use")
        t.Rows.Add("67", "Reserved for future use")
        t.Rows.Add("68", "Reserved for future use")
        t.Rows.Add("69", "Reserved for future use")
        t.Rows.Add("6A", "Reserved for future use")
        t.Rows.Add("6B", "Reserved for future use")
        t.Rows.Add("6C", "Reserved for future use")
        t.Rows.Add("6D", "Reserved for future use")
        t.Rows.Add("6E", "Reserved for future use")
        t.Rows.Add("6F", "Reserved for future use")
        t.Rows.Add("70", "Reserved for future use")
        t.Rows.Add("71", "Reserved for future use")
        t.Rows.Add("72", "Reserved for future use")
        t.Rows.Add("73", "Reserved for future use")
        t.Rows.Add("74", "Reserved for future use")
        t.Rows.Add("75", "Reserved for future use")
        t.Rows.Add("76", "Reserved for future use")
        t.Rows.Add("77", "Reserved for future use")
        t.Rows.Add("78", "Reserved for future use")
        t.Rows.Add("79", "Reserved for future use")
        t.Rows.Add("7A", "Reserved for future use")
        t.Rows.Add("7B", "Reserved for future use")
        t.Rows.Add("7C", "Reserved for future use")
        t.Rows.Add("7D", "Reserved for future use")
        t.Rows.Add("7E", "Reserved for future use")
        t.Rows.Add("7F", "Reserved for future use")
        ' From here to "FF" every code returns the same text, so the description alone cannot tell
        ' these codes apart.
        t.Rows.Add("80", "Manufacturer specific")
        t.Rows.Add("81", "Manufacturer specific")
        t.Rows.Add("82", "Manufacturer specific")
        t.Rows.Add("83", "Manufacturer specific")
        t.Rows.Add("84", "Manufacturer specific")
        t.Rows.Add("85", "Manufacturer specific")
        t.Rows.Add("86", "Manufacturer specific")
        t.Rows.Add("87", "Manufacturer specific")
        t.Rows.Add("88", "Manufacturer specific")
        t.Rows.Add("89", "Manufacturer specific")
        t.Rows.Add("8A", "Manufacturer specific")
        t.Rows.Add("8B", "Manufacturer specific")
        t.Rows.Add("8C", "Manufacturer specific")
        t.Rows.Add("8D", "Manufacturer specific")
        t.Rows.Add("8E", "Manufacturer specific")
        t.Rows.Add("8F", "Manufacturer specific")
        t.Rows.Add("90", "Manufacturer specific")
        t.Rows.Add("91", "Manufacturer specific")
        t.Rows.Add("92", "Manufacturer specific")
        t.Rows.Add("93", "Manufacturer specific")
        t.Rows.Add("94", "Manufacturer specific")
        t.Rows.Add("95", "Manufacturer specific")
        t.Rows.Add("96", "Manufacturer specific")
        t.Rows.Add("97", "Manufacturer specific")
        t.Rows.Add("98", "Manufacturer specific")
        t.Rows.Add("99", "Manufacturer specific")
        t.Rows.Add("9A", "Manufacturer specific")
        t.Rows.Add("9B", "Manufacturer specific")
        t.Rows.Add("9C", "Manufacturer specific")
        t.Rows.Add("9D", "Manufacturer specific")
        t.Rows.Add("9E", "Manufacturer specific")
        t.Rows.Add("9F", "Manufacturer specific")
        t.Rows.Add("A0", "Manufacturer specific")
        t.Rows.Add("A1", "Manufacturer specific")
        t.Rows.Add("A2", "Manufacturer specific")
        t.Rows.Add("A3", "Manufacturer specific")
        t.Rows.Add("A4", "Manufacturer specific")
        t.Rows.Add("A5", "Manufacturer specific")
        t.Rows.Add("A6", "Manufacturer specific")
        t.Rows.Add("A7", "Manufacturer specific")
        t.Rows.Add("A8", "Manufacturer specific")
        t.Rows.Add("A9", "Manufacturer specific")
        t.Rows.Add("AA", "Manufacturer specific")
        t.Rows.Add("AB", "Manufacturer specific")
        t.Rows.Add("AC", "Manufacturer specific")
        t.Rows.Add("AD", "Manufacturer specific")
        t.Rows.Add("AE", "Manufacturer specific")
        t.Rows.Add("AF", "Manufacturer specific")
        t.Rows.Add("B0", "Manufacturer specific")
        t.Rows.Add("B1", "Manufacturer specific")
        t.Rows.Add("B2", "Manufacturer specific")
        t.Rows.Add("B3", "Manufacturer specific")
        t.Rows.Add("B4", "Manufacturer specific")
        t.Rows.Add("B5", "Manufacturer specific")
        t.Rows.Add("B6", "Manufacturer specific")
        t.Rows.Add("B7", "Manufacturer specific")
        t.Rows.Add("B8", "Manufacturer specific")
        t.Rows.Add("B9", "Manufacturer specific")
        t.Rows.Add("BA", "Manufacturer specific")
        t.Rows.Add("BB", "Manufacturer specific")
        t.Rows.Add("BC", "Manufacturer specific")
        t.Rows.Add("BD", "Manufacturer specific")
        t.Rows.Add("BE", "Manufacturer specific")
        t.Rows.Add("BF", "Manufacturer specific")
        t.Rows.Add("C0", "Manufacturer specific")
        t.Rows.Add("C1", "Manufacturer specific")
        t.Rows.Add("C2", "Manufacturer specific")
        t.Rows.Add("C3", "Manufacturer specific")
        t.Rows.Add("C4", "Manufacturer specific")
        t.Rows.Add("C5", "Manufacturer specific")
        t.Rows.Add("C6", "Manufacturer specific")
        t.Rows.Add("C7", "Manufacturer specific")
        t.Rows.Add("C8", "Manufacturer specific")
        t.Rows.Add("C9", "Manufacturer specific")
        t.Rows.Add("CA", "Manufacturer specific")
        t.Rows.Add("CB", "Manufacturer specific")
        t.Rows.Add("CC", "Manufacturer specific")
        t.Rows.Add("CD", "Manufacturer specific")
        t.Rows.Add("CE", "Manufacturer specific")
        t.Rows.Add("CF", "Manufacturer specific")
        t.Rows.Add("D0", "Manufacturer specific")
        t.Rows.Add("D1", "Manufacturer specific")
        t.Rows.Add("D2", "Manufacturer specific")
        t.Rows.Add("D3", "Manufacturer specific")
        t.Rows.Add("D4", "Manufacturer specific")
        t.Rows.Add("D5", "Manufacturer specific")
        t.Rows.Add("D6", "Manufacturer specific")
        t.Rows.Add("D7", "Manufacturer specific")
        t.Rows.Add("D8", "Manufacturer specific")
        t.Rows.Add("D9", "Manufacturer specific")
        t.Rows.Add("DA", "Manufacturer specific")
        t.Rows.Add("DB", "Manufacturer specific")
        t.Rows.Add("DC", "Manufacturer specific")
        t.Rows.Add("DD", "Manufacturer specific")
        t.Rows.Add("DE", "Manufacturer specific")
        t.Rows.Add("DF", "Manufacturer specific")
        t.Rows.Add("E0", "Manufacturer specific")
        t.Rows.Add("E1", "Manufacturer specific")
        t.Rows.Add("E2", "Manufacturer specific")
        t.Rows.Add("E3", "Manufacturer specific")
        t.Rows.Add("E4", "Manufacturer specific")
        t.Rows.Add("E5", "Manufacturer specific")
        t.Rows.Add("E6", "Manufacturer specific")
        t.Rows.Add("E7", "Manufacturer specific")
        t.Rows.Add("E8", "Manufacturer specific")
        t.Rows.Add("E9", "Manufacturer specific")
        t.Rows.Add("EA", "Manufacturer specific")
        t.Rows.Add("EB", "Manufacturer specific")
        t.Rows.Add("EC", "Manufacturer specific")
        t.Rows.Add("ED", "Manufacturer specific")
        t.Rows.Add("EE", "Manufacturer specific")
        t.Rows.Add("EF", "Manufacturer specific")
        t.Rows.Add("F0", "Manufacturer specific")
        t.Rows.Add("F1", "Manufacturer specific")
        t.Rows.Add("F2", "Manufacturer specific")
        t.Rows.Add("F3", "Manufacturer specific")
        t.Rows.Add("F4", "Manufacturer specific")
        t.Rows.Add("F5", "Manufacturer specific")
        t.Rows.Add("F6", "Manufacturer specific")
        t.Rows.Add("F7", "Manufacturer specific")
        t.Rows.Add("F8", "Manufacturer specific")
        t.Rows.Add("F9", "Manufacturer specific")
        t.Rows.Add("FA", "Manufacturer specific")
        t.Rows.Add("FB", "Manufacturer specific")
        t.Rows.Add("FC", "Manufacturer specific")
        t.Rows.Add("FD", "Manufacturer specific")
        t.Rows.Add("FE", "Manufacturer specific")
        t.Rows.Add("FF", "Manufacturer specific")
        ' One row for each of the 256 codes, so any byte written as two uppercase hex digits
        ' resolves in this table.
        Return t
    End Function

    ''' <summary>
    ''' Also covers the full range "00" to "FF", but only "00" to "07" have distinct meanings. Codes
    ''' 08 to 7F are reserved, and 80 to FF are manufacturer specific.
    ''' </summary>
    Function Load_EventFaultPurpose() As DataTable
        Dim t As New DataTable("EventFaultPurpose")
        Dim pk(0) As DataColumn
        Dim c As DataColumn
        c = New DataColumn("Code") : t.Columns.Add(c) : pk(0) = c
        t.Columns.Add("Description")
        t.PrimaryKey = pk
        ' Purposes 00 to 06 name a rule by which a record was kept, such as most recent, longest
        ' or most serious, and 07 marks one still in progress.
        t.Rows.Add("00", "One of the 10 most recent (or last) events or faults")
        t.Rows.Add("01", "The longest event for one of the last 10 days of occurrence")
        t.Rows.Add("02", "One of the 5 longest events over the last 365 days")
        t.Rows.Add("03", "The last event for one of the last 10 days of occurrence")
        t.Rows.Add("04", "The most serious event for one of the last 10 days of occurrence")
        t.Rows.Add("05", "One of the 5 most serious events over the last 365 days")
        t.Rows.Add("06", "The first event or fault having occurred after the last calibration")
        ' The last defined purpose. "08" and above return reserved or manufacturer-specific text.
        t.Rows.Add("07", "An active/on-going event or fault")
        t.Rows.Add("08", "Reserved for future use")
        t.Rows.Add("09", "Reserved for future use")
        t.Rows.Add("0A", "Reserved for future use")
        t.Rows.Add("0B", "Reserved for future use")
        t.Rows.Add("0C", "Reserved for future use")
        t.Rows.Add("0D", "Reserved for future use")
        t.Rows.Add("0E", "Reserved for future use")
        t.Rows.Add("0F", "Reserved for future use")
        t.Rows.Add("10", "Reserved for future use")
        t.Rows.Add("11", "Reserved for future use")
        t.Rows.Add("12", "Reserved for future use")
        t.Rows.Add("13", "Reserved for future use")
        t.Rows.Add("14", "Reserved for future use")
        t.Rows.Add("15", "Reserved for future use")
        t.Rows.Add("16", "Reserved for future use")
        t.Rows.Add("17", "Reserved for future use")
        t.Rows.Add("18", "Reserved for future use")
        t.Rows.Add("19", "Reserved for future use")
        t.Rows.Add("1A", "Reserved for future use")
        t.Rows.Add("1B", "Reserved for future use")
        t.Rows.Add("1C", "Reserved for future use")
        t.Rows.Add("1D", "Reserved for future use")
        t.Rows.Add("1E", "Reserved for future use")
        t.Rows.Add("1F", "Reserved for future use")
        t.Rows.Add("20", "Reserved for future use")
        t.Rows.Add("21", "Reserved for future use")
        t.Rows.Add("22", "Reserved for future use")
        t.Rows.Add("23", "Reserved for future use")
        t.Rows.Add("24", "Reserved for future use")
        t.Rows.Add("25", "Reserved for future use")
        t.Rows.Add("26", "Reserved for future use")
        t.Rows.Add("27", "Reserved for future use")
        t.Rows.Add("28", "Reserved for future use")
        t.Rows.Add("29", "Reserved for future use")
        t.Rows.Add("2A", "Reserved for future use")
        t.Rows.Add("2B", "Reserved for future use")
        t.Rows.Add("2C", "Reserved for future use")
        t.Rows.Add("2D", "Reserved for future use")
        t.Rows.Add("2E", "Reserved for future use")
        t.Rows.Add("2F", "Reserved for future use")
        t.Rows.Add("30", "Reserved for future use")
        t.Rows.Add("31", "Reserved for future use")
        t.Rows.Add("32", "Reserved for future use")
        t.Rows.Add("33", "Reserved for future use")
        t.Rows.Add("34", "Reserved for future use")
        t.Rows.Add("35", "Reserved for future use")
        t.Rows.Add("36", "Reserved for future use")
        t.Rows.Add("37", "Reserved for future use")
        t.Rows.Add("38", "Reserved for future use")
        t.Rows.Add("39", "Reserved for future use")
        t.Rows.Add("3A", "Reserved for future use")
        t.Rows.Add("3B", "Reserved for future use")
        t.Rows.Add("3C", "Reserved for future use")
        t.Rows.Add("3D", "Reserved for future use")
        t.Rows.Add("3E", "Reserved for future use")
        t.Rows.Add("3F", "Reserved for future use")
        t.Rows.Add("40", "Reserved for future use")
        t.Rows.Add("41", "Reserved for future use")
        t.Rows.Add("42", "Reserved for future use")
        t.Rows.Add("43", "Reserved for future use")
        t.Rows.Add("44", "Reserved for future use")
        t.Rows.Add("45", "Reserved for future use")
        t.Rows.Add("46", "Reserved for future use")
        t.Rows.Add("47", "Reserved for future use")
        t.Rows.Add("48", "Reserved for future use")
        t.Rows.Add("49", "Reserved for future use")
        t.Rows.Add("4A", "Reserved for future use")
        t.Rows.Add("4B", "Reserved for future use")
        t.Rows.Add("4C", "Reserved for future use")
        t.Rows.Add("4D", "Reserved for future use")
        t.Rows.Add("4E", "Reserved for future use")
        t.Rows.Add("4F", "Reserved for future use")
        t.Rows.Add("50", "Reserved for future use")
        t.Rows.Add("51", "Reserved for future use")
        t.Rows.Add("52", "Reserved for future use")
        t.Rows.Add("53", "Reserved for future use")
        t.Rows.Add("54", "Reserved for future use")
        t.Rows.Add("55", "Reserved for future use")
        t.Rows.Add("56", "Reserved for future use")
        t.Rows.Add("57", "Reserved for future use")
        t.Rows.Add("58", "Reserved for future use")
        t.Rows.Add("59", "Reserved for future use")
        t.Rows.Add("5A", "Reserved for future use")
        t.Rows.Add("5B", "Reserved for future use")
        t.Rows.Add("5C", "Reserved for future use")
        t.Rows.Add("5D", "Reserved for future use")
        t.Rows.Add("5E", "Reserved for future use")
        t.Rows.Add("5F", "Reserved for future use")
        t.Rows.Add("60", "Reserved for future use")
        t.Rows.Add("61", "Reserved for future use")
        t.Rows.Add("62", "Reserved for future use")
        t.Rows.Add("63", "Reserved for future use")
        t.Rows.Add("64", "Reserved for future use")
        t.Rows.Add("65", "Reserved for future use")
        t.Rows.Add("66", "Reserved for future use")
        t.Rows.Add("67", "Reserved for future use")
        t.Rows.Add("68", "Reserved for future use")
        t.Rows.Add("69", "Reserved for future use")
        t.Rows.Add("6A", "Reserved for future use")
        t.Rows.Add("6B", "Reserved for future use")
        t.Rows.Add("6C", "Reserved for future use")
        t.Rows.Add("6D", "Reserved for future use")
        t.Rows.Add("6E", "Reserved for future use")
        t.Rows.Add("6F", "Reserved for future use")
        t.Rows.Add("70", "Reserved for future use")
        t.Rows.Add("71", "Reserved for future use")
        t.Rows.Add("72", "Reserved for future use")
        t.Rows.Add("73", "Reserved for future use")
        t.Rows.Add("74", "Reserved for future use")
        t.Rows.Add("75", "Reserved for future use")
        t.Rows.Add("76", "Reserved for future use")
        t.Rows.Add("77", "Reserved for future use")
        t.Rows.Add("78", "Reserved for future use")
        t.Rows.Add("79", "Reserved for future use")
        t.Rows.Add("7A", "Reserved for future use")
        t.Rows.Add("7B", "Reserved for future use")
        t.Rows.Add("7C", "Reserved for future use")
        t.Rows.Add("7D", "Reserved for future use")
        t.Rows.Add("7E", "Reserved for future use")
        t.Rows.Add("7F", "Reserved for future use")
        ' Start of the manufacturer-specific half of the range, which repeats the same text for
        ' all 128 codes.
        t.Rows.Add("80", "Manufacturer specific")
        t.Rows.Add("81", "Manufacturer specific")
        t.Rows.Add("82", "Manufacturer specific")
        t.Rows.Add("83", "Manufacturer specific")
        t.Rows.Add("84", "Manufacturer specific")
        t.Rows.Add("85", "Manufacturer specific")
        t.Rows.Add("86", "Manufacturer specific")
        t.Rows.Add("87", "Manufacturer specific")
        t.Rows.Add("88", "Manufacturer specific")
        t.Rows.Add("89", "Manufacturer specific")
        t.Rows.Add("8A", "Manufacturer specific")
        t.Rows.Add("8B", "Manufacturer specific")
        t.Rows.Add("8C", "Manufacturer specific")
        t.Rows.Add("8D", "Manufacturer specific")
        t.Rows.Add("8E", "Manufacturer specific")
        t.Rows.Add("8F", "Manufacturer specific")
        t.Rows.Add("90", "Manufacturer specific")
        t.Rows.Add("91", "Manufacturer specific")
        t.Rows.Add("92", "Manufacturer specific")
        t.Rows.Add("93", "Manufacturer specific")
        t.Rows.Add("94", "Manufacturer specific")
        t.Rows.Add("95", "Manufacturer specific")
        t.Rows.Add("96", "Manufacturer specific")
        t.Rows.Add("97", "Manufacturer specific")
        t.Rows.Add("98", "Manufacturer specific")
        t.Rows.Add("99", "Manufacturer specific")
        t.Rows.Add("9A", "Manufacturer specific")
        t.Rows.Add("9B", "Manufacturer specific")
        t.Rows.Add("9C", "Manufacturer specific")
        t.Rows.Add("9D", "Manufacturer specific")
        t.Rows.Add("9E", "Manufacturer specific")
        t.Rows.Add("9F", "Manufacturer specific")
        t.Rows.Add("A0", "Manufacturer specific")
        t.Rows.Add("A1", "Manufacturer specific")
        t.Rows.Add("A2", "Manufacturer specific")
        t.Rows.Add("A3", "Manufacturer specific")
        t.Rows.Add("A4", "Manufacturer specific")
        t.Rows.Add("A5", "Manufacturer specific")
        t.Rows.Add("A6", "Manufacturer specific")
        t.Rows.Add("A7", "Manufacturer specific")
        t.Rows.Add("A8", "Manufacturer specific")
        t.Rows.Add("A9", "Manufacturer specific")
        t.Rows.Add("AA", "Manufacturer specific")
        t.Rows.Add("AB", "Manufacturer specific")
        t.Rows.Add("AC", "Manufacturer specific")
        t.Rows.Add("AD", "Manufacturer specific")
        t.Rows.Add("AE", "Manufacturer specific")
        t.Rows.Add("AF", "Manufacturer specific")
        t.Rows.Add("B0", "Manufacturer specific")
        t.Rows.Add("B1", "Manufacturer specific")
        t.Rows.Add("B2", "Manufacturer specific")
        t.Rows.Add("B3", "Manufacturer specific")
        t.Rows.Add("B4", "Manufacturer specific")
        t.Rows.Add("B5", "Manufacturer specific")
        t.Rows.Add("B6", "Manufacturer specific")
        t.Rows.Add("B7", "Manufacturer specific")
        t.Rows.Add("B8", "Manufacturer specific")
        t.Rows.Add("B9", "Manufacturer specific")
        t.Rows.Add("BA", "Manufacturer specific")
        t.Rows.Add("BB", "Manufacturer specific")
        t.Rows.Add("BC", "Manufacturer specific")
        t.Rows.Add("BD", "Manufacturer specific")
        t.Rows.Add("BE", "Manufacturer specific")
        t.Rows.Add("BF", "Manufacturer specific")
        t.Rows.Add("C0", "Manufacturer specific")
        t.Rows.Add("C1", "Manufacturer specific")
        t.Rows.Add("C2", "Manufacturer specific")
        t.Rows.Add("C3", "Manufacturer specific")
        t.Rows.Add("C4", "Manufacturer specific")
        t.Rows.Add("C5", "Manufacturer specific")
        t.Rows.Add("C6", "Manufacturer specific")
        t.Rows.Add("C7", "Manufacturer specific")
        t.Rows.Add("C8", "Manufacturer specific")
        t.Rows.Add("C9", "Manufacturer specific")
        t.Rows.Add("CA", "Manufacturer specific")
        t.Rows.Add("CB", "Manufacturer specific")
        t.Rows.Add("CC", "Manufacturer specific")
        t.Rows.Add("CD", "Manufacturer specific")
        t.Rows.Add("CE", "Manufacturer specific")
        t.Rows.Add("CF", "Manufacturer specific")
        t.Rows.Add("D0", "Manufacturer specific")
        t.Rows.Add("D1", "Manufacturer specific")
        t.Rows.Add("D2", "Manufacturer specific")
        t.Rows.Add("D3", "Manufacturer specific")
        t.Rows.Add("D4", "Manufacturer specific")
        t.Rows.Add("D5", "Manufacturer specific")
        t.Rows.Add("D6", "Manufacturer specific")
        t.Rows.Add("D7", "Manufacturer specific")
        t.Rows.Add("D8", "Manufacturer specific")
        t.Rows.Add("D9", "Manufacturer specific")
        t.Rows.Add("DA", "Manufacturer specific")
        t.Rows.Add("DB", "Manufacturer specific")
        t.Rows.Add("DC", "Manufacturer specific")
        t.Rows.Add("DD", "Manufacturer specific")
        t.Rows.Add("DE", "Manufacturer specific")
        t.Rows.Add("DF", "Manufacturer specific")
        t.Rows.Add("E0", "Manufacturer specific")
        t.Rows.Add("E1", "Manufacturer specific")
        t.Rows.Add("E2", "Manufacturer specific")
        t.Rows.Add("E3", "Manufacturer specific")
        t.Rows.Add("E4", "Manufacturer specific")
        t.Rows.Add("E5", "Manufacturer specific")
        t.Rows.Add("E6", "Manufacturer specific")
        t.Rows.Add("E7", "Manufacturer specific")
        t.Rows.Add("E8", "Manufacturer specific")
        t.Rows.Add("E9", "Manufacturer specific")
        t.Rows.Add("EA", "Manufacturer specific")
        t.Rows.Add("EB", "Manufacturer specific")
        t.Rows.Add("EC", "Manufacturer specific")
        t.Rows.Add("ED", "Manufacturer specific")
        t.Rows.Add("EE", "Manufacturer specific")
        t.Rows.Add("EF", "Manufacturer specific")
        t.Rows.Add("F0", "Manufacturer specific")
        t.Rows.Add("F1", "Manufacturer specific")
        t.Rows.Add("F2", "Manufacturer specific")
        t.Rows.Add("F3", "Manufacturer specific")
        t.Rows.Add("F4", "Manufacturer specific")
        t.Rows.Add("F5", "Manufacturer specific")
        t.Rows.Add("F6", "Manufacturer specific")
        t.Rows.Add("F7", "Manufacturer specific")
        t.Rows.Add("F8", "Manufacturer specific")
        t.Rows.Add("F9", "Manufacturer specific")
        t.Rows.Add("FA", "Manufacturer specific")
        t.Rows.Add("FB", "Manufacturer specific")
        t.Rows.Add("FC", "Manufacturer specific")
        t.Rows.Add("FD", "Manufacturer specific")
        t.Rows.Add("FE", "Manufacturer specific")
        t.Rows.Add("FF", "Manufacturer specific")
        ' Like EventFaultType this table has 256 rows, so a failed lookup here points to a
        ' mismatch in how the code string was formatted, not to a gap in the table.
        Return t
    End Function

    ''' <summary>
    ''' Nation codes are two uppercase hex digits, but the table is sparse: "00" to "33" are listed
    ''' in sequence, then only "FD", "FE" and "FF". Any code from "34" to "FC" has no row, so
    ''' GetDescription returns "" for it.
    ''' </summary>
    Function Load_Nation() As DataTable
        Dim t As New DataTable("Nation")
        Dim pk(0) As DataColumn
        Dim c As DataColumn
        c = New DataColumn("Code") : t.Columns.Add(c) : pk(0) = c
        t.Columns.Add("Description")
        t.PrimaryKey = pk
        ' "00" is a real row, so a zero nation code returns this text instead of an empty string.
        t.Rows.Add("00", "No information available")
        t.Rows.Add("01", "Austria")
        t.Rows.Add("02", "Albania")
        t.Rows.Add("03", "Andorra")
        t.Rows.Add("04", "Armenia")
        t.Rows.Add("05", "Azerbaijan")
        t.Rows.Add("06", "Belgium")
        t.Rows.Add("07", "Bulgaria")
        t.Rows.Add("08", "Bosnia and Herzegovina")
        t.Rows.Add("09", "Belarus")
        ' The hex digits continue after 09, so a byte value of 10 must be passed as "0A" to reach
        ' Switzerland. Formatting it in decimal as "10" still finds a row, but returns Estonia,
        ' with no sign of the error.
        t.Rows.Add("0A", "Switzerland")
        t.Rows.Add("0B", "Cyprus")
        t.Rows.Add("0C", "Czech Republic")
        t.Rows.Add("0D", "Germany")
        t.Rows.Add("0E", "Denmark")
        t.Rows.Add("0F", "Spain")
        t.Rows.Add("10", "Estonia")
        t.Rows.Add("11", "France")
        t.Rows.Add("12", "Finland")
        t.Rows.Add("13", "Liechtenstein")
        t.Rows.Add("14", "Faeroe Islands")
        t.Rows.Add("15", "United Kingdom")
        t.Rows.Add("16", "Georgia")
        t.Rows.Add("17", "Greece")
        t.Rows.Add("18", "Hungary")
        t.Rows.Add("19", "Croatia")
        t.Rows.Add("1A", "Italy")
        t.Rows.Add("1B", "Ireland")
        t.Rows.Add("1C", "Iceland")
        t.Rows.Add("1D", "Kazakhstan")
        t.Rows.Add("1E", "Luxembourg")
        t.Rows.Add("1F", "Lithuania")
        t.Rows.Add("20", "Latvia")
        t.Rows.Add("21", "Malta")
        t.Rows.Add("22", "Monaco")
        t.Rows.Add("23", "Republic of Moldova")
        t.Rows.Add("24", "Macedonia")
        t.Rows.Add("25", "Norway")
        t.Rows.Add("26", "Netherlands")
        t.Rows.Add("27", "Portugal")
        t.Rows.Add("28", "Poland")
        t.Rows.Add("29", "Romania")
        t.Rows.Add("2A", "San Marino")
        t.Rows.Add("2B", "Russian Federation")
        t.Rows.Add("2C", "Sweden")
        t.Rows.Add("2D", "Slovakia")
        t.Rows.Add("2E", "Slovenia")
        t.Rows.Add("2F", "Turkmenistan")
        t.Rows.Add("30", "Turkey")
        t.Rows.Add("31", "Ukraine")
        t.Rows.Add("32", "Vatican City")
        t.Rows.Add("33", "Yugoslavia")
        ' The three entries at the top of the range stand for groups of countries rather than
        ' single nations.
        t.Rows.Add("FD", "European Community")
        t.Rows.Add("FE", "Rest of Europe")
        t.Rows.Add("FF", "Rest of the World")
        ' The returned table holds 55 rows: 52 sequential codes plus the three at the top of the
        ' range.
        Return t

    End Function
    ''' <summary>
    ''' Only four codes, "00" to "03". "00" is listed as reserved, so it returns that text rather
    ''' than "".
    ''' </summary>
    Function Load_SpecificCondition() As DataTable
        Dim t As New DataTable("SpecificCondition")
        Dim pk(0) As DataColumn
        Dim c As DataColumn
        c = New DataColumn("Code") : t.Columns.Add(c) : pk(0) = c
        t.Columns.Add("Description")
        t.PrimaryKey = pk
        t.Rows.Add("00", "Reserved for future use")
        t.Rows.Add("01", "Out of Scope - Begin")
        t.Rows.Add("02", "Out of Scope - End")
        t.Rows.Add("03", "Ferry/Train Crossing")
        Return t
    End Function

    ''' <summary>
    ''' Unlike the two-digit tables, codes here are single digits "0" to "7", so a caller that pads
    ''' codes to two characters gets no match.
    ''' </summary>
    Function Load_EquipmentType() As DataTable
        Dim t As New DataTable("EquipmentType")
        Dim pk(0) As DataColumn
        Dim c As DataColumn
        c = New DataColumn("Code") : t.Columns.Add(c) : pk(0) = c
        t.Columns.Add("Description")
        t.PrimaryKey = pk
        ' "0" still has a row, so GetDescription returns "Reserved" here rather than "".
        t.Rows.Add("0", "Reserved")
        t.Rows.Add("1", "Driver Card")
        t.Rows.Add("2", "Workshop Card")
        t.Rows.Add("3", "Control Card")
        t.Rows.Add("4", "Company Card")
        t.Rows.Add("5", "Manufacturing Card")
        t.Rows.Add("6", "Vehicle Unit")
        t.Rows.Add("7", "Motion Sensor")
        Return t
    End Function

    ''' <summary>
    ''' Keys are four uppercase hex digits and are not added in numeric order. Order does not matter
    ''' because Find uses the primary key, not row position. Descriptions need not be unique: "0509"
    ''' and "050E" both return "Card Download", and only the codes must differ.
    ''' </summary>
    Function Load_TachographCardContents() As DataTable
        Dim t As New DataTable("TachographCardContents")
        Dim pk(0) As DataColumn
        Dim c As DataColumn
        c = New DataColumn("Code") : t.Columns.Add(c) : pk(0) = c
        t.Columns.Add("Description")
        t.PrimaryKey = pk
        ' Codes outside the "05xx" series sit in their own small groups, separated from the rest
        ' by blank lines.
        t.Rows.Add("0002", "ICC")
        t.Rows.Add("0005", "IC")

        ' Certificate entries use a "C1" prefix and are matched as text like every other key.
        t.Rows.Add("C100", "Card Certificate")
        t.Rows.Add("C108", "CA Certificate")

        t.Rows.Add("0501", "Application Identification")
        t.Rows.Add("0502", "Events Data")
        t.Rows.Add("0503", "Faults Data")
        t.Rows.Add("0504", "Driver Activity Data")
        t.Rows.Add("0505", "Vehicles Used")
        t.Rows.Add("0506", "Places")
        t.Rows.Add("0507", "Current Usage")
        t.Rows.Add("0508", "Control Activity Data")
        t.Rows.Add("0509", "Card Download")

        ' "050A" follows "0509" in hex order and uses an uppercase letter like the other hex keys
        ' in these tables.
        t.Rows.Add("050A", "Calibration")
        t.Rows.Add("050E", "Card Download")

        ' "0521" is added before "0520". Since the key is the code text, the order of adding them
        ' has no effect on lookups.
        t.Rows.Add("0521", "Driving Licence Info")

        t.Rows.Add("0520", "Identification")
        t.Rows.Add("0522", "Specific Conditions")

        ' The table returned here holds eighteen rows, two of which share the same description.
        Return t
    End Function

    ''' <summary>
    ''' Region codes run from "00" to "11" in two-digit hex, which gives eighteen rows. "12" and
    ''' above return "".
    ''' </summary>
    Function Load_Region() As DataTable
        Dim t As New DataTable("Region")
        Dim pk(0) As DataColumn
        Dim c As DataColumn
        c = New DataColumn("Code") : t.Columns.Add(c) : pk(0) = c
        t.Columns.Add("Description")
        t.PrimaryKey = pk
        ' As in Nation, "00" has its own row, so a zero code gives this text rather than an empty
        ' string.
        t.Rows.Add("00", "No information available")
        t.Rows.Add("01", "Andalucia")
        t.Rows.Add("02", "Aragon")
        t.Rows.Add("03", "Asturias")
        t.Rows.Add("04", "Cantabria")
        t.Rows.Add("05", "Cataluna")
        t.Rows.Add("06", "Castilla-Leon")
        t.Rows.Add("07", "Castilla-La-Mancha")
        t.Rows.Add("08", "Valencia")
        t.Rows.Add("09", "Extremadura")
        t.Rows.Add("0A", "Galicia")
        t.Rows.Add("0B", "Baleares")
        t.Rows.Add("0C", "Canarias")
        t.Rows.Add("0D", "La Rioja")
        t.Rows.Add("0E", "Madrid")
        t.Rows.Add("0F", "Murcia")
        t.Rows.Add("10", "Navarra")
        t.Rows.Add("11", "Pais Vasco")
        Return t
    End Function


End Class
End Namespace
