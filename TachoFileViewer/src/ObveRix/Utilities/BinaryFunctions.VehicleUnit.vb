Imports System.IO

Namespace TachoFileViewer.ObveRix.Utilities

    ''' <summary>
    ''' The vehicle unit half: reads a vehicle unit download (Annex 1B, Appendix 7) into the table
    ''' File_Contents, and decodes its data items (Appendix 1) into the tables VehicleUnit shows.
    ''' </summary>
    Partial Friend Module BinaryFunctions

#Region "Vehicle unit download"

        ''' <summary>
        ''' The data items of each TREP block, in the order of Appendix 7, as "name:countBytes:size".
        ''' An item with a count is a list: its count of countBytes, then count records of size bytes.
        ''' </summary>
        Private ReadOnly VUBlockItems As New Dictionary(Of Byte, String()) From {
            {&H1, {"MemberStateCertificate:0:194", "VUCertificate:0:194", "VehicleIdentification:0:32", "CurrentDateTime:0:4",
                   "VUDownloadablePeriod:0:8", "CardSlotsStatus:0:1", "VUDownloadActivityData:0:58", "VUCompanyLocksData:1:98",
                   "VUControlActivityData:1:31", "Signature:0:128"}},
            {&H2, {"DayInformation:0:7", "VUCardIWData:2:129", "VUActivityDailyData:2:2", "VUPlaceDailyWorkPeriodData:1:28",
                   "VUSpecificConditionData:2:5", "Signature:0:128"}},
            {&H3, {"VUFaultData:1:82", "VUEventData:1:83", "VUOverSpeedingControlData:0:9", "VUOverSpeedingEventData:1:31",
                   "VUTimeAdjustmentData:1:98", "Signature:0:128"}},
            {&H4, {"VUDetailedSpeedData:2:64", "Signature:0:128"}},
            {&H5, {"VUIdentification:0:116", "SensorPaired:0:20", "VUCalibrationData:1:167", "Signature:0:128"}},
            {&H12, {"VUVDOAdditionalSpeedData:2:64", "Signature:0:128"}},
            {&H19, {"VUExtendedSpeedData:2:64", "Signature:0:128"}}}

        ''' <summary>
        ''' Reads the blocks of a vehicle unit download, a row a data item: fileNo ("7601"), name,
        ''' occurrence (the block's number among blocks of its TREP, so each 76 02 day has its own),
        ''' record count, length and the bytes without the count. Where no known block starts, the
        ''' user either keeps what was read (OK) or the load fails (Cancel).
        ''' </summary>
        Public Function VU_ReadFile(ByVal filename As String) As DataTable
            Dim data As Byte() = File.ReadAllBytes(filename)
            Dim table As New DataTable("File_Contents")
            table.Columns.Add("fileNo", GetType(String))
            table.Columns.Add("name", GetType(String))
            table.Columns.Add("occurrence", GetType(String))
            table.Columns.Add("count", GetType(Integer))
            table.Columns.Add("length", GetType(Integer))
            table.Columns.Add("contents", GetType(Byte()))
            table.PrimaryKey = {table.Columns(0), table.Columns(1), table.Columns(2)}
            Dim blocks As New Dictionary(Of Byte, Integer)
            Dim pos As Integer = 0
            While pos < data.Length
                If data(pos) <> &H76 OrElse pos + 1 >= data.Length OrElse Not VUBlockItems.ContainsKey(data(pos + 1)) Then
                    ' The check is reached when the byte at pos is not 0x76, when 0x76 is the
                    ' file's last byte, or when the next byte is no TREP in VUBlockItems. OrElse
                    ' stops before data(pos + 1) is read in the second case.
                    If Dialogs.ContinueBox.Show(My.Forms.Viewer, My.Resources.NextSectionNotFoundInstruction,
                                                My.Resources.NextSectionNotFoundContent, My.Application.Info.Title) = DialogResult.OK Then
                        ' On OK the rows read so far are returned as they stand, and any bytes
                        ' from pos onwards are dropped.
                        Exit While
                    End If
                    ' Any other dialog result throws, with the file name as the message, so the
                    ' caller gets no table at all.
                    Throw New InvalidDataException(filename)
                End If
                Dim trep As Byte = data(pos + 1)
                ' The occurrence restarts at 1 for each TREP. A second 76 02 block gets "2" while
                ' the first 76 05 block still gets "1". This keeps the (fileNo, name, occurrence)
                ' primary key unique when a TREP repeats.
                blocks(trep) = If(blocks.ContainsKey(trep), blocks(trep), 0) + 1
                ' This skips the two-byte block header, 0x76 and the TREP, so pos is at the
                ' block's first data item.
                pos += 2
                For Each item As String In VUBlockItems(trep)
                    Dim spec As String() = item.Split(":"c)
                    Dim countBytes As Integer = CInt(spec(1))
                    ' For a list item, the first countBytes bytes at pos give the number of
                    ' records. Fixed items have countBytes 0 and so have no count bytes in the
                    ' file.
                    Dim count As Integer = CInt(ReadNumber(data, pos, countBytes))
                    ' A fixed item is one record of spec(2) bytes. For a list item, the size is
                    ' count times the record size. With "VUCardIWData:2:129" and a count of 3,
                    ' length is 387, and pos then moves 2 + 387 bytes.
                    Dim length As Integer = If(countBytes = 0, 1, count) * CInt(spec(2))
                    ' The contents start after the count bytes, so the section decoders get bare
                    ' records and take the count from the "count" column. The same +1 as the
                    ' module's other SubByte calls is added to the 0-based position.
                    table.Rows.Add("76" & trep.ToString("X2"), spec(0), blocks(trep).ToString, count, length,
                                   SubByte(data, pos + countBytes + 1, length))
                    ' The items lie back to back, so the next item, or the next block's 0x76 after
                    ' the Signature, starts here.
                    pos += countBytes + length
                Next
            End While
            Return table
        End Function

#End Region

#Region "Vehicle unit data items"

        ' The layouts below list a record's fields as "name:kind"; VUField tells the kinds.
        Private ReadOnly VUCompanyLockLayout As String() = {"lockInTime:Time", "lockOutTime:Time", "companyName:Name",
            "companyAddress:Name", "companyCardNumber:Card"}
        ''' <summary>
        ''' The field sizes add up to 1 + 1 + 4 + 4 + 4 × 18 = 82 bytes, matching
        ''' "VUFaultData:1:82". VU_Event_Data reuses this layout and appends one byte, giving 83.
        ''' </summary>
        Private ReadOnly VUFaultLayout As String() = {"faultType:EventFaultType", "faultRecordPurpose:EventFaultPurpose",
            "faultBeginTime:Time", "faultEndTime:Time", "cardNumberDriverSlotBegin:Card", "cardNumberCodriverSlotBegin:Card",
            "cardNumberDriverSlotEnd:Card", "cardNumberCodriverSlotEnd:Card"}
        ''' <summary>
        ''' The layout is 4 bytes of time plus 60 speed bytes, 64 in all, which is the record size
        ''' of all three speed items in VUBlockItems.
        ''' </summary>
        Private ReadOnly VUSpeedBlockLayout As String() = {"speedBlockBeginDate:Time", "speedsPerSecond:Speeds"}

        Public Function VU_VehicleIdentification(ByVal data As Byte()) As DataTable
            ' The fields are 17 bytes of text plus a 15-byte registration, which fills the 32
            ' bytes that VehicleIdentification has in VUBlockItems.
            Return VUFields("VU_VehicleIdentification", data, {"vehicleIdentificationNumber:Text17", "vehicleRegistrationIdentification:Registration"})
        End Function

        Public Function VU_CurrentDateTime(ByVal data As Byte()) As DataTable
            Return VUFields("VU_CurrentDateTime", data, {"currentDateTime:Time"})
        End Function

        Public Function VU_Downloadable_Period(ByVal data As Byte()) As DataTable
            Return VUFields("VU_Downloadable_Period", data, {"minDownloadableTime:Time", "maxDownloadableTime:Time"})
        End Function

        ''' <summary>
        ''' CardSlotsStatus: the co-driver slot's card type in the high four bits, the driver's in the low.
        ''' </summary>
        Public Function VU_Inserted_Card_Type(ByVal data As Byte()) As DataTable
            Dim table As DataTable = NewFieldTable("VU_Inserted_Card_Type")
            ' The driver's card type is the low nibble. For 0x31 the driver slot gets type 1 and
            ' the co-driver slot gets type 3.
            AddField(table, "driverSlot", VUSlotCard(data(0) And &HF))
            ' Shifting the byte right by four leaves only the high nibble, so no mask is needed
            ' here.
            AddField(table, "coDriverSlot", VUSlotCard(data(0) >> 4))
            Return table
        End Function

        Public Function VU_Download_Activity_Data(ByVal data As Byte()) As DataTable
            ' The fields take 4 + 18 + 36 = 58 bytes, the size VUDownloadActivityData has in
            ' VUBlockItems.
            Return VUFields("VU_Download_Activity_Data", data, {"downloadingTime:Time", "fullCardNumber:Card", "companyOrWorkshopName:Name"})
        End Function

        Public Function VU_Company_Locks_Data(ByVal data As Byte(), ByVal count As Integer) As DataTable
            Return VURecords("VU_Company_Locks_Data", data, count, VUCompanyLockLayout)
        End Function

        Public Function VU_Control_Activity_Data(ByVal data As Byte(), ByVal count As Integer) As DataTable
            ' The record is 1 + 4 + 18 + 4 + 4 = 31 bytes, matching "VUControlActivityData:1:31".
            Return VURecords("VU_Control_Activity_Data", data, count, {"controlType:Control", "controlTime:Time",
                "controlCardNumber:Card", "downloadPeriodBeginTime:Time", "downloadPeriodEndTime:Time"})
        End Function

        ''' <summary>
        ''' The days' DayInformation joined: a row a day, numbered from 1 in the "dayNo" column.
        ''' </summary>
        Public Function VU_Day_Information(ByVal data As Byte(), ByVal days As Integer) As DataTable
            ' The days argument is the count of records in data. Passing -1 makes VURecords number
            ' the rows 1, 2, 3 and so on, so "dayNo" gives each day's position.
            Return VURecords("VU_Day_Information", data, days, {"date:Time", "odometerValueMidnight:Number3"}, -1)
        End Function

        Public Function VU_Card_IW_Data(ByVal data As Byte(), ByVal count As Integer, ByVal dayNo As Integer) As DataTable
            ' The fields add up to 129 bytes, the record size of VUCardIWData. cardSlotNumber and
            ' manualInputFlag index their "|" names by the byte's value, so 0 gives the first
            ' name.
            Return VURecords("VU_Card_IW_Data", data, count, {"cardHolderSurname:Name", "cardHolderFirstNames:Name",
                "fullCardNumber:Card", "cardExpiryDate:Time", "cardInsertionTime:Time", "vehicleOdometerValueAtInsertion:Number3",
                "cardSlotNumber:Driver|Co-driver", "cardWithdrawalTime:Time", "vehicleOdometerValueAtWithdrawal:Number3",
                "previousVehicleRegistration:Registration", "previousCardWithdrawalTime:Time", "manualInputFlag:No|Yes"}, dayNo)
        End Function

        Public Function VU_Activity_Daily_Data(ByVal data As Byte(), ByVal count As Integer, ByVal dayNo As Integer) As DataTable
            ' Slot, Crew, CardStatus and Activity read bits of the record's first byte without
            ' moving offset. Minutes then consumes both bytes, so it must stay last, and each
            ' record takes exactly the 2 bytes that VUBlockItems gives it.
            Return VURecords("VU_Activity_Daily_Data", data, count, {"slot:Slot", "drivingStatus:Crew", "cardStatus:CardStatus",
                "activity:Activity", "time:Minutes"}, dayNo)
        End Function

        Public Function VU_Place_Daily_Work_Period_Data(ByVal data As Byte(), ByVal count As Integer, ByVal dayNo As Integer) As DataTable
            ' The record is 18 + 4 + 1 + 1 + 1 + 3 = 28 bytes. An entry byte of 0 reads as Begin
            ' and 1 reads as End.
            Return VURecords("VU_Place_Daily_Work_Period_Data", data, count, {"fullCardNumber:Card", "entryTime:Time",
                "entryTypeDailyWorkPeriod:Begin|End", "dailyWorkPeriodCountry:Nation", "dailyWorkPeriodRegion:Region",
                "vehicleOdometerValue:Number3"}, dayNo)
        End Function

        Public Function VU_Specific_Condition_Data(ByVal data As Byte(), ByVal count As Integer, ByVal dayNo As Integer) As DataTable
            ' Each record is 4 + 1 = 5 bytes, as "VUSpecificConditionData:2:5" expects.
            Return VURecords("VU_Specific_Condition_Data", data, count, {"entryTime:Time", "specificConditionType:SpecificCondition"}, dayNo)
        End Function

        Public Function VU_Fault_Data(ByVal data As Byte(), ByVal count As Integer) As DataTable
            Return VURecords("VU_Fault_Data", data, count, VUFaultLayout)
        End Function

        ''' <summary>
        ''' An event record is a fault record with similarEventsNumber at its end.
        ''' </summary>
        Public Function VU_Event_Data(ByVal data As Byte(), ByVal count As Integer) As DataTable
            ' Replace turns every "fault" in the names, such as faultType or faultBeginTime, into
            ' "event". The field kinds contain no "fault", so they are left untouched.
            Return VURecords("VU_Event_Data", data, count, VUFaultLayout.Select(Function(f) f.Replace("fault", "event")).
                Concat({"similarEventsNumber:Number1"}).ToArray)
        End Function

        Public Function VU_Over_Speeding_Control_Data(ByVal data As Byte()) As DataTable
            ' The fields take 4 + 4 + 1 = 9 bytes, the size of the VUOverSpeedingControlData item.
            Return VUFields("VU_Over_Speeding_Control_Data", data, {"lastOverspeedControlTime:Time", "firstOverspeedSince:Time",
                "numberOfOverspeedSince:Number1"})
        End Function

        Public Function VU_Over_Speeding_Event_Data(ByVal data As Byte(), ByVal count As Integer) As DataTable
            ' The record is 1 + 1 + 4 + 4 + 1 + 1 + 18 + 1 = 31 bytes, matching
            ' "VUOverSpeedingEventData:1:31".
            Return VURecords("VU_Over_Speeding_Event_Data", data, count, {"eventType:EventFaultType",
                "eventRecordPurpose:EventFaultPurpose", "eventBeginTime:Time", "eventEndTime:Time", "maxSpeedValue:Number1",
                "averageSpeedValue:Number1", "cardNumberDriverSlotBegin:Card", "similarEventsNumber:Number1"})
        End Function

        Public Function VU_Time_Adjustment_Data(ByVal data As Byte(), ByVal count As Integer) As DataTable
            ' The record is 4 + 4 + 36 + 36 + 18 = 98 bytes, the record size of
            ' VUTimeAdjustmentData.
            Return VURecords("VU_Time_Adjustment_Data", data, count, {"oldTimeValue:Time", "newTimeValue:Time",
                "workshopName:Name", "workshopAddress:Name", "workshopCardNumber:Card"})
        End Function

        Public Function VU_Detailed_Speed_Data(ByVal data As Byte(), ByVal count As Integer) As DataTable
            Return VURecords("VU_Detailed_Speed_Data", data, count, VUSpeedBlockLayout)
        End Function

        Public Function VU_VDO_Additional_Speed_Data(ByVal data As Byte(), ByVal count As Integer) As DataTable
            Return VURecords("VU_VDO_Additional_Speed_Data", data, count, VUSpeedBlockLayout)
        End Function

        Public Function VU_Extended_Speed_Data(ByVal data As Byte(), ByVal count As Integer) As DataTable
            Return VURecords("VU_Extended_Speed_Data", data, count, VUSpeedBlockLayout)
        End Function

        Public Function VU_Identification(ByVal data As Byte()) As DataTable
            ' The fields take 36 + 36 + 16 + 8 + 4 + 4 + 4 + 8 = 116 bytes, filling
            ' "VUIdentification:0:116".
            Return VUFields("VU_Identification", data, {"vuManufacturerName:Name", "vuManufacturerAddress:Name",
                "vuPartNumber:Text16", "vuSerialNumber:Serial", "vuSoftwareVersion:Text4", "vuSoftInstallationDate:Time",
                "vuManufacturingDate:Time", "vuApprovalNumber:Text8"})
        End Function

        Public Function VU_Sensor_Paired(ByVal data As Byte()) As DataTable
            ' The fields take 8 + 8 + 4 = 20 bytes, the size of SensorPaired.
            Return VUFields("VU_Sensor_Paired", data, {"sensorSerialNumber:Serial", "sensorApprovalNumber:Text8",
                "sensorPairingDateFirst:Time"})
        End Function

        Public Function VU_Calibration_Data(ByVal data As Byte(), ByVal count As Integer) As DataTable
            ' The fields add up to 167 bytes, the record size of "VUCalibrationData:1:167". Any
            ' change to a field's kind must keep this sum.
            Return VURecords("VU_Calibration_Data", data, count, {"calibrationPurpose:CalibrationPurpose",
                "workshopName:Name", "workshopAddress:Name", "workshopCardNumber:Card", "workshopCardExpiryDate:Time",
                "vehicleIdentificationNumber:Text17", "vehicleRegistrationIdentification:Registration",
                "wVehicleCharacteristicConstant:Number2", "kConstantOfRecordingEquipment:Number2", "lTyreCircumference:Number2",
                "tyreSize:Text15", "authorisedSpeed:Number1", "oldOdometerValue:Number3", "newOdometerValue:Number3",
                "oldTimeValue:Time", "newTimeValue:Time", "nextCalibrationDate:Time"})
        End Function

#End Region

#Region "Vehicle unit field readers"

        ''' <summary>
        ''' A single record as a two-column list: a row a field of the layout.
        ''' </summary>
        Private Function VUFields(ByVal name As String, ByVal data As Byte(), ByVal layout As String()) As DataTable
            Dim table As DataTable = NewFieldTable(name)
            Dim offset As Integer = 0
            For Each field As String In layout
                ' VUField takes offset ByRef and moves it past each field. That is why the layout
                ' must list the fields in their byte order.
                AddField(table, field.Split(":"c)(0), VUField(data, offset, field.Split(":"c)(1)))
            Next
            Return table
        End Function

        ''' <summary>
        ''' A run of count records, a row a record and a TableItem column a field. A dayNo other than
        ''' 0 adds a String column "dayNo" first, with dayNo in every row; -1 numbers the rows from 1.
        ''' </summary>
        Private Function VURecords(ByVal name As String, ByVal data As Byte(), ByVal count As Integer, ByVal layout As String(),
                                   Optional ByVal dayNo As Integer = 0) As DataTable
            Dim table As New DataTable(name)
            ' The "dayNo" column is added before the field columns, so the value list built below
            ' must begin with it to line up.
            If dayNo <> 0 Then table.Columns.Add("dayNo", GetType(String))
            For Each field As String In layout
                table.Columns.Add(field.Split(":"c)(0), GetType(TableItem))
            Next
            ' Offset is never reset between records, so each record starts where the previous one
            ' ended.
            Dim offset As Integer = 0
            For i As Integer = 1 To count
                Dim values As New List(Of Object)
                ' A negative dayNo numbers the rows from 1 by the loop index. A positive dayNo
                ' tags every row with the same day.
                If dayNo <> 0 Then values.Add(If(dayNo < 0, i, dayNo).ToString)
                For Each field As String In layout
                    values.Add(VUField(data, offset, field.Split(":"c)(1)))
                Next
                table.Rows.Add(values.ToArray)
            Next
            Return table
        End Function

        ''' <summary>
        ''' Reads a field of the kind at offset and moves offset past it. Kinds: Time (TimeReal),
        ''' NumberN and TextN (N bytes), Name (code page and 35 bytes in it), Card (FullCardNumber),
        ''' Registration (VehicleRegistrationIdentification), Serial (ExtendedSerialNumber), Control
        ''' (ControlType), Speeds (60 speeds), the ActivityChangeInfo parts Slot, Crew, CardStatus and
        ''' Activity (bits of the first byte, read in place) and Minutes, a byte whose values are
        ''' named "A|B|...", and else a DataLookup table for a one-byte code.
        ''' </summary>
        Private Function VUField(ByVal data As Byte(), ByRef offset As Integer, ByVal kind As String) As TableItem
            ' The field's start is kept in o so that offset can be advanced first and the field
            ' read from o.
            Dim o As Integer = offset
            Select Case True
                Case kind = "Time"
                    offset += 4
                    Return New TableItem(ReadTimeReal(data, o))
                Case kind.StartsWith("Number")
                    ' The digits after "Number" give the width, so "Number3" moves 3 bytes, and
                    ' offset - o passes that width to ReadNumber.
                    offset += CInt(kind.Substring(6))
                    Return New TableItem(ReadNumber(data, o, offset - o).ToString)
                Case kind.StartsWith("Text")
                    offset += CInt(kind.Substring(4))
                    Return New TableItem(ReadText(data, o, offset - o))
                Case kind = "Name"
                    ' Both the code-page byte and the 35 text bytes go to ReadName.
                    offset += 36
                    Return New TableItem(ReadName(data, o, 36))
                Case kind = "Card"
                    offset += 18
                    ' Of the 18 bytes, the byte at o + 1 names the nation and the 16 bytes from o
                    ' + 2 are the number. The item's code is the hex of the first two bytes.
                    Dim number As String = ReadText(data, o + 2, 16)
                    ' When the number text comes back empty, the item is blank, with no nation
                    ' added.
                    If number = "" Then Return New TableItem("")
                    Return New TableItem(number & " (" & DataLookup.GetDescription("Nation", data(o + 1).ToString("X2")) & ")",
                                         BytesToHexString(SubByte(data, o + 1, 2)))
                Case kind = "Registration"
                    offset += 15
                    ' The first byte is the nation, and the 14 bytes after it are read by
                    ' ReadName. The nation byte in hex becomes the item's code.
                    Return New TableItem(ReadName(data, o + 1, 14) & " (" & DataLookup.GetDescription("Nation", data(o).ToString("X2")) & ")",
                                         data(o).ToString("X2"))
                Case kind = "Serial"
                    offset += 8
                    ' The 4-byte number is followed by the fifth and sixth bytes in hex, joined by
                    ' "/". Bytes 03 and 15 there give "03/15". The code holds all 8 bytes in hex.
                    Return New TableItem(ReadNumber(data, o, 4) & " " & data(o + 4).ToString("X2") & "/" & data(o + 5).ToString("X2"),
                                         BytesToHexString(SubByte(data, o + 1, 8)))
                Case kind = "Control"
                    offset += 1
                    Dim names As String() = {"Card download", "VU download", "Printing", "Display"}
                    ' The names take the byte's bits from the top down: 0x80, 0x40, 0x20, 0x10.
                    ' For 0xA0 the text is "Card download, Printing". The low four bits are
                    ' ignored, and a byte with none of the top four set gives empty text.
                    Return New TableItem(String.Join(", ", names.Where(Function(n, i) (data(o) And (&H80 >> i)) <> 0)), data(o).ToString("X2"))
                Case kind = "Speeds"
                    offset += 60
                    ' Each of the 60 bytes is shown as a decimal number, with spaces between them.
                    Return New TableItem(String.Join(" ", SubByte(data, o + 1, 60).Select(Function(b) b.ToString)))
                Case kind = "Slot"
                    ' Shifting a byte right by 7 leaves 0 or 1. For a first byte of 0x98 this
                    ' gives Co-driver. Offset is not moved, so the next bit kind reads the same
                    ' byte.
                    Return VUBits(data(o) >> 7, {"Driver", "Co-driver"})
                Case kind = "Crew"
                    Return VUBits((data(o) >> 6) And 1, {"Single", "Crew"})
                Case kind = "CardStatus"
                    Return VUBits((data(o) >> 5) And 1, {"Inserted", "Not inserted"})
                Case kind = "Activity"
                    ' Bits 4 and 3 pick the activity. For 0x98, (0x98 >> 3) And 3 = 19 And 3 = 3,
                    ' which is Driving.
                    Return VUBits((data(o) >> 3) And 3, {"Break/Rest", "Availability", "Work", "Driving"})
                Case kind = "Minutes"
                    offset += 2
                    ' Only the low 11 bits of the two bytes count. A masked value of 605 is shown
                    ' as "10:05".
                    Dim minutes As Long = ReadNumber(data, o, 2) And &H7FF
                    Return New TableItem(String.Format("{0:00}:{1:00}", minutes \ 60, minutes Mod 60))
                Case kind.Contains("|")
                    offset += 1
                    ' The byte's value picks a name from the list split at "|". With "No|Yes", a
                    ' byte of 1 gives Yes. A byte past the list, such as 5, is shown as "5" by
                    ' VUBits.
                    Return VUBits(data(o), kind.Split("|"c))
                Case Else
                    offset += 1
                    ' Any other kind is taken as a DataLookup table name, keyed by the byte as two
                    ' hex digits. VUSlotCard, by contrast, uses a single digit for EquipmentType.
                    Return CodeItem(kind, data(o).ToString("X2"))
            End Select
        End Function

        ''' <summary>
        ''' A value with a name a value: the name as the text, the value as the code.
        ''' </summary>
        Private Function VUBits(ByVal value As Integer, ByVal names As String()) As TableItem
            ' When the value is outside the names, the number itself stands as the text.
            Return New TableItem(If(value < names.Length, names(value), value.ToString), value.ToString)
        End Function

        ''' <summary>
        ''' A card slot's card type (EquipmentType); 0 is an empty slot.
        ''' </summary>
        Private Function VUSlotCard(ByVal cardType As Integer) As TableItem
            ' The empty slot is handled here, before any lookup, so type 0 never reaches the
            ' EquipmentType table.
            If cardType = 0 Then Return New TableItem("No card", "0")
            Return CodeItem("EquipmentType", cardType.ToString("X"))
        End Function

#End Region

    End Module

End Namespace
