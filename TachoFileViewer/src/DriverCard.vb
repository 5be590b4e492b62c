' Shows a driver card file as a set of tabbed grids. The constructor hides the activity tab and
' calls LoadData. LoadData parses the file into a table keyed by section id and index. It looks up
' each known section in turn, decodes its bytes into a named table and adds a display tab only
' when the section is present. Driver activity is decoded with a length taken from the application
' identification section. It fills two linked grids, and the change grid is re-filtered whenever
' the current day row changes.
Namespace TachoFileViewer
Public Class DriverCard
	Inherits TachoFileViewer.ChildForm

#Region " Constructors "
    Public Sub New(ByVal filename As String)
        MyBase.New(filename)

        InitializeComponent()

        ' The activity tab stays hidden unless DriverActivityTab adds it back, so a file without
        ' activity data shows no empty activity page.
        Me.TabControl.TabPages.Remove(Me.tabActivity)

        ' This must run after InitializeComponent, because LoadData binds grids and adds tabs that
        ' only exist once the designer code has built them.
        LoadData(filename)
    End Sub
#End Region

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        ' The icon is set after the base load has run, so it replaces whatever the base form may
        ' have assigned.
        Me.Icon = My.Resources.DriverCard
    End Sub

    Private Sub LoadData(ByVal FileName As String)
        Try
            Dim dtFileTable As Data.DataTable = BinaryFunctions.DC_ReadFile(FileName)
            ' The grid binding on the next line uses the name "File_Contents", so the table
            ' returned here must carry that name.
            Me.ds.Tables.Add(dtFileTable)

            Me.grdFileTable.SetDataBinding(Me.ds, "File_Contents")
            Me.ResizeGridColumns(Me.grdFileTable, "File_Contents")

            'Lets start adding in the data in the order the DDD specifies it

            Dim keys(1) As String

            Dim dRow As Data.DataRow

            'ICC Data
            keys(0) = "0002"
            keys(1) = "0"
            ' Find with a two-element array only works if the table's primary key has two columns
            ' in this order: section id, then "0". It returns Nothing when the section is absent,
            ' and in that case the block is skipped and no tab is added.
            dRow = dtFileTable.Rows.Find(keys)
            If Not dRow Is Nothing Then
                ' Column 4 of the found row holds the raw section bytes. Each decoder returns a
                ' table whose name is the first argument passed to AddDisplayTab.
                Me.ds.Tables.Add(BinaryFunctions.DC_ICC(CType(dRow(4), Byte())))
                Me.AddDisplayTab("DC_ICC", "ICC")
            End If

            'IC Data
            keys(0) = "0005"
            keys(1) = "0"
            dRow = dtFileTable.Rows.Find(keys)
            If Not dRow Is Nothing Then
                Me.ds.Tables.Add(BinaryFunctions.DC_IC(CType(dRow(4), Byte())))
                Me.AddDisplayTab("DC_IC", "IC")
            End If

            'App ID - (Need to store activityStructureLength since subparts use this)
            Dim activityStructureLength As Integer = &H35D0
            keys(0) = "0501"
            keys(1) = "0"
            dRow = dtFileTable.Rows.Find(keys)
            If Not dRow Is Nothing Then
                Me.ds.Tables.Add(BinaryFunctions.DC_Application_Identification(CType(dRow(4), Byte())))
                Me.AddDisplayTab("DC_Application_Identification", "Application Identification")
                ' The length is read from the fifth row, second column of the decoded table. If
                ' that text is not numeric, the conversion throws and the catch below abandons
                ' every later section.
                activityStructureLength = CType(Me.ds.Tables("DC_Application_Identification").Rows(4).Item(1).Text, Integer)
            End If

            'Identification
            keys(0) = "0520"
            keys(1) = "0"
            dRow = dtFileTable.Rows.Find(keys)
            If Not dRow Is Nothing Then
                Me.ds.Tables.Add(BinaryFunctions.DC_Identification(CType(dRow(4), Byte())))
                Me.AddDisplayTab("DC_Identification", "Identification")
            End If

            'Card Download
            keys(0) = "050E"
            keys(1) = "0"
            dRow = dtFileTable.Rows.Find(keys)
            If Not dRow Is Nothing Then
                Me.ds.Tables.Add(BinaryFunctions.DC_Card_Download(CType(dRow(4), Byte())))
                Me.AddDisplayTab("DC_Card_Download", "Card Download")
            End If

            'Driving Licence Info
            keys(0) = "0521"
            keys(1) = "0"
            dRow = dtFileTable.Rows.Find(keys)
            If Not dRow Is Nothing Then
                Me.ds.Tables.Add(BinaryFunctions.DC_Driving_Licence_Info(CType(dRow(4), Byte())))
                Me.AddDisplayTab("DC_Driving_Licence_Info", "Driving Licence Info")
            End If

            'Events Data
            keys(0) = "0502"
            keys(1) = "0"
            dRow = dtFileTable.Rows.Find(keys)
            If Not dRow Is Nothing Then
                Me.ds.Tables.Add(BinaryFunctions.DC_Events_Data(CType(dRow(4), Byte())))
                Me.AddDisplayTab("DC_Events_Data", "Events Data")
            End If

            'Faults Data
            keys(0) = "0503"
            keys(1) = "0"
            dRow = dtFileTable.Rows.Find(keys)
            If Not dRow Is Nothing Then
                Me.ds.Tables.Add(BinaryFunctions.DC_Faults_Data(CType(dRow(4), Byte())))
                Me.AddDisplayTab("DC_Faults_Data", "Faults Data")
            End If

            'Driver Activity Data
            keys(0) = "0504"
            keys(1) = "0"
            dRow = dtFileTable.Rows.Find(keys)
            If Not dRow Is Nothing Then

                ' Unlike the other sections, this decoder returns a DataSet holding two tables and
                ' takes the structure length as an extra argument.
                Dim dsDriverActivity As Data.DataSet = BinaryFunctions.DC_Driver_Activity_Data(CType(dRow(4), Byte()), activityStructureLength)
                ' Both tables are copied because a DataTable that already belongs to dsDriverActivity
                ' cannot also be added to this form's DataSet. Table 0 and table 1 must carry the
                ' names that DriverActivityTab binds and filters by.
                Me.ds.Tables.Add(dsDriverActivity.Tables(0).Copy())
                Me.ds.Tables.Add(dsDriverActivity.Tables(1).Copy())

                ' The tab is added and bound only here, after both copied tables exist in ds,
                ' because DriverActivityTab looks them up by name.
                Me.DriverActivityTab()
            End If

            'Vehicles Used
            keys(0) = "0505"
            keys(1) = "0"
            dRow = dtFileTable.Rows.Find(keys)
            If Not dRow Is Nothing Then
                Me.ds.Tables.Add(BinaryFunctions.DC_Vehicles_Used(CType(dRow(4), Byte())))
                Me.AddDisplayTab("DC_Vehicles_Used", "Vehicles Used")
            End If

            'Places
            keys(0) = "0506"
            keys(1) = "0"
            dRow = dtFileTable.Rows.Find(keys)
            If Not dRow Is Nothing Then
                Me.ds.Tables.Add(BinaryFunctions.DC_Places(CType(dRow(4), Byte())))
                Me.AddDisplayTab("DC_Places", "Places")
            End If

            'Current Usage
            keys(0) = "0507"
            keys(1) = "0"
            dRow = dtFileTable.Rows.Find(keys)
            If Not dRow Is Nothing Then
                Me.ds.Tables.Add(BinaryFunctions.DC_Current_Usage(CType(dRow(4), Byte())))
                Me.AddDisplayTab("DC_Current_Usage", "Current Usage")
            End If

            'Control Activity Data
            keys(0) = "0508"
            keys(1) = "0"
            dRow = dtFileTable.Rows.Find(keys)
            If Not dRow Is Nothing Then
                Me.ds.Tables.Add(BinaryFunctions.DC_Control_Activity_Data(CType(dRow(4), Byte())))
                Me.AddDisplayTab("DC_Control_Activity_Data", "Control Activity Data")
            End If

            'Specific Conditions
            keys(0) = "0522"
            keys(1) = "0"
            dRow = dtFileTable.Rows.Find(keys)
            If Not dRow Is Nothing Then
                Me.ds.Tables.Add(BinaryFunctions.DC_Specific_Conditions(CType(dRow(4), Byte())))
                Me.AddDisplayTab("DC_Specific_Conditions", "Specific Conditions")
            End If
        Catch ex As Exception
            ' An exception in any section ends loading at that point. Tables and tabs added before
            ' it stay visible, and the error is shown with the file name.
            Dim strMessage As String = String.Format(My.Resources.FileDisplayError, FileName)
            ObveRix.Utilities.ExceptionHelper.ShowException(New System.ApplicationException(strMessage, ex))
        End Try
    End Sub

    Private Sub DriverActivityTab()

        ' The tab is re-inserted at the end of the tab collection, so it follows whichever tabs
        ' were added before this section.
        Me.TabControl.TabPages.Add(Me.tabActivity)
        Me.grdDriverActivityData.SetDataBinding(Me.ds, "DC_Driver_Activity_Data")

        Dim ActivityID As String = "0000"
        If Me.ds.Tables("DC_Driver_Activity_Data").Rows.Count > 0 Then
            ' Column 1 of the first day row supplies the counter that links day records to change
            ' records. With no rows, the filter uses "0000".
            ActivityID = CType(Me.grdDriverActivityData.Item(0, 1), String)
        End If

        Dim filter As New Data.DataView(Me.ds.Tables("DC_Activity_Change_Info"))
        ' The filter wraps the value in quotes as a string comparison. For example, a value of 12
        ' gives the filter activityDailyPresenceCounter = '12'.
        filter.RowFilter = "activityDailyPresenceCounter = '" & ActivityID & "'"

        Me.grdActivityChangeData.SetDataBinding(filter, "")
        Me.grdActivityChangeData.CaptionText = "Activity Change Data - " & ActivityID

        Me.ResizeGridColumns(Me.grdDriverActivityData, "DC_Driver_Activity_Data")
        Me.ResizeGridColumns(Me.grdActivityChangeData, "DC_Activity_Change_Info")

    End Sub

    ''' <summary>
    ''' Moving to another row in the day grid re-filters the change grid to that row's column 1
    ''' value. This repeats the filter and caption logic from DriverActivityTab but does not resize
    ''' the columns again.
    ''' </summary>
    Private Sub grdDriverActivityData_CurrentCellChanged(ByVal sender As Object, ByVal e As EventArgs) Handles grdDriverActivityData.CurrentCellChanged
        Dim ActivityID As String = CType(Me.grdDriverActivityData.Item(Me.grdDriverActivityData.CurrentRowIndex, 1), String)

        Dim filter As New Data.DataView(Me.ds.Tables("DC_Activity_Change_Info"))
        filter.RowFilter = "activityDailyPresenceCounter = '" & ActivityID & "'"

        Me.grdActivityChangeData.SetDataBinding(filter, "")
        Me.grdActivityChangeData.CaptionText = "Activity Change Data - " & ActivityID
    End Sub
End Class
End Namespace
