' Shows a tachograph card file as a set of tabs. LoadData reads the raw sections into a keyed
' table, adds the ICC and IC sections, then reads the first byte of section 0501 to choose the
' driver or workshop path. The driver path first walks a certificate chain from the embedded EC
' key through sections C108 and C100. It then decodes each known section into a table in the ds
' DataSet, adds a tab for it and, when the card certificate was obtained, marks that section's
' signature row. The workshop path decodes sections with no signature checks. Both paths pass
' section 0501's structure length to the activity decoder, whose two tables drive linked grids
' filtered by the selected day's presence counter.
Namespace TachoFileViewer
''' <summary>
''' Form for one card file. All decoded tables live in ds and are looked up by name, so each table
''' name can be added only once.
''' </summary>
Public Class TachographCard
    Inherits TachoFileViewer.ChildForm

    Public Sub New(ByVal filename As String)
        MyBase.New(filename)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        TabControl.TabPages.Remove(Me.tabActivity)
        ' Runs after InitializeComponent because it binds designer-created grids and tab pages.
        ' Load errors are caught inside LoadData, so construction does not fail on a bad file.
        LoadData(filename)

    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        ' The driver card icon replaces whatever the base form set, because it is assigned after
        ' MyBase.OnLoad.
        Me.Icon = My.Resources.DriverCard
    End Sub

    Private Sub LoadData(ByVal FileName As String)
        Dim FileTable As DataTable
        Dim pk() As String
        Dim dr As DataRow
        Try
            ' FileTable holds one row per section with a two-part key and the section bytes in
            ' column 4. The key is the section id, then "0" for the data row or "1" for the
            ' signature row, as VerifySignature uses it.
            FileTable = BinaryFunctions.DC_ReadFile(FileName)
            ds.Tables.Add(FileTable)
            ' The binding member must match the table's name, so the table returned by DC_ReadFile
            ' is expected to be called File_Contents.
            grdFileTable.SetDataBinding(ds, "File_Contents")
            ResizeGridColumns(grdFileTable, "File_Contents")
            ReDim pk(1)
            pk(0) = "0002"
            pk(1) = "0"
            ' Rows.Find with a two-element array needs a two-column primary key on FileTable. It
            ' returns Nothing when the section is absent, and the block is then skipped.
            dr = FileTable.Rows.Find(pk)
            If Not dr Is Nothing Then
                ds.Tables.Add(BinaryFunctions.DC_ICC(dr(4)))
                Me.AddDisplayTab("DC_ICC", "ICC")
            End If

            pk(0) = "0005"
            pk(1) = "0"
            dr = FileTable.Rows.Find(pk)
            If Not dr Is Nothing Then
                ds.Tables.Add(BinaryFunctions.DC_IC(dr(4)))
                Me.AddDisplayTab("DC_IC", "IC")
            End If

            'Find card type
            Dim cardType As Integer = 0
            pk(0) = "0501"
            pk(1) = "0"
            dr = FileTable.Rows.Find(pk)
            If Not dr Is Nothing Then
                ' The card type is the first byte of section 0501. When the section is missing,
                ' cardType stays 0 and neither branch runs, leaving only the file contents plus
                ' any ICC and IC tabs.
                cardType = dr(4)(0)

            End If
            Select Case cardType
                Case 1  'Driver Card
                    LoadDriverCardData(FileTable)
                Case 2  'Workshop Card
                    LoadWorkshopCardData(FileTable)
            End Select

        Catch ex As System.Exception
            ' Manage display error message
            Dim errorMessage As String = String.Format(My.Resources.FileDisplayError, FileName)
            ' Any exception from reading, decoding or adding tables lands here, wrapped with the
            ' file name. Tabs added before the failure stay on the form.
            ObveRix.Utilities.ExceptionHelper.ShowException(New ApplicationException(errorMessage, ex))
        End Try
    End Sub

    ''' <summary>
    ''' Runs only when Cert was decrypted. It finds the row keyed by Section and "1" and checks that
    ''' row's bytes as a signature over SectionData. It then overwrites the row's column 1 text with
    ''' a verified or invalid marker. A missing signature row is left alone.
    ''' </summary>
    Private Sub VerifySignature(ByRef FileTable As DataTable, ByRef Cert As TachoFileViewer.EncryptedCert, ByVal Section As String, ByVal SectionData() As Byte)
        Dim dr As DataRow
        Dim pk() As String
        If Not Cert Is Nothing And Cert.Decrypted Then
            ReDim pk(1)
            pk(0) = Section
            pk(1) = "1"
            dr = FileTable.Rows.Find(pk)
            If Not dr Is Nothing Then
                Dim signatureOK As Boolean = Cert.Certificate.CheckSignature(SectionData, dr(4))
                dr.BeginEdit()
                If signatureOK Then
                    dr(1) = "-- SIGNATURE VERIFIED --"
                Else
                    dr(1) = "** SIGNATURE INVALID **"
                End If
                dr.EndEdit()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The certificate chain must run before the sections. MSCert is unwrapped with the EC key from
    ''' resources and CardCert with MSCert's key. Only a decrypted CardCert lets VerifySignature
    ''' mark the later sections.
    ''' </summary>
    Private Sub LoadDriverCardData(ByVal FileTable As DataTable)
        Dim pk(1) As String
        Dim dr As DataRow
        Dim MSCert As TachoFileViewer.EncryptedCert = Nothing
        Dim CardCert As TachoFileViewer.EncryptedCert = Nothing

        Dim ECCert As Certificate
        'Find MS Certificate
        pk(0) = "C108"
        pk(1) = "0"
        dr = FileTable.Rows.Find(pk)
        If Not dr Is Nothing Then
            Dim ECpk As Byte() = My.Resources.EC_PK
            'Decrypt MS Cert
            ECCert = New Certificate(ECpk)
            MSCert = New TachoFileViewer.EncryptedCert(dr.Item(4))
            ' The MS certificate is unwrapped only when its authority reference equals the EC
            ' key's identifier. A test certificate with a different reference passes without a
            ' message.
            If MSCert.CertificateAuthorityRefToHex = ECCert.IdentifierToHex Then
                Dim DecryptedMSCert As Byte() = ECCert.RSApublickey.perform(MSCert.signToBa)
                ' The recovered block must start with byte 106 and end with byte 188. Otherwise
                ' MSCert stays undecrypted, and the final Else branch below reports it.
                If DecryptedMSCert.GetValue(0) = 106 And DecryptedMSCert.GetValue(DecryptedMSCert.Length - 1) = 188 Then
                    ' Bytes 2 to 107 (106 bytes) become the certificate content and bytes 108 to
                    ' 127 (20 bytes) the hash. Byte 1 is not used.
                    MSCert.setCr(BinaryFunctions.SubByte(DecryptedMSCert, 2, 106))
                    MSCert.setHash(BinaryFunctions.SubByte(DecryptedMSCert, 108, 20))
                    MSCert.decryptCert()
                End If
            ElseIf Not MSCert.IsTestCertificate Then
                ' With a mismatched reference on a live certificate, this message appears first.
                ' The "Could not decrypt" message below then follows, because MSCert was never
                ' decrypted.
                MessageBox.Show("Error in Member State certificate.  Authority reference did not match EU certificate.",
                                "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                'Certificates should not be checked if they are test
            End If
        End If

        ' dr still points at the C108 row here, since MSCert is only set inside that lookup. A
        ' test certificate gets its label wrapped, e.g. "X" becomes "-- TEST X --". CardCert stays
        ' Nothing, so no section signatures are checked.
        If Not MSCert Is Nothing AndAlso MSCert.IsTestCertificate Then
            'Mark as test
            dr.BeginEdit()
            dr(1) = "-- TEST " + dr(1) + " --"
            dr.EndEdit()
        ElseIf Not MSCert Is Nothing AndAlso MSCert.Decrypted Then
            'MS Certificate is decrypted
            'Find Card Certificate
            pk(0) = "C100"
            pk(1) = "0"
            dr = FileTable.Rows.Find(pk)
            If Not dr Is Nothing Then
                'Decrypt Card Cert
                CardCert = New TachoFileViewer.EncryptedCert(dr.Item(4))
                ' Same pattern one level down: the card certificate must name the MS certificate
                ' as its authority and is unwrapped with MSCert's public key.
                If CardCert.CertificateAuthorityRefToHex = MSCert.Certificate.IdentifierToHex Then
                    Dim DecryptedCardCert As Byte() = MSCert.Certificate.RSApublickey.perform(CardCert.signToBa)

                    If DecryptedCardCert.GetValue(0) = 106 And DecryptedCardCert.GetValue(DecryptedCardCert.Length - 1) = 188 Then
                        CardCert.setCr(BinaryFunctions.SubByte(DecryptedCardCert, 2, 106))
                        CardCert.setHash(BinaryFunctions.SubByte(DecryptedCardCert, 108, 20))
                        CardCert.decryptCert()
                    Else
                        ' A failed unwrap leaves CardCert set but undecrypted, and VerifySignature
                        ' then checks nothing.
                        MessageBox.Show("Could not decrypt Card Certificate - signatures will not be validated",
                                        "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Else
                    MessageBox.Show("Error in Card certificate.  Authority reference did not match Member State certificate.",
                                    "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If

        Else
            ' Reached when C108 is missing, when its unwrap failed, or when its reference did not
            ' match on a live certificate. In each case CardCert stays Nothing.
            MessageBox.Show("Could not decrypt Member State Certificate - signatures will not be validated",
                            "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        ' Show Application Identification data
        Dim activityStructureLength As Integer = 13776 ' used when section 0501 is missing
        pk(0) = "0501"
        pk(1) = "0"
        dr = FileTable.Rows.Find(pk)
        If Not dr Is Nothing Then
            ' The added table must be named DC_Application_Identification, because it is read back
            ' by that name a few lines below.
            ds.Tables.Add(BinaryFunctions.DC_DriverCard_Application_Identification(dr(4)))
            AddDisplayTab("DC_Application_Identification", "Application Identification")
            ' The fifth row of the table holds activityStructureLength, which is converted
            ' implicitly. A non-numeric entry throws and is reported by LoadData. When section
            ' 0501 is absent the default 13776 stays.
            activityStructureLength = ds.Tables("DC_Application_Identification").Rows(4)(1).Text
            If Not CardCert Is Nothing Then
                ' The section's own data bytes are passed as SectionData, so the signature is
                ' checked against exactly the bytes that were decoded.
                VerifySignature(FileTable, CardCert, "0501", dr(4))
            End If
        End If

        ' Show Driver Card Identification data
        pk(0) = "0520"
        pk(1) = "0"
        dr = FileTable.Rows.Find(pk)
        If Not dr Is Nothing Then
            ds.Tables.Add(BinaryFunctions.DC_DriverCardIdentification(dr(4)))
            AddDisplayTab("DC_Identification", "Identification")
            If Not CardCert Is Nothing Then
                VerifySignature(FileTable, CardCert, "0520", dr(4))
            End If
        End If

        ' Show Card Download data
        pk(0) = "050E"
        pk(1) = "0"
        dr = FileTable.Rows.Find(pk)
        If Not dr Is Nothing Then
            ds.Tables.Add(BinaryFunctions.DC_DriverCard_Download(dr(4)))
            AddDisplayTab("DC_Card_Download", "Card Download")
            If Not CardCert Is Nothing Then
                VerifySignature(FileTable, CardCert, "050E", dr(4))
            End If
        End If

        ' Show Driving Licence data
        pk(0) = "0521"
        pk(1) = "0"
        dr = FileTable.Rows.Find(pk)
        If Not dr Is Nothing Then
            ds.Tables.Add(BinaryFunctions.DC_Driving_Licence_Info(dr(4)))
            AddDisplayTab("DC_Driving_Licence_Info", "Driving Licence Info")
            If Not CardCert Is Nothing Then
                VerifySignature(FileTable, CardCert, "0521", dr(4))
            End If
        End If

        ' Show Events data
        pk(0) = "0502"
        pk(1) = "0"
        dr = FileTable.Rows.Find(pk)
        If Not dr Is Nothing Then
            ds.Tables.Add(BinaryFunctions.DC_Events_Data(dr(4)))
            AddDisplayTab("DC_Events_Data", "Events Data")
            If Not CardCert Is Nothing Then
                VerifySignature(FileTable, CardCert, "0502", dr(4))
            End If
        End If

        ' Show Faults data
        pk(0) = "0503"
        pk(1) = "0"
        dr = FileTable.Rows.Find(pk)
        If Not dr Is Nothing Then
            ds.Tables.Add(BinaryFunctions.DC_Faults_Data(dr(4)))
            AddDisplayTab("DC_Faults_Data", "Faults Data")
            If Not CardCert Is Nothing Then
                VerifySignature(FileTable, CardCert, "0503", dr(4))
            End If
        End If

        ' Show Driver Activity data
        pk(0) = "0504"
        pk(1) = "0"
        dr = FileTable.Rows.Find(pk)
        If Not dr Is Nothing Then
            Dim DriverActivityDS As DataSet
            ' activityStructureLength comes from section 0501 or the 13776 default, so the 0501
            ' block has to run before this one.
            DriverActivityDS = BinaryFunctions.DC_Driver_Activity_Data(dr(4), activityStructureLength)
            ' Copies are needed because a DataTable already owned by DriverActivityDS cannot be
            ' added to another DataSet.
            ds.Tables.Add(DriverActivityDS.Tables.Item(0).Copy)
            ds.Tables.Add(DriverActivityDS.Tables.Item(1).Copy)
            ' DriverActivityTab looks the two tables up by name. Table 0 must therefore be named
            ' DC_Driver_Activity_Data and table 1 DC_Activity_Change_Info.
            Me.DriverActivityTab()
            If Not CardCert Is Nothing Then
                VerifySignature(FileTable, CardCert, "0504", dr(4))
            End If
        End If

        ' Show Vehicles Used data
        pk(0) = "0505"
        pk(1) = "0"
        dr = FileTable.Rows.Find(pk)
        If Not dr Is Nothing Then
            ds.Tables.Add(BinaryFunctions.DC_Vehicles_Used(dr(4)))
            AddDisplayTab("DC_Vehicles_Used", "Vehicles Used")
            If Not CardCert Is Nothing Then
                VerifySignature(FileTable, CardCert, "0505", dr(4))
            End If
        End If

        ' Show Places data
        pk(0) = "0506"
        pk(1) = "0"
        dr = FileTable.Rows.Find(pk)
        If Not dr Is Nothing Then
            ds.Tables.Add(BinaryFunctions.DC_Places(dr(4)))
            AddDisplayTab("DC_Places", "Places")
            If Not CardCert Is Nothing Then
                VerifySignature(FileTable, CardCert, "0506", dr(4))
            End If
        End If

        ' Show Current Usage data
        pk(0) = "0507"
        pk(1) = "0"
        dr = FileTable.Rows.Find(pk)
        If Not dr Is Nothing Then
            ds.Tables.Add(BinaryFunctions.DC_Current_Usage(dr(4)))
            AddDisplayTab("DC_Current_Usage", "Current Usage")
            If Not CardCert Is Nothing Then
                VerifySignature(FileTable, CardCert, "0507", dr(4))
            End If
        End If


        ' Show Control Activity Data data
        pk(0) = "0508"
        pk(1) = "0"
        dr = FileTable.Rows.Find(pk)
        If Not dr Is Nothing Then
            ds.Tables.Add(BinaryFunctions.DC_Control_Activity_Data(dr(4)))
            AddDisplayTab("DC_Control_Activity_Data", "Control Activity Data")
            If Not CardCert Is Nothing Then
                VerifySignature(FileTable, CardCert, "0508", dr(4))
            End If
        End If

        ' Show Specific Conditions Data data
        pk(0) = "0522"
        pk(1) = "0"
        dr = FileTable.Rows.Find(pk)
        If Not dr Is Nothing Then
            ds.Tables.Add(BinaryFunctions.DC_Specific_Conditions(dr(4)))
            AddDisplayTab("DC_Specific_Conditions", "Specific Conditions")
            If Not CardCert Is Nothing Then
                VerifySignature(FileTable, CardCert, "0522", dr(4))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Follows the driver path but with no certificate chain, so signature rows keep their original
    ''' labels. Card download comes from section 0509 instead of 050E, and an extra Calibration tab
    ''' comes from 050A.
    ''' </summary>
    Private Sub LoadWorkshopCardData(ByVal FileTable As DataTable)

        Dim pk(1) As String
        Dim dr As DataRow

        'Get the activity structure length first
        Dim activityStructureLength As Integer = 13776 ' used when section 0501 is missing
        pk(0) = "0501"
        pk(1) = "0"
        dr = FileTable.Rows.Find(pk)
        If Not dr Is Nothing Then
            ds.Tables.Add(BinaryFunctions.DC_WorkshopCard_Application_Identification(dr(4)))
            AddDisplayTab("DC_Application_Identification", "Application Identification")
            ' The driver activity section is read with this length
            activityStructureLength = ds.Tables("DC_Application_Identification").Rows(4)(1).Text
        End If

        ' Show Workshop Card Identification data
        pk(0) = "0520"
        pk(1) = "0"
        dr = FileTable.Rows.Find(pk)
        If Not dr Is Nothing Then
            ds.Tables.Add(BinaryFunctions.DC_WorkshopCardIdentification(dr(4)))
            AddDisplayTab("DC_Identification", "Identification")
        End If

        ' Show Card Download data
        pk(0) = "0509"
        pk(1) = "0"
        dr = FileTable.Rows.Find(pk)
        If Not dr Is Nothing Then
            ds.Tables.Add(BinaryFunctions.DC_WorkshopCard_Download(dr(4)))
            AddDisplayTab("DC_Card_Download", "Card Download")
        End If

        ' Show Calibration data
        pk(0) = "050A"
        pk(1) = "0"
        dr = FileTable.Rows.Find(pk)
        If Not dr Is Nothing Then
            ds.Tables.Add(BinaryFunctions.DC_Calibration(dr(4)))
            AddDisplayTab("DC_Calibration", "Calibration")
        End If

        ' Show Events data
        pk(0) = "0502"
        pk(1) = "0"
        dr = FileTable.Rows.Find(pk)
        If Not dr Is Nothing Then
            ds.Tables.Add(BinaryFunctions.DC_Events_Data(dr(4)))
            AddDisplayTab("DC_Events_Data", "Events Data")
        End If

        ' Show Faults data
        pk(0) = "0503"
        pk(1) = "0"
        dr = FileTable.Rows.Find(pk)
        If Not dr Is Nothing Then
            ds.Tables.Add(BinaryFunctions.DC_Faults_Data(dr(4)))
            AddDisplayTab("DC_Faults_Data", "Faults Data")
        End If

        ' Show Driver Activity data
        pk(0) = "0504"
        pk(1) = "0"
        dr = FileTable.Rows.Find(pk)
        If Not dr Is Nothing Then
            ' Uses the length read from 0501 above, or the default when 0501 is absent.
            Dim DriverActivityDS As DataSet = BinaryFunctions.DC_Driver_Activity_Data(dr(4), activityStructureLength)
            ds.Tables.Add(DriverActivityDS.Tables.Item(0).Copy)
            ds.Tables.Add(DriverActivityDS.Tables.Item(1).Copy)
            Me.DriverActivityTab()
        End If

        ' Show Vehicles Used data
        pk(0) = "0505"
        pk(1) = "0"
        dr = FileTable.Rows.Find(pk)
        If Not dr Is Nothing Then
            ds.Tables.Add(BinaryFunctions.DC_Vehicles_Used(dr(4)))
            AddDisplayTab("DC_Vehicles_Used", "Vehicles Used")
        End If

        ' Show Places data
        pk(0) = "0506"
        pk(1) = "0"
        dr = FileTable.Rows.Find(pk)
        If Not dr Is Nothing Then
            ds.Tables.Add(BinaryFunctions.DC_Places(dr(4)))
            AddDisplayTab("DC_Places", "Places")
        End If

        ' Show Current Usage data
        pk(0) = "0507"
        pk(1) = "0"
        dr = FileTable.Rows.Find(pk)
        If Not dr Is Nothing Then
            ds.Tables.Add(BinaryFunctions.DC_Current_Usage(dr(4)))
            AddDisplayTab("DC_Current_Usage", "Current Usage")
        End If


        ' Show Control Activity data
        pk(0) = "0508"
        pk(1) = "0"
        dr = FileTable.Rows.Find(pk)
        If Not dr Is Nothing Then
            ds.Tables.Add(BinaryFunctions.DC_Control_Activity_Data(dr(4)))
            AddDisplayTab("DC_Control_Activity_Data", "Control Activity Data")
        End If

        ' Show Specific Conditions data
        pk(0) = "0522"
        pk(1) = "0"
        dr = FileTable.Rows.Find(pk)
        If Not dr Is Nothing Then
            ds.Tables.Add(BinaryFunctions.DC_Specific_Conditions(dr(4)))
            AddDisplayTab("DC_Specific_Conditions", "Specific Conditions")
        End If

    End Sub

    ''' <summary>
    ''' Puts back the activity tab removed in the constructor and links the two grids. The change
    ''' grid shows a DataView of DC_Activity_Change_Info filtered to the first daily record's
    ''' presence counter.
    ''' </summary>
    Private Sub DriverActivityTab()
        TabControl.TabPages.Add(Me.tabActivity)
        Me.grdDriverActivityData.SetDataBinding(ds, "DC_Driver_Activity_Data")
        Dim filterString As String
        filterString = "0000"
        ' Column 1 of the first grid row supplies the counter, and with no daily records the
        ' filter uses "0000". For example, a first row whose column 1 is "0012" gives the filter
        ' activityDailyPresenceCounter = '0012' and the caption "Activity Change Data - 0012".
        If ds.Tables("DC_Driver_Activity_Data").Rows.Count > 0 Then filterString = grdDriverActivityData.Item(0, 1)
        Dim dvChangeData As New System.Data.DataView(ds.Tables.Item("DC_Activity_Change_Info"))
        ' The counter is compared as quoted text, so its formatting must match the change table's
        ' column exactly, leading zeros included.
        dvChangeData.RowFilter = "activityDailyPresenceCounter = '" & filterString & "'"
        Me.grdActivityChangeData.SetDataBinding(dvChangeData, "")
        Me.grdActivityChangeData.CaptionText = "Activity Change Data - " & filterString
        ResizeGridColumns(grdDriverActivityData, "DC_Driver_Activity_Data")
        ResizeGridColumns(grdActivityChangeData, "DC_Activity_Change_Info")

    End Sub

    ''' <summary>
    ''' Repeats the filtering of DriverActivityTab for the current row. It fires on every cell move,
    ''' so moving within one row rebuilds the same view.
    ''' </summary>
    Private Sub grdDriverActivityData_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdDriverActivityData.CurrentCellChanged
        Dim filterString As String
        ' Column 1 of the current row holds the presence counter used as the filter key.
        filterString = grdDriverActivityData.Item(grdDriverActivityData.CurrentRowIndex, 1)
        'Acts in the same way as selecting row
        Dim dvChangeData As New System.Data.DataView(ds.Tables("DC_Activity_Change_Info"))
        dvChangeData.RowFilter = "activityDailyPresenceCounter = '" & filterString & "'"
        Me.grdActivityChangeData.SetDataBinding(dvChangeData, "")
        Me.grdActivityChangeData.CaptionText = "Activity Change Data - " & filterString
    End Sub
End Class
End Namespace
