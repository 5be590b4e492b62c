' Loads a vehicle unit download file into a tabbed form. The file is read into a File_Contents
' table, and each known section row is looked up by file number, section name and occurrence,
' parsed into its own table and shown on a tab. Before parsing, a certificate chain is checked:
' the member state certificate in the file is opened with the key held in resources, and the VU
' certificate is opened with the member state key. Only when both succeed does DisplaySignature
' turn on, and then the raw bytes of each file group are gathered in a fixed order and checked
' against that group's Signature row, whose text then shows the result. Day records of file 7602
' are split per day and shown on sub tabs, which the day grid filters by day number.
Imports TachoFileViewer.ObveRix.Utilities

Namespace TachoFileViewer
''' <summary>
''' The constructor builds and fills the whole view; after that, only the day sub tabs are rebound,
''' when another day row is selected.
''' </summary>
Public Class VehicleUnit 

  Public Sub New(filename As String)
    MyBase.New(filename)
    InitializeComponent()

    ' Do not display Day information tab
    TabControl.TabPages.Remove(tabDayInformation)

    ' LoadData runs after InitializeComponent and after the Day information tab is removed,
    ' because it adds tabs, binds grids and puts that tab back only when day records exist.
    Call LoadData(filename)
  End Sub

  Protected Overrides Sub OnLoad(e As System.EventArgs)
    MyBase.OnLoad(e)
    ' Set after the base OnLoad so this icon is the one left on the form.
    Icon = My.Resources.VehicleUnit
  End Sub

  ''' <summary>
  ''' Verifies signature of data section
  ''' </summary>
  ''' <param name="Cert">Certificate container</param>
  ''' <param name="Section">Section to validate</param>
  ''' <param name="SectionData">Data Section</param>
  ''' <param name="Occurance">Section occurrence</param>
  ''' <remarks></remarks>
  Private Sub VerifySignature(ByRef Cert As EncryptedCert, ByVal Section As String, SectionData() As Byte, Optional Occurance As String = "1")
    ' The Signature row uses the same file number and occurrence as the section being checked; its
    ' column 5 holds the signature bytes and its column 1 receives the result text shown in the
    ' File_Contents grid. If the certificate is not decrypted or no Signature row exists, the row
    ' is left as it was.
    Dim dr As DataRow
    Dim sig() As Byte
    Dim verify As Boolean

    If Cert IsNot Nothing And Cert.Decrypted Then
      dr = FindValues(Section, "Signature", Occurance)
      If dr IsNot Nothing Then
        sig = dr(5)
        verify = Cert.Certificate.CheckSignature(SectionData, sig)
        ' The change is wrapped in BeginEdit and EndEdit so it is committed as a single edit of
        ' the bound row.
        dr.BeginEdit()
        If verify Then
          dr(1) = " -- SIGNATURE VERIFIED -- "
        Else
          dr(1) = " ** SIGNATURE INVALID ** "
        End If
        dr.EndEdit()
      End If
    End If
  End Sub

  ''' <summary>
  ''' Grows TREP by the length of Value and copies Value onto the end; ByRef is needed because
  ''' Array.Resize puts a new array into the caller's variable. Example: a 3 byte TREP and a 2 byte
  ''' Value give 5 bytes, with Value at indexes 3 and 4.
  ''' </summary>
  Private Sub AppendToTrepBa(ByRef TREP() As Byte, Value() As Byte)
    Dim Start As Integer = TREP.Length
    Dim NewSize As Integer = TREP.Length + Value.Length

    Array.Resize(TREP, NewSize)

    Value.CopyTo(TREP, Start)
  End Sub


  ''' <summary>
  ''' Loads the DDD data into the view
  ''' </summary>
  ''' <param name="FileName">Name of DDD file to be loaded</param>
  ''' <remarks></remarks>
  Private Sub LoadData(FileName As String)
    Dim fileTable As DataTable
    Dim dr As DataRow
    Dim i As Integer
    Dim dv As DataView

    Dim dr2 As DataRow

    Dim cardIWData As DataTable
    Dim activityDailyData As DataTable
    Dim placeDailyWorkPeriodData As DataTable
    Dim specificConditionData As DataTable
    Dim vuCert As EncryptedCert = Nothing
    Dim msCert As EncryptedCert = Nothing
    Dim ecCert As Certificate
    Dim decryptedMSCert() As Byte
    Dim decryptedVUCert() As Byte
    Dim signedData() As Byte
    Dim DisplaySignature As Boolean = False

    Try
      ' fileTable becomes the File_Contents table that FindValues and JoinBytes search.
      fileTable = ObveRix.Utilities.BinaryFunctions.VU_ReadFile(FileName)
      ' The table is added to ds before any lookup, because FindValues and JoinBytes reach it
      ' through ds by the name File_Contents.
      ds.Tables.Add(fileTable)
      grdFileTable.SetDataBinding(ds, "File_Contents")
      ResizeGridColumns(grdFileTable, "File_Contents")

      '
      'DDD Member State Certificate
      '
      dr = FindValues("7601", "MemberStateCertificate", "1")
      If dr IsNot Nothing Then
        ecCert = New Certificate(My.Resources.EC_PK)
        msCert = New EncryptedCert(dr(5))

        ' The resource certificate is the root of the chain: its public key is used only when its
        ' identifier equals the authority reference in the member state certificate.
        If msCert.CertificateAuthorityRefToHex = ecCert.IdentifierToHex() Then
          'Attempt to decrypt the Member State Certificate
          decryptedMSCert = ecCert.RSApublickey.perform(msCert.signToBa)
          ' The recovered block is accepted only if it starts with &H6A and ends with &HBC.
          ' Otherwise msCert stays undecrypted and the signature checks below are skipped.
          If decryptedMSCert(0) = &H6A And decryptedMSCert(decryptedMSCert.Length - 1) = &HBC Then
            ' The two parts are cut from fixed offsets of the recovered block and set on the
            ' certificate before decryptCert is called.
            msCert.setCr(BinaryFunctions.SubByte(decryptedMSCert, 2, &H6A))
            msCert.setHash(BinaryFunctions.SubByte(decryptedMSCert, 108, 20))

            msCert.decryptCert()
          End If
        ElseIf Not msCert.IsTestCertificate Then
          ' A test certificate gets no message here; the test branch further down marks its row
          ' instead.
          MessageBox.Show("Error in Member state certificate.  Authority reference did not match EU certificate.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
      End If

      ' This branch is also taken with msCert Nothing when the file has no member state certificate,
      ' which leads to the "could not decrypt" message. The Else branch runs only for a test
      ' certificate. There dr is still the member state certificate row from the FindValues above,
      ' so nothing may reassign dr in between.
      If msCert Is Nothing OrElse Not msCert.IsTestCertificate Then
        '
        ' Process Vehicle Unit Certificate and Keys only if not a test certificate
        '

        'Attempt to Decrypt VU Signature
        If msCert IsNot Nothing AndAlso msCert.Decrypted Then

          ' Reached only after the member state certificate is decrypted, because the VU
          ' certificate is opened with that certificate's public key.
          dr = FindValues("7601", "VUCertificate", "1")
          If dr IsNot Nothing Then
            vuCert = New EncryptedCert(dr(5))

            If vuCert.CertificateAuthorityRefToHex <> msCert.Certificate.IdentifierToHex() Then
              ' On a mismatch DisplaySignature stays False, so no section signature is checked for
              ' the rest of the file.
              MessageBox.Show("Error in VU certificate.  Authority reference did not match Member State certificate.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
              'Decrypt the VU Certificate
              decryptedVUCert = msCert.Certificate.RSApublickey.perform(vuCert.signToBa)
              ' The recovered block must pass the same first and last byte test as the member
              ' state certificate.
              If decryptedVUCert(0) = &H6A And decryptedVUCert(decryptedVUCert.Length - 1) = &HBC Then
                vuCert.setCr(BinaryFunctions.SubByte(decryptedVUCert, 2, &H6A))
                vuCert.setHash(BinaryFunctions.SubByte(decryptedVUCert, 108, 20))
                vuCert.decryptCert()
                ' This is the only place DisplaySignature becomes True, so every later
                ' VerifySignature call receives the vuCert decrypted just above.
                DisplaySignature = True
              Else
                MessageBox.Show("Could not decrypt VU Certificate - signatures will not be validated", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
              End If
            End If
          End If
        Else
          MessageBox.Show("Could not decrypt Member State Certificate - signatures will not be validated", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
      Else
        'Certificates are Test Certificates so update the Member State Certificate Caption
        dr.BeginEdit()
        ' Column 1 holds the row's display text; wrapping it marks the certificate as a test one
        ' in the file grid.
        dr(1) = "-- TEST " + dr(1) + " --"
        dr.EndEdit()
      End If

      '
      ' Process file 7601 - Vehicle Unit Identification
      '
      signedData = New Byte() {}

      ' The 7601 sections are appended to signedData in the order they are read here, so
      ' reordering these blocks changes the bytes passed to CheckSignature.
      dr = FindValues("7601", "VehicleIdentification", "1")
      If dr IsNot Nothing Then
        ds.Tables.Add(BinaryFunctions.VU_VehicleIdentification(dr(5)))

        If DisplaySignature Then
          Call AppendToTrepBa(signedData, dr(5))
        End If

        Call AddDisplayTab("VU_VehicleIdentification", "Vehicle Identification")

      End If

      dr = FindValues("7601", "CurrentDateTime", "1")
      If dr IsNot Nothing Then
        ds.Tables.Add(BinaryFunctions.VU_CurrentDateTime(dr(5)))

        If DisplaySignature Then
          Call AppendToTrepBa(signedData, dr(5))
        End If

        Call AddDisplayTab("VU_CurrentDateTime", "Current DateTime")

      End If

      dr = FindValues("7601", "VUDownloadablePeriod", "1")
      If dr IsNot Nothing Then
        ds.Tables.Add(BinaryFunctions.VU_Downloadable_Period(dr(5)))

        If DisplaySignature Then
          Call AppendToTrepBa(signedData, dr(5))
        End If

        Call AddDisplayTab("VU_Downloadable_Period", "Downloadable Period")
      End If

      dr = FindValues("7601", "CardSlotsStatus", "1")
      If dr IsNot Nothing Then
        ds.Tables.Add(BinaryFunctions.VU_Inserted_Card_Type(dr(5)))

        If DisplaySignature Then
          Call AppendToTrepBa(signedData, dr(5))
        End If

        Call AddDisplayTab("VU_Inserted_Card_Type", "Inserted Card Type")
      End If

      dr = FindValues("7601", "VUDownloadActivityData", "1")
      If dr IsNot Nothing Then
        ds.Tables.Add(BinaryFunctions.VU_Download_Activity_Data(dr(5)))

        If DisplaySignature Then
          Call AppendToTrepBa(signedData, dr(5))
        End If

        Call AddDisplayTab("VU_Download_Activity_Data", "Download Activity Data")
      End If

      dr = FindValues("7601", "VUCompanyLocksData", "1")
      If dr IsNot Nothing Then
        ds.Tables.Add(BinaryFunctions.VU_Company_Locks_Data(dr(5), dr(3)))

        If DisplaySignature Then
          ' For these two sections, the value from column 3 is placed as one byte ahead of the
          ' section bytes; the same value is also passed to the parser.
          Call AppendToTrepBa(signedData, New Byte() {dr(3)})
          Call AppendToTrepBa(signedData, dr(5))
        End If

        Call AddDisplayTab("VU_Company_Locks_Data", "Company Locks Data")
      End If

      dr = FindValues("7601", "VUControlActivityData", "1")
      If dr IsNot Nothing Then
        ds.Tables.Add(BinaryFunctions.VU_Control_Activity_Data(dr(5), dr(3)))

        If DisplaySignature Then
          Call AppendToTrepBa(signedData, New Byte() {dr(3)})
          Call AppendToTrepBa(signedData, dr(5))
        End If

        Call AddDisplayTab("VU_Control_Activity_Data", "Control Activity Data")
      End If

      If DisplaySignature Then
        ' One signature covers all the 7601 sections that were found; a section that is absent
        ' adds no bytes.
        Call VerifySignature(vuCert, "7601", signedData)
      End If

      '
      ' Process file 7602 - Vehicle Unit Data
      '
      dv = New DataView
      dv.Table = fileTable
      ' The number of DayInformation rows is the number of days; JoinBytes then reads occurrences
      ' 1 to that count.
      dv.RowFilter = "fileNo = '7602' and name = 'DayInformation'"

      If dv.Count > 0 Then
        ds.Tables.Add(BinaryFunctions.VU_Day_Information(JoinBytes("7602", "DayInformation", dv.Count), dv.Count))

        ' We have at least 1 record and therefore need to insert the Day Information tab
        ' Insert the Day Information Tab into the Tab Control (only for visual purposes)
        TabControl.Controls.Add(tabDayInformation)
        ' The day grid shows all days from one joined table, and its selected row drives the sub
        ' tab filters.
        Me.grdDayInformation.SetDataBinding(ds, "VU_Day_Information")
        Call ResizeGridColumns(Me.grdDayInformation, "VU_Day_Information")
        ' Each index serves as the occurrence for every section lookup and as the day number
        ' passed to the parsers, so the sub tabs can later filter rows by day.
        For index As Integer = 1 To dv.Count
          ' The buffer is reset for each day because each day is checked against its own Signature
          ' row.
          signedData = New Byte() {}

          'Display digital signature for 7602
          If DisplaySignature Then
            dr2 = FindValues("7602", "DayInformation", index.ToString)
            If dr2 IsNot Nothing Then
              Call AppendToTrepBa(signedData, dr2(5))
            End If
          End If

          ' The inner Try reports a failing day and carries on with the next day instead of
          ' stopping the rest of the file.
          Try
            ' File 7602 requires us to separate records by each day
            'Card IW
            dr = FindValues("7602", "VUCardIWData", index.ToString)
            If dr IsNot Nothing Then

              If DisplaySignature Then
                ' The column 3 value is written as two bytes, high byte first, ahead of the
                ' records. Example: 3 gives GetBytes output {3, 0} on a little-endian machine,
                ' which is reversed to {0, 3}. The section bytes follow only when the value is
                ' above zero.
                Dim NumPerDay As Short = CShort(dr(3))
                Dim TempArray() As Byte = BitConverter.GetBytes(NumPerDay)
                Array.Reverse(TempArray)

                Call AppendToTrepBa(signedData, TempArray)
                If CInt(dr(3)) > 0 Then

                  Call AppendToTrepBa(signedData, dr(5))
                End If
              End If

              cardIWData = BinaryFunctions.VU_Card_IW_Data(dr(5), dr(3), index)
              ' The first day's table is added as it is; later days import their rows into it, so
              ' one table per section holds every day, told apart by dayNo.
              If ds.Tables.Contains("VU_Card_IW_Data") = False Then
                ds.Tables.Add(cardIWData)
              Else
                For i = 0 To cardIWData.Rows.Count - 1
                  ds.Tables("VU_Card_IW_Data").ImportRow(cardIWData.Rows(i))
                Next
              End If
            End If

            'Activity Daily Data
            dr = FindValues("7602", "VUActivityDailyData", index.ToString)
            If dr IsNot Nothing Then

              If DisplaySignature Then
                Dim NumPerDay As Short = CShort(dr(3))
                Dim TempArray() As Byte = BitConverter.GetBytes(NumPerDay)
                Array.Reverse(TempArray)

                Call AppendToTrepBa(signedData, TempArray)
                If NumPerDay > 0 Then
                  Call AppendToTrepBa(signedData, dr(5))
                End If
              End If

              activityDailyData = BinaryFunctions.VU_Activity_Daily_Data(dr(5), dr(3), index)
              If ds.Tables.Contains("VU_Activity_Daily_Data") = False Then
                ds.Tables.Add(activityDailyData)
              Else
                For i = 0 To activityDailyData.Rows.Count - 1
                  ds.Tables("VU_Activity_Daily_Data").ImportRow(activityDailyData.Rows(i))
                Next
              End If
            End If

            'Places where Daily Work Period Started
            dr = FindValues("7602", "VUPlaceDailyWorkPeriodData", index.ToString)
            If dr IsNot Nothing Then
              If DisplaySignature Then

                ' This section uses a one byte prefix instead of two; CByte throws for values
                ' above 255, and the per-day Catch reports that.
                Call AppendToTrepBa(signedData, New Byte() {CByte(dr(3))})
                If CInt(dr(3)) > 0 Then
                  Call AppendToTrepBa(signedData, dr(5))
                End If
              End If

              placeDailyWorkPeriodData = BinaryFunctions.VU_Place_Daily_Work_Period_Data(dr(5), dr(3), index)
              If ds.Tables.Contains("VU_Place_Daily_Work_Period_Data") = False Then
                ds.Tables.Add(placeDailyWorkPeriodData)
              Else
                For i = 0 To placeDailyWorkPeriodData.Rows.Count - 1
                  ds.Tables("VU_Place_Daily_Work_Period_Data").ImportRow(placeDailyWorkPeriodData.Rows(i))
                Next
              End If
            End If


            'Specific Condition Data
            dr = FindValues("7602", "VUSpecificConditionData", index.ToString)
            If dr IsNot Nothing Then
              If DisplaySignature Then
                Dim NumPerDay As Short = CShort(dr(3))
                Dim TempArray() As Byte = BitConverter.GetBytes(NumPerDay)
                Array.Reverse(TempArray)

                Call AppendToTrepBa(signedData, TempArray)
                If NumPerDay > 0 Then
                  Call AppendToTrepBa(signedData, dr(5))
                End If
              End If

              specificConditionData = BinaryFunctions.VU_Specific_Condition_Data(dr(5), dr(3), index)
              If ds.Tables.Contains("VU_Specific_Condition_Data") = False Then
                ds.Tables.Add(specificConditionData)
              Else
                For i = 0 To specificConditionData.Rows.Count - 1
                  ds.Tables("VU_Specific_Condition_Data").ImportRow(specificConditionData.Rows(i))
                Next
              End If
            End If
            If DisplaySignature Then
              ' Passing the day index as the occurrence selects that day's own Signature row.
              Call VerifySignature(vuCert, "7602", signedData, index.ToString)
            End If
          Catch ex As Exception
            Dim msg As String = String.Format(My.Resources.FileDisplayError, FileName)
            ExceptionHelper.ShowException(New ApplicationException(msg, ex))
          End Try
        Next

        ' The order of these four calls sets tab positions 0 to 3, which
        ' grdDayInformation_CurrentCellChanged passes to FilterDayInformation.
        Call AddSubDisplayTab("VU_Card_IW_Data", "Card IW Data")
        Call AddSubDisplayTab("VU_Activity_Daily_Data", "Activity Daily Data")
        Call AddSubDisplayTab("VU_Place_Daily_Work_Period_Data", "Place Daily Work Period Data")
        Call AddSubDisplayTab("VU_Specific_Condition_Data", "Specific Condition Data")

      End If

      '
      ' Process file 7603 - Events and Faults Data
      '
      signedData = New Byte() {}

      ' Sections of 7603 share one buffer; each section that has a count adds it as one byte,
      ' followed by its records when the count is above zero.
      dr = FindValues("7603", "VUFaultData", "1")
      If dr IsNot Nothing Then
        If DisplaySignature Then
          Call AppendToTrepBa(signedData, New Byte() {CByte(dr(3))})
          If CInt(dr(3)) > 0 Then
            Call AppendToTrepBa(signedData, dr(5))
          End If
        End If

        ds.Tables.Add(BinaryFunctions.VU_Fault_Data(dr(5), dr(3)))
        Call AddDisplayTab("VU_Fault_Data", "Fault Data")
      End If

      dr = FindValues("7603", "VUEventData", "1")
      If dr IsNot Nothing Then
        If DisplaySignature Then
          Call AppendToTrepBa(signedData, New Byte() {CByte(dr(3))})
          If CInt(dr(3)) > 0 Then
            Call AppendToTrepBa(signedData, dr(5))
          End If
        End If

        ds.Tables.Add(BinaryFunctions.VU_Event_Data(dr(5), dr(3)))
        Call AddDisplayTab("VU_Event_Data", "Event Data")
      End If

      ' This section adds only its bytes, with no prefix.
      dr = FindValues("7603", "VUOverSpeedingControlData", "1")
      If dr IsNot Nothing Then
        If DisplaySignature Then
          Call AppendToTrepBa(signedData, dr(5))
        End If

        ds.Tables.Add(BinaryFunctions.VU_Over_Speeding_Control_Data(dr(5)))
        Call AddDisplayTab("VU_Over_Speeding_Control_Data", "Over Speeding Control Data")
      End If

      dr = FindValues("7603", "VUOverSpeedingEventData", "1")
      If dr IsNot Nothing Then
        If DisplaySignature Then
          Call AppendToTrepBa(signedData, New Byte() {CByte(dr(3))})
          If CInt(dr(3)) > 0 Then
            Call AppendToTrepBa(signedData, dr(5))
          End If
        End If

        ds.Tables.Add(BinaryFunctions.VU_Over_Speeding_Event_Data(dr(5), dr(3)))
        Call AddDisplayTab("VU_Over_Speeding_Event_Data", "Over Speeding Event Data")
      End If

      dr = FindValues("7603", "VUTimeAdjustmentData", "1")
      If dr IsNot Nothing Then
        If DisplaySignature Then
          Call AppendToTrepBa(signedData, New Byte() {CByte(dr(3))})
          If CInt(dr(3)) > 0 Then
            Call AppendToTrepBa(signedData, dr(5))
          End If
        End If

        ds.Tables.Add(BinaryFunctions.VU_Time_Adjustment_Data(dr(5), dr(3)))
        Call AddDisplayTab("VU_Time_Adjustment_Data", "Time Adjustment Data")
      End If
      ' Runs whenever signatures are enabled, even if none of the 7603 sections was found.
      If DisplaySignature Then
        Call VerifySignature(vuCert, "7603", signedData)
      End If


      '
      ' Process file 7604 - Detailed Speed Data
      '
      signedData = New Byte() {}

      ' Here the check sits inside the found-row block, so it runs only when the detailed speed
      ' section exists.
      dr = FindValues("7604", "VUDetailedSpeedData", "1")
      If dr IsNot Nothing Then
        If DisplaySignature Then
          Dim NumPerDay As Short = CShort(dr(3))
          Dim TempArray() As Byte = BitConverter.GetBytes(NumPerDay)
          Array.Reverse(TempArray)

          Call AppendToTrepBa(signedData, TempArray)
          If NumPerDay > 0 Then
            Call AppendToTrepBa(signedData, dr(5))
          End If
        End If

        ds.Tables.Add(BinaryFunctions.VU_Detailed_Speed_Data(dr(5), dr(3)))
        Call AddDisplayTab("VU_Detailed_Speed_Data", "Detailed Speed Data")

        ' The prefix and records gathered just above make up the whole signed buffer for 7604.
        If DisplaySignature Then
          Call VerifySignature(vuCert, "7604", signedData)
        End If
      End If

      '
      ' Process file 7605 - Technical Data
      '
      signedData = New Byte() {}

      ' The three 7605 sections are gathered in this order into one buffer, verified after the
      ' last of them.
      dr = FindValues("7605", "VUIdentification", "1")
      If dr IsNot Nothing Then
        If DisplaySignature Then
          Call AppendToTrepBa(signedData, dr(5))
        End If

        ds.Tables.Add(BinaryFunctions.VU_Identification(dr(5)))
        Call AddDisplayTab("VU_Identification", "Identification")
      End If

      dr = FindValues("7605", "SensorPaired", "1")
      If dr IsNot Nothing Then
        If DisplaySignature Then
          Call AppendToTrepBa(signedData, dr(5))
        End If

        ds.Tables.Add(BinaryFunctions.VU_Sensor_Paired(dr(5)))
        Call AddDisplayTab("VU_Sensor_Paired", "Sensor Paired")
      End If

      dr = FindValues("7605", "VUCalibrationData", "1")
      If dr IsNot Nothing Then
        If DisplaySignature Then
          Call AppendToTrepBa(signedData, New Byte() {CByte(dr(3))})
          If CInt(dr(3)) > 0 Then
            Call AppendToTrepBa(signedData, dr(5))
          End If
        End If

        ds.Tables.Add(BinaryFunctions.VU_Calibration_Data(dr(5), dr(3)))
        Call AddDisplayTab("VU_Calibration_Data", "Calibration Data")
      End If

      If DisplaySignature Then
        Call VerifySignature(vuCert, "7605", signedData)
      End If

      '
      ' Process file 7612 - vdo additional speed data - Appendix 9
      '
      dr = FindValues("7612", "VUVDOAdditionalSpeedData", "1")
      ' No bytes of 7612 or 7619 are gathered or checked against a signature.
      If dr IsNot Nothing Then
        ds.Tables.Add(BinaryFunctions.VU_VDO_Additional_Speed_Data(dr(5), dr(3)))
        Call AddDisplayTab("VU_VDO_Additional_Speed_Data", "VDO Additional Speed Data")
      End If

      '
      ' Process file 7619 - Extended Speed Data
      '
      dr = FindValues("7619", "VUExtendedSpeedData", "1")
      If dr IsNot Nothing Then
        ds.Tables.Add(BinaryFunctions.VU_Extended_Speed_Data(dr(5), dr(3)))
        Call AddDisplayTab("VU_Extended_Speed_Data", "Extended Speed Data")
      End If

    Catch ex As Exception
      ' An exception outside the per-day loop stops loading at the point where it happens; tables
      ' and tabs added before it stay in place.
      Dim msg As String = String.Format(My.Resources.FileDisplayError, FileName)
      ExceptionHelper.ShowException(New ApplicationException(msg, ex))
    End Try

  End Sub

  ''' <summary>
  ''' Joins multiple occurrences of a file
  ''' </summary>
  ''' <param name="FileNo">File Number</param>
  ''' <param name="Name">File Data Section Name</param>
  ''' <param name="occurrences">Number of days/ occurrences to join</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function JoinBytes(FileNo As String, [Name] As String, occurrences As Integer) As Byte()
    ' Looks up occurrences 1 to the given count in order and joins their column 5 bytes. Example:
    ' parts of 10 then 6 bytes. The first pass sets the upper bound to 9 and copies at 0; the
    ' second gets LastSize 10, sets the upper bound to 15 and copies at 10, giving 16 bytes. With
    ' zero occurrences the result is Nothing.
    Dim keyfields(2) As String
    Dim JoinedFile() As Byte = Nothing
    Dim dr As DataRow
    Dim tmpArr() As Byte
    Dim LastSize As Integer

    For i As Integer = 1 To occurrences
      keyfields(0) = FileNo
      keyfields(1) = [Name]
      keyfields(2) = i.ToString
      dr = ds.Tables("File_Contents").Rows.Find(keyfields)
      tmpArr = dr(5)

      If JoinedFile Is Nothing Then
        LastSize = 0
      Else
        LastSize = JoinedFile.Length
      End If

      ReDim Preserve JoinedFile(LastSize - 1 + tmpArr.Length)
      Array.Copy(tmpArr, 0, JoinedFile, LastSize, tmpArr.Length)
    Next

    Return JoinedFile
  End Function

  ''' <summary>
  ''' Finds the value in the File contents definition table
  ''' </summary>
  ''' <param name="FileNo"></param>
  ''' <param name="Name"></param>
  ''' <param name="occurrence"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function FindValues(FileNo As String, Name As String, occurrence As String) As DataRow
    Dim keyfields(2) As String

    keyfields(0) = FileNo
    keyfields(1) = [Name]
    keyfields(2) = occurrence

    ' Rows.Find matches these three values against the table's primary key and returns Nothing
    ' when no row matches; every caller treats Nothing as a section absent from the file.
    Return ds.Tables("File_Contents").Rows.Find(keyfields)
  End Function

  ''' <summary>
  ''' Each sub tab starts filtered to day 1, the first day in the loop, and is rebound when another
  ''' day row is selected.
  ''' </summary>
  Private Sub AddSubDisplayTab(TableName As String, Caption As String)
    Dim TabPg As TabPage
    Dim grd As DataGrid
    Dim dv As DataView

    TabPg = New TabPage
    TabControl2.TabPages.Add(TabPg)

    TabPg.Name = "tab" + Caption
    TabPg.Padding = New System.Windows.Forms.Padding(6)
    TabPg.Text = Caption
    TabPg.UseVisualStyleBackColor = True

    grd = New DataGrid
    ' The grid is the tab page's first control, which FilterDayInformation reads back as
    ' Controls(0).
    TabPg.Controls.Add(grd)

    grd.Name = "grd" + TableName
    grd.ReadOnly = True
    grd.AllowSorting = False
    grd.Dock = DockStyle.Fill

    dv = New DataView(ds.Tables(TableName))
    ' dayNo is compared as text, in the same form FilterDayInformation uses.
    dv.RowFilter = "dayNo = '1'"

    grd.SetDataBinding(dv, "")
    grd.CaptionText = Caption + " - Day 1"
    Call ResizeGridColumns(grd, TableName)
    AddHandler grd.MouseMove, AddressOf SetToolTip
  End Sub

  Private Sub grdDayInformation_CurrentCellChanged(sender As Object, e As System.EventArgs) Handles grdDayInformation.CurrentCellChanged
    Dim DayNo As String

    ' Column 0 of the selected row is taken as the day number; it must match the dayNo values
    ' written by the parsers for the filters to show any rows.
    DayNo = grdDayInformation.Item(grdDayInformation.CurrentRowIndex, 0)

    Call FilterDayInformation("VU_Card_IW_Data", 0, "Card IW Data", DayNo)
    Call FilterDayInformation("VU_Activity_Daily_Data", 1, "Activity Daily Data", DayNo)
    Call FilterDayInformation("VU_Place_Daily_Work_Period_Data", 2, "Place Daily Work Period Data", DayNo)
    Call FilterDayInformation("VU_Specific_Condition_Data", 3, "Specific Condition Data", DayNo)
  End Sub

  Private Sub FilterDayInformation(TableName As String, TabNo As Integer, Caption As String, DayNo As String)
    Dim dv As DataView
    Dim grd As DataGrid

    ' Relies on the tab at position TabNo holding its grid as control 0, as AddSubDisplayTab sets
    ' it up in the order of its calls.
    grd = TabControl2.Controls(TabNo).Controls(0)

    dv = New DataView(ds.Tables(TableName))
    ' A new DataView is made each time, so only what the grid shows changes, not the table.
    ' Example: DayNo 3 gives the filter dayNo = '3' and the caption Activity Daily Data - Day 3.
    dv.RowFilter = "dayNo = '" + DayNo + "'"

    grd.SetDataBinding(dv, "")
    grd.CaptionText = Caption + " - Day " + DayNo
  End Sub
End Class
End Namespace
