Imports System.IO

Namespace TachoFileViewer.ObveRix.Utilities

    ''' <summary>
    ''' The card half: reads driver and workshop card downloads after EU Regulation 3821/85
    ''' Annex 1B (Appendix 1 fields, Appendix 2 card files, Appendix 7 download layout).
    ''' </summary>
    Partial Friend Module BinaryFunctions

#Region "Card download file"

        ''' <summary>
        ''' Reads a card download: a run of elements, each a file identifier (2 bytes), a type
        ''' (1 byte: 0 data, 1 signature), a length (2 bytes) and the data. A row an element, keyed
        ''' by identifier and type. The data of an element cut off by the file's end is kept as far
        ''' as it goes, so that its section's decoder fails on it.
        ''' </summary>
        Public Function DC_ReadFile(ByVal filename As String) As DataTable
            Dim data As Byte() = File.ReadAllBytes(filename)
            Dim table As New DataTable("File_Contents")
            table.Columns.Add("Identifier", GetType(String))
            table.Columns.Add("Description", GetType(String))
            table.Columns.Add("Type", GetType(String))
            table.Columns.Add("Length", GetType(String))
            table.Columns.Add("contents", GetType(Byte()))
            table.PrimaryKey = New DataColumn() {table.Columns(0), table.Columns(2)}
            Dim offset As Integer = 0
            Do While offset < data.Length
                Dim identifier As String = BytesToHexString(SubByte(data, offset + 1, 2))
                Dim length As Integer = CInt(ReadNumber(data, offset + 3, 2))
                Dim contents As Byte() = SubByte(data, offset + 6, Math.Min(length, data.Length - offset - 5))
                table.Rows.Add(identifier, DataLookup.GetDescription("TachographCardContents", identifier),
                               data(offset + 2).ToString, length.ToString, contents)
                offset += 5 + length
            Loop
            Return table
        End Function

#End Region

#Region "Card record layouts"

        ' A layout lists a record's fields in Appendix 1's order as "name kind length", separated by
        ' ",". Kinds: N number, T TimeReal, A text, M text in the code page its first byte names, H hex
        ' digits, D Datef (yyyymmdd in BCD), or the DataLookup table that describes a coded byte.
        Private Const CardRegistration As String = "vehicleRegistrationNation Nation 1,vehicleRegistrationNumber M 14"
        Private Const CardIdentification As String = "cardIssuingMemberState Nation 1,cardNumber A 16,cardIssuingAuthorityName M 36,cardIssueDate T 4,cardValidityBegin T 4,cardExpiryDate T 4,"
        Private Const CardApplicationIdentification As String = "typeOfTachographCardId EquipmentType 1,cardStructureVersion H 2,noOfEventsPerType N 1,noOfFaultsPerType N 1,activityStructureLength N 2,noOfCardVehicleRecords N 2,noOfCardPlaceRecords N 1"
        Private Const CardIcc As String = "clockStop H 1,serialNumber N 4,monthYear H 2,type H 1,manufacturerCode H 1,cardApprovalNumber A 8,cardPersonaliserID H 1,countryCode A 2,moduleEmbedder H 2,manufacturerInformation H 1,icIdentifier H 2"
        Private Const CardEventRecord As String = "eventType EventFaultType 1,eventBeginTime T 4,eventEndTime T 4," & CardRegistration
        Private Const CardFaultRecord As String = "faultType EventFaultType 1,faultBeginTime T 4,faultEndTime T 4," & CardRegistration
        Private Const CardVehicleRecord As String = "vehicleOdometerBegin N 3,vehicleOdometerEnd N 3,vehicleFirstUse T 4,vehicleLastUse T 4," & CardRegistration & ",vuDataBlockCounter H 2"
        Private Const CardPlaceRecord As String = "entryTime T 4,entryTypeDailyWorkPeriod N 1,dailyWorkPeriodCountry Nation 1,dailyWorkPeriodRegion Region 1,vehicleOdometerValue N 3"
        Private Const CardControlActivity As String = "controlType H 1,controlTime T 4,cardType EquipmentType 1,cardIssuingMemberState Nation 1,cardNumber A 16," & CardRegistration & ",controlDownloadPeriodBegin T 4,controlDownloadPeriodEnd T 4"
        Private Const CardCalibrationRecord As String = "calibrationPurpose CalibrationPurpose 1,vehicleIdentificationNumber A 17," & CardRegistration & ",wVehicleCharacteristicConstant N 2,kConstantOfRecordingEquipment N 2,lTyreCircumference N 2,tyreSize A 15,authorisedSpeed N 1,oldOdometerValue N 3,newOdometerValue N 3,oldTimeValue T 4,newTimeValue T 4,nextCalibrationDate T 4,vuPartNumber A 16,vuSerialNumber H 8,sensorSerialNumber H 8"

        Private Function CardLayout(ByVal layout As String) As List(Of String())
            Return layout.Split(","c).Select(Function(field) field.Split(" "c)).ToList
        End Function

        ''' <summary>
        ''' Reads the values of one record of the layout at the 0-based offset.
        ''' </summary>
        Private Function CardValues(ByVal data As Byte(), ByVal offset As Integer, ByVal fields As List(Of String())) As List(Of Object)
            Dim values As New List(Of Object)
            For Each field As String() In fields
                Dim length As Integer = CInt(field(2))
                Select Case field(1)
                    Case "N" : values.Add(ReadNumber(data, offset, length).ToString)
                    Case "T" : values.Add(ReadTimeReal(data, offset))
                    Case "A" : values.Add(ReadText(data, offset, length))
                    Case "M" : values.Add(ReadName(data, offset, length))
                    Case "H" : values.Add(BytesToHexString(SubByte(data, offset + 1, length)))
                    Case "D" : values.Add(BytesToHexString(SubByte(data, offset + 1, length)).Insert(6, "-").Insert(4, "-"))
                    Case "EquipmentType" : values.Add(CodeItem(field(1), data(offset).ToString("X")))
                    Case Else : values.Add(CodeItem(field(1), data(offset).ToString("X2")))
                End Select
                offset += length
            Next
            Return values
        End Function

        ''' <summary>
        ''' A single record: a row a field, with its name and its value.
        ''' </summary>
        Private Function CardFieldTable(ByVal name As String, ByVal data As Byte(), ByVal layout As String) As DataTable
            Dim table As DataTable = NewFieldTable(name)
            Dim fields As List(Of String()) = CardLayout(layout)
            Dim values As List(Of Object) = CardValues(data, 0, fields)
            For i As Integer = 0 To fields.Count - 1
                AddField(table, fields(i)(0), values(i))
            Next
            Return table
        End Function

        ''' <summary>
        ''' A run of records from the 0-based offset start to the end of data: a row a record, a
        ''' column a field. Unused records (all bytes zero) are left out; a record cut short fails.
        ''' </summary>
        Private Function CardRecordTable(ByVal name As String, ByVal data As Byte(), ByVal start As Integer, ByVal layout As String) As DataTable
            Dim fields As List(Of String()) = CardLayout(layout)
            Dim size As Integer = fields.Sum(Function(field) CInt(field(2)))
            Dim table As New DataTable(name)
            For Each field As String() In fields
                table.Columns.Add(field(0), If(field(1).Length > 1, GetType(TableItem), GetType(String)))
            Next
            For offset As Integer = start To data.Length - 1 Step size
                If SubByte(data, offset + 1, size).Any(Function(b) b <> 0) Then
                    table.Rows.Add(CardValues(data, offset, fields).ToArray)
                End If
            Next
            Return table
        End Function

#End Region

#Region "Card sections"

        Public Function DC_ICC(ByVal data As Byte()) As DataTable
            Return CardFieldTable("DC_ICC", data, CardIcc)
        End Function

        Public Function DC_IC(ByVal data As Byte()) As DataTable
            Return CardFieldTable("DC_IC", data, "icSerialNumber H 4,icManufacturingReferences H 4")
        End Function

        Public Function DC_DriverCard_Application_Identification(ByVal data As Byte()) As DataTable
            Return CardFieldTable("DC_Application_Identification", data, CardApplicationIdentification)
        End Function

        Public Function DC_WorkshopCard_Application_Identification(ByVal data As Byte()) As DataTable
            Return CardFieldTable("DC_Application_Identification", data, CardApplicationIdentification & ",noOfCalibrationRecords N 1")
        End Function

        Public Function DC_DriverCardIdentification(ByVal data As Byte()) As DataTable
            Return CardFieldTable("DC_Identification", data, CardIdentification & "holderSurname M 36,holderFirstNames M 36,cardHolderBirthDate D 4,cardHolderPreferredLanguage A 2")
        End Function

        Public Function DC_WorkshopCardIdentification(ByVal data As Byte()) As DataTable
            Return CardFieldTable("DC_Identification", data, CardIdentification & "workshopName M 36,workshopAddress M 36,holderSurname M 36,holderFirstNames M 36,cardHolderPreferredLanguage A 2")
        End Function

        Public Function DC_DriverCard_Download(ByVal data As Byte()) As DataTable
            Return CardFieldTable("DC_Card_Download", data, "lastCardDownload T 4")
        End Function

        Public Function DC_WorkshopCard_Download(ByVal data As Byte()) As DataTable
            Return CardFieldTable("DC_Card_Download", data, "noOfCalibrationsSinceDownload N 2")
        End Function

        ''' <summary>
        ''' DriverCard's names for the driver card layouts.
        ''' </summary>
        Public Function DC_Application_Identification(ByVal data As Byte()) As DataTable
            Return DC_DriverCard_Application_Identification(data)
        End Function

        Public Function DC_Identification(ByVal data As Byte()) As DataTable
            Return DC_DriverCardIdentification(data)
        End Function

        Public Function DC_Card_Download(ByVal data As Byte()) As DataTable
            Return DC_DriverCard_Download(data)
        End Function

        ''' <summary>
        ''' The calibration records after calibrationTotalNumber (2 bytes) and
        ''' calibrationPointerNewestRecord (1 byte).
        ''' </summary>
        Public Function DC_Calibration(ByVal data As Byte()) As DataTable
            Return CardRecordTable("DC_Calibration", data, 3, CardCalibrationRecord)
        End Function

        Public Function DC_Driving_Licence_Info(ByVal data As Byte()) As DataTable
            Return CardFieldTable("DC_Driving_Licence_Info", data, "drivingLicenceIssuingAuthority M 36,drivingLicenceIssuingNation Nation 1,drivingLicenceNumber A 16")
        End Function

        Public Function DC_Events_Data(ByVal data As Byte()) As DataTable
            Return CardRecordTable("DC_Events_Data", data, 0, CardEventRecord)
        End Function

        Public Function DC_Faults_Data(ByVal data As Byte()) As DataTable
            Return CardRecordTable("DC_Faults_Data", data, 0, CardFaultRecord)
        End Function

        ''' <summary>
        ''' The vehicle records after vehiclePointerNewestRecord (2 bytes).
        ''' </summary>
        Public Function DC_Vehicles_Used(ByVal data As Byte()) As DataTable
            Return CardRecordTable("DC_Vehicles_Used", data, 2, CardVehicleRecord)
        End Function

        ''' <summary>
        ''' The place records after placePointerNewestRecord (1 byte).
        ''' </summary>
        Public Function DC_Places(ByVal data As Byte()) As DataTable
            Return CardRecordTable("DC_Places", data, 1, CardPlaceRecord)
        End Function

        Public Function DC_Current_Usage(ByVal data As Byte()) As DataTable
            Return CardFieldTable("DC_Current_Usage", data, "sessionOpenTime T 4," & CardRegistration)
        End Function

        Public Function DC_Control_Activity_Data(ByVal data As Byte()) As DataTable
            Return CardFieldTable("DC_Control_Activity_Data", data, CardControlActivity)
        End Function

        Public Function DC_Specific_Conditions(ByVal data As Byte()) As DataTable
            Return CardRecordTable("DC_Specific_Conditions", data, 0, "entryTime T 4,specificConditionType SpecificCondition 1")
        End Function

        ''' <summary>
        ''' Reads the daily activity records: activityPointerOldestDayRecord (2 bytes),
        ''' activityPointerNewestRecord (2 bytes), then a cyclic buffer of activityStructureLength
        ''' bytes whose records run from the oldest to the newest, wrapping at the buffer's end.
        ''' Returns a table of days and a table of activity changes, both with the day's
        ''' activityDailyPresenceCounter as four digits.
        ''' </summary>
        Public Function DC_Driver_Activity_Data(ByVal data As Byte(), ByVal activityStructureLength As Integer) As DataSet
            Dim result As New DataSet
            Dim days As DataTable = result.Tables.Add("DC_Driver_Activity_Data")
            For Each name As String In {"activityRecordDate", "activityDailyPresenceCounter", "activityDayDistance"}
                days.Columns.Add(name, GetType(String))
            Next
            Dim changes As DataTable = result.Tables.Add("DC_Activity_Change_Info")
            For Each name As String In {"activityDailyPresenceCounter", "slot", "drivingStatus", "cardStatus", "activity", "time"}
                changes.Columns.Add(name, GetType(String))
            Next

            '############ Unwrapping the buffer so that it starts with the oldest record
            Dim oldest As Integer = CInt(ReadNumber(data, 0, 2))
            Dim newest As Integer = CInt(ReadNumber(data, 2, 2))
            Dim buffer(activityStructureLength - 1) As Byte
            For i As Integer = 0 To activityStructureLength - 1
                buffer(i) = data(4 + (oldest + i) Mod activityStructureLength)
            Next
            newest = (newest - oldest + activityStructureLength) Mod activityStructureLength

            '############ A record: activityPreviousRecordLength, activityRecordLength, activityRecordDate,
            '############ activityDailyPresenceCounter, activityDayDistance, then 2 bytes an activity change
            Dim position As Integer = 0
            Do
                Dim length As Integer = CInt(ReadNumber(buffer, position + 2, 2))
                ' A record shorter than its own header is an unused buffer.
                If length < 12 Then Exit Do
                Dim counter As String = BytesToHexString(SubByte(buffer, position + 9, 2))
                days.Rows.Add(ReadTimeReal(buffer, position + 4), counter, ReadNumber(buffer, position + 10, 2) & " km")
                For change As Integer = position + 12 To position + length - 2 Step 2
                    Dim value As Integer = CInt(ReadNumber(buffer, change, 2))
                    Dim cardOut As Boolean = (value And &H2000) <> 0
                    changes.Rows.Add(counter,
                                     If((value And &H8000) = 0, "Driver", "Co-driver"),
                                     If((value And &H4000) = 0, If(cardOut, "Unknown", "Single"), If(cardOut, "Known", "Crew")),
                                     If(cardOut, "Not inserted", "Inserted"),
                                     {"Break/Rest", "Availability", "Work", "Driving"}((value >> 11) And 3),
                                     TimeSpan.FromMinutes(value And &H7FF).ToString("hh\:mm"))
                Next
                If position >= newest Then Exit Do
                position += length
            Loop
            Return result
        End Function

#End Region

    End Module

End Namespace
