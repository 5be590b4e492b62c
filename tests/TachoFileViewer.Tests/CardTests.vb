''' <summary>
''' Builds tachograph card downloads byte by byte with CardDownload and the CardBytes helpers,
''' writes them to temporary files, and checks what Viewer and TachographCard show for them.
''' DriverCardFile and WorkshopCardFile add elements in a fixed order, and the tests rely on that
''' order when they pick rows of the File Contents grid by index. WorkshopCardFile can also drop its
''' last bytes to make a cut-off file. TabTable finds the DataTable behind a tab's grid, so values
''' are read back as TableItem text and code. Grid events that have no public trigger are raised
''' through reflection. The activity test calls the decoder directly on a buffer built by Activity,
''' with no window.
''' </summary>
Public Class CardTests

    ''' <summary>
    ''' Time reads this as UTC and turns it into 1709251200 seconds since 1970: 1704067200 for
    ''' 2024-01-01, plus 60 days of 86400 seconds.
    ''' </summary>
    Private Const Day1 As String = "2024-03-01 00:00:00"
    ''' <summary>
    ''' An activity change word. The low 11 bits hold minutes after midnight and the bits from 11 up
    ''' hold the activity. The assertions read 480 = 8 × 60 back as 08:00 and 3 as Driving.
    ''' </summary>
    Private Const Driving0800 As Integer = (3 << 11) Or 480
    ''' <summary>
    ''' 570 = 9 × 60 + 30 reads back as 09:30, and activity 2 reads back as Work.
    ''' </summary>
    Private Const Work0930 As Integer = (2 << 11) Or 570

    ''' <summary>
    ''' A driver card download with every section, a test Member State certificate (so no
    ''' certificate message) and an empty 0522.
    ''' </summary>
    Private Function DriverCardFile() As String
        Return New CardDownload().
            Add(&H2, Cat({0}, Num(12345, 4), Zeros(20))).
            Add(&H5, Zeros(8)).
            Add(&HC100, Zeros(194)).
            Add(&HC108, Cat(Zeros(191), {&H54, &H4B, 0})).
            Add(&H501, Cat({1, 0, 0, 1, 1}, Num(30, 2), Num(1, 2), {1})).
            Add(&H520, Cat({&HD}, Text("D123456789012345", 16), Name("KBA"), Time(Day1), Time(Day1), Time(Day1), Name("Doe"), Name("John"), {&H19, &H80, &H5, &H17}, Text("en", 2))).
            Add(&H50E, Time(Day1)).
            Add(&H521, Cat(Name("KBA"), {&HD}, Text("L123", 16))).
            Add(&H502, Cat({5}, Time(Day1), Time(Day1), {&HD}, Name("AB123", 14), Zeros(24))).
            Add(&H503, Zeros(24)).
            Add(&H504, Activity(30, 0, ActivityDay(Day1, 1, Driving0800), ActivityDay("2024-03-02 00:00:00", 2, Work0930, Driving0800))).
            Add(&H505, Cat(Num(0, 2), Num(1000, 3), Num(1200, 3), Time(Day1), Time(Day1), {&HD}, Name("AB123", 14), {0, 1})).
            Add(&H506, Cat({0}, Time(Day1), {0, &HF, &HA}, Num(1000, 3))).
            Add(&H507, Cat(Time(Day1), {&HD}, Name("AB123", 14))).
            Add(&H508, Zeros(46)).
            Add(&H522, {}).
            Save()
    End Function

    ''' <summary>
    ''' Its names use code pages 2, 80, 16 and 0 besides the default 1. Its 0502 holds two full
    ''' event records, so cutting the file damages only that last element.
    ''' </summary>
    Private Function WorkshopCardFile(Optional ByVal cut As Integer = 0) As String
        Return New CardDownload().
            Add(&H2, Zeros(25)).
            Add(&H5, Zeros(8)).
            Add(&H501, Cat({2, 0, 0, 1, 1}, Num(30, 2), Num(1, 2), {1, 1})).
            Add(&H520, Cat({&HD}, Text("W123456789012345", 16), Name("KBA Müller"), Time(Day1), Time(Day1), Time(Day1), Name("Warsztat Łódź", 36, 2),
                           Name("Москва", 36, 80), Name("Müller", 36, 16), Name("Jürgen", 36, 0), Text("de", 2))).
            Add(&H509, Num(2, 2)).
            Add(&H50A, Cat(Num(1, 2), {0}, {3}, Text("VIN", 17), {&HD}, Name("AB123", 14), Num(8000, 2), Num(8000, 2), Num(25000, 2), Text("315/80 R22.5", 15), {90}, Zeros(6), Time(Day1), Time(Day1), Time(Day1), Text("P1", 16), Zeros(16))).
            Add(&H502, Cat({5}, Time(Day1), Time(Day1), {&HD}, Name("AB123", 14), {5}, Time(Day1), Time(Day1), {&HD}, Name("AB123", 14))).
            Save(cut)
    End Function

    <Fact>
    Public Sub DriverCardOpensWithDecodedSections()
        Using viewer As New Viewer
            viewer.Show()
            ' Opening the file is expected to raise no message box, so Answer yields Nothing.
            Assert.Null(ModalDialog.Answer(Sub() viewer.OpenFile(DriverCardFile), DialogResult.OK))
            Dim form As TachographCard = Assert.IsType(Of TachographCard)(Assert.Single(viewer.MdiChildren))
            Assert.Equal({"File Contents", "ICC", "IC", "Application Identification", "Identification", "Card Download", "Driving Licence Info",
                          "Events Data", "Faults Data", "Driver Activity Data", "Vehicles Used", "Places", "Current Usage", "Control Activity Data", "Specific Conditions"},
                         form.TabControl.TabPages.Cast(Of TabPage).Select(Function(t) t.Text))
            Dim files As DataTable = TabTable(form, "File Contents")
            Assert.Equal({"0002", "ICC", "0", "25"}, files.Rows(0).ItemArray.Take(4))
            ' The File Contents rows are keyed by identifier and type, so Find takes both parts of
            ' the key.
            Assert.Equal("-- TEST CA Certificate --", files.Rows.Find({"C108", "0"})(1))

            Dim identification As DataTable = TabTable(form, "Identification")
            ' The value cell is a TableItem from CodeItem: its Text is the lookup description and
            ' its Code is the raw hex.
            Assert.Equal({"cardIssuingMemberState", "Germany", "0D"}, {identification.Rows(0)(0), identification.Rows(0)(1).Text, identification.Rows(0)(1).Code})
            Assert.Equal({"holderSurname", "Doe"}, {identification.Rows(6)(0), identification.Rows(6)(1).Text})
            ' The four bytes after the first name are expected to read back as this birth date.
            Assert.Equal("1980-05-17", identification.Rows(8)(1).Text)
            Dim events As DataRow = Assert.Single(TabTable(form, "Events Data").Rows.Cast(Of DataRow))
            Assert.Equal({"General event - Card insertion while driving", "05"}, {events(0).Text, events(0).Code})
            ' Column 1 is the begin time and column 4 is the vehicle registration of the single
            ' event record.
            Assert.Equal({"2024-03-01 00:00:00 UTC", "AB123"}, {events(1), events(4)})
            Assert.Empty(TabTable(form, "Faults Data").Rows)
            Assert.Equal("Galicia", TabTable(form, "Places").Rows(0)("dailyWorkPeriodRegion").Text)

            ' This counts the two daily records built into 0504.
            Assert.Equal(2, DirectCast(form.grdDriverActivityData.DataSource, DataSet).Tables("DC_Driver_Activity_Data").Rows.Count)
            Assert.Equal("Activity Change Data - 0001", form.grdActivityChangeData.CaptionText)
            Assert.Equal(1, DirectCast(form.grdActivityChangeData.DataSource, DataView).Count)
            form.TabControl.SelectedTab = form.tabActivity
            form.grdDriverActivityData.CurrentRowIndex = 1
            ' Moving the current row to the second day makes the change grid follow it. Its
            ' caption carries that day's presence counter.
            Assert.Equal("Activity Change Data - 0002", form.grdActivityChangeData.CaptionText)
            Assert.Equal({"Work", "09:30"}, DirectCast(form.grdActivityChangeData.DataSource, DataView)(0).Row.ItemArray.Skip(4))
        End Using
    End Sub

    <Fact>
    Public Sub WorkshopCardShowsCalibrationAndDownload()
        Using form As New TachographCard(WorkshopCardFile)
            Assert.Equal({"File Contents", "ICC", "IC", "Application Identification", "Identification", "Card Download", "Calibration", "Events Data"},
                         form.TabControl.TabPages.Cast(Of TabPage).Select(Function(t) t.Text))
            ' 0509 holds Num(2, 2), which is shown as the number 2.
            Assert.Equal({"noOfCalibrationsSinceDownload", "2"}, {TabTable(form, "Card Download").Rows(0)(0), TabTable(form, "Card Download").Rows(0)(1).Text})
            Dim calibration As DataRow = Assert.Single(TabTable(form, "Calibration").Rows.Cast(Of DataRow))
            Assert.Equal({"03", "Installation: first calibration of the VU in the current vehicle"}, {calibration(0).Code, calibration(0).Text})
            Assert.Equal({"315/80 R22.5", "90", "P1"}, {calibration("tyreSize"), calibration("authorisedSpeed"), calibration("vuPartNumber")})
        End Using
    End Sub

    ''' <summary>
    ''' Names in code pages 1, 2 and 80 (KOI8-R); 16 (not decoded here) and 0 (no part) read as ISO 8859-1.
    ''' </summary>
    <Fact>
    Public Sub NamesAreReadInTheCodePageTheirFirstByteNames()
        Using form As New TachographCard(WorkshopCardFile)
            Dim identification As DataTable = TabTable(form, "Identification")
            Assert.Equal({"KBA Müller", "Warsztat Łódź", "Москва", "Müller", "Jürgen"}, {2, 6, 7, 8, 9}.Select(Function(i) identification.Rows(i)(1).Text))
        End Using
    End Sub

    <Fact>
    Public Sub CutOffFileShowsErrorAndKeepsEarlierTabs()
        ' Cutting 10 bytes truncates the last element, 0502. The tabs decoded before it survive:
        ' File Contents through Calibration make 7, and Events Data is missing.
        Dim path As String = WorkshopCardFile(10)
        Dim form As TachographCard = Nothing
        Dim text As String = ModalDialog.Answer(Sub() form = New TachographCard(path), DialogResult.OK)
        Using form
            Assert.Contains(String.Format(My.Resources.FileDisplayError, path), text)
            Assert.Equal(7, form.TabControl.TabPages.Count)
        End Using
    End Sub

    ''' <summary>
    ''' The daily records wrap at the buffer's end: the oldest starts 8 bytes before the end, its changes after it, the
    ''' newest is a day of no changes.
    ''' </summary>
    <Fact>
    Public Sub ActivityBufferIsReadFromOldestToNewestAcrossTheEnd()
        ' Day 1 is 12 + 4 = 16 bytes. It starts at 40, so it fills 40 to 47 and wraps to 0 to 7.
        ' Day 2 takes 12 bytes at 8 to 19, and day 3 takes 14 bytes at 20 to 33. Activity
        ' therefore writes oldest 40 and newest 20.
        Dim data As Byte() = Activity(48, 40, ActivityDay(Day1, 7, Driving0800, Work0930), ActivityDay("2024-03-02 00:00:00", 8), ActivityDay("2024-03-03 00:00:00", 9, Work0930))
        Dim result As DataSet = BinaryFunctions.DC_Driver_Activity_Data(data, 48)
        Assert.Equal({"0007", "0008", "0009"}, result.Tables("DC_Driver_Activity_Data").Rows.Cast(Of DataRow).Select(Function(r) r(1)))
        Assert.Equal({"2024-03-01 00:00:00 UTC", "0007", "100 km"}, result.Tables("DC_Driver_Activity_Data").Rows(0).ItemArray)
        Assert.Equal({"0007|Driver|Single|Inserted|Driving|08:00", "0007|Driver|Single|Inserted|Work|09:30", "0009|Driver|Single|Inserted|Work|09:30"},
                     result.Tables("DC_Activity_Change_Info").Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)))
    End Sub

    <Fact>
    Public Sub DoubleClickShowsSectionInHexOrNoRecords()
        Using viewer As New Viewer
            viewer.Show()
            viewer.OpenFile(WorkshopCardFile)
            Dim form As TachographCard = viewer.MdiChildren(0)
            ' OnDoubleClick is protected, so it is invoked through reflection to act like a user
            ' double-click on the file grid.
            Dim doubleClick = Sub() GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.grdFileTable, {EventArgs.Empty})
            ' Row 4 is element 0509, whose two data bytes are shown as hex.
            form.grdFileTable.CurrentRowIndex = 4
            doubleClick()
            Dim hex As HexDisplay = viewer.MdiChildren.OfType(Of HexDisplay).Single
            Assert.Equal("00 02", hex.txtHex.Text)
            form.Close()
            hex.menuClose.PerformClick()
            Assert.Empty(viewer.MdiChildren)
            ' With no child left, the viewer is expected to disable its Window menu again.
            Assert.False(viewer.mnuWindow.Enabled)

            viewer.OpenFile(DriverCardFile)
            form = viewer.MdiChildren(0)
            ' Row 15 is 0522, which was added with no data.
            form.grdFileTable.CurrentRowIndex = 15
            Assert.Contains(My.Resources.NoRecordsInSection, ModalDialog.Answer(doubleClick, DialogResult.OK))
        End Using
    End Sub

    <Fact>
    Public Sub CodedCellShowsItsCodeAsTooltip()
        Using viewer As New Viewer
            viewer.Show()
            viewer.OpenFile(DriverCardFile)
            Dim form As TachographCard = viewer.MdiChildren(0)
            Dim grid As DataGrid = form.TabControl.TabPages.Cast(Of TabPage).Single(Function(t) t.Text = "Identification").Controls.OfType(Of DataGrid).Single
            ' The grid's tab must be selected so the grid is laid out and GetCellBounds returns a
            ' real rectangle.
            form.TabControl.SelectedTab = grid.Parent
            Dim moveTo = Sub(column As Integer)
                             Dim cell As Rectangle = grid.GetCellBounds(0, column)
                             GetType(Control).GetMethod("OnMouseMove", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {New MouseEventArgs(MouseButtons.None, 0, cell.X + 5, cell.Y + 5, 0)})
                         End Sub
            ' The tooltip pops up once the mouse rests in the grid, though the active form is the viewer, not the card's window.
            Dim shown As String = Nothing
            ' Popup reports the text actually shown, which is captured when the tooltip appears.
            AddHandler form.ToolTip.Popup, Sub(s, e) shown = form.ToolTip.GetToolTip(e.AssociatedControl)
            moveTo(1)
            GetType(Control).GetMethod("OnMouseEnter", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {EventArgs.Empty})
            Dim wait As Stopwatch = Stopwatch.StartNew
            ' The tooltip appears only after a delay, so messages are pumped for up to three
            ' seconds until Popup has fired.
            Do While shown Is Nothing AndAlso wait.ElapsedMilliseconds < 3000
                Application.DoEvents()
            Loop
            Assert.Equal("0D", shown)
            ' Column 0 holds the field name, a plain TableItem with no code, so the tooltip is
            ' expected to be turned off.
            moveTo(0)
            Assert.False(form.ToolTip.Active)
        End Using
    End Sub

    ''' <summary>
    ''' Each tab holds one DataGrid bound to a DataSet, and DataMember names the table shown.
    ''' </summary>
    Private Function TabTable(ByVal form As ChildForm, ByVal caption As String) As DataTable
        Dim grid As DataGrid = form.TabControl.TabPages.Cast(Of TabPage).Single(Function(t) t.Text = caption).Controls.OfType(Of DataGrid).Single
        Return DirectCast(grid.DataSource, DataSet).Tables(grid.DataMember)
    End Function

End Class

''' <summary>
''' Builds a card download: elements of file identifier, type, length and data.
''' </summary>
Friend Class CardDownload

    ''' <summary>
    ''' The download accumulates here in the order Add is called.
    ''' </summary>
    Private ReadOnly bytes As New List(Of Byte)

    Public Function Add(ByVal identifier As Integer, ByVal data As Byte()) As CardDownload
        ' Each element is a 2-byte identifier, a type byte that is always 0 here, a 2-byte
        ' big-endian length, then the data.
        bytes.AddRange(Cat(Num(identifier, 2), {0}, Num(data.Length, 2), data))
        Return Me
    End Function

    ''' <summary>
    ''' Writes the bytes to a temporary file, less the last cut bytes.
    ''' </summary>
    Public Function Save(Optional ByVal cut As Integer = 0) As String
        Dim path As String = IO.Path.GetTempFileName
        ' With cut at 0, every byte is written. A larger cut drops that many bytes from the end,
        ' mid-element if it falls there.
        File.WriteAllBytes(path, bytes.Take(bytes.Count - cut).ToArray)
        Return path
    End Function

End Class

Friend Module CardBytes

    Public Function Cat(ByVal ParamArray parts As Byte()()) As Byte()
        ' Concatenates the parts in argument order.
        Return parts.SelectMany(Function(p) p).ToArray
    End Function

    Public Function Num(ByVal value As Long, ByVal length As Integer) As Byte()
        ' Big-endian, keeping only the low length bytes. For example, Num(12345, 4) gives 00 00 30
        ' 39.
        Return Enumerable.Range(0, length).Select(Function(i) CByte((value >> (8 * (length - 1 - i))) And 255)).ToArray
    End Function

    Public Function Zeros(ByVal length As Integer) As Byte()
        Return New Byte(length - 1) {}
    End Function

    Public Function Text(ByVal value As String, ByVal length As Integer) As Byte()
        ' Pads with spaces to length. Characters outside ASCII become '?'.
        Return System.Text.Encoding.ASCII.GetBytes(value.PadRight(length))
    End Function

    ''' <summary>
    ''' A Name: a code page byte, then the text in ISO 8859-2 for code page 2, KOI8-R for 80, else in
    ''' ISO 8859-1.
    ''' </summary>
    Public Function Name(ByVal value As String, Optional ByVal length As Integer = 36, Optional ByVal codePage As Byte = 1) As Byte()
        ' Code pages other than 2 and 80, such as 16 and 0 in the workshop file, are written in
        ' ISO 8859-1.
        Dim characterSet As String = If(codePage = 80, "koi8-r", If(codePage = 2, "iso-8859-2", "iso-8859-1"))
        ' The text is padded to length - 1 characters, so with these single-byte encodings the
        ' whole Name takes length bytes.
        Return Cat({codePage}, System.Text.Encoding.GetEncoding(characterSet).GetBytes(value.PadRight(length - 1)))
    End Function

    Public Function Time(ByVal utc As String) As Byte()
        ' Both dates have an unspecified kind, so the difference is taken as though both were UTC.
        Return Num(CLng((DateTime.Parse(utc) - New DateTime(1970, 1, 1)).TotalSeconds), 4)
    End Function

    ''' <summary>
    ''' A daily activity record: lengths, date, presence counter in BCD, 100 km, the changes.
    ''' </summary>
    Public Function ActivityDay(ByVal utc As String, ByVal counter As Integer, ByVal ParamArray changes As Integer()) As Byte()
        ' The header is 12 bytes: previous length (always 0), this record's length, date, counter
        ' and distance. Each change adds 2 bytes. The counter's decimal digits are read as hex to
        ' give BCD, so 12 becomes 0x12.
        Return Cat(Num(0, 2), Num(12 + 2 * changes.Length, 2), Time(utc), Num(Convert.ToInt32(counter.ToString, 16), 2), Num(100, 2),
                   Cat(changes.Select(Function(c) Num(c, 2)).ToArray))
    End Function

    ''' <summary>
    ''' The driver activity section: the days one after another from the oldest pointer in a
    ''' cyclic buffer of the given length.
    ''' </summary>
    Public Function Activity(ByVal length As Integer, ByVal oldest As Integer, ByVal ParamArray days As Byte()()) As Byte()
        ' The days are written from oldest onward and wrap with Mod length. Days longer in total
        ' than the buffer overwrite earlier bytes.
        Dim buffer(length - 1) As Byte
        Dim position As Integer = oldest
        Dim newest As Integer
        For Each day As Byte() In days
            ' Newest ends as the start of the last day written, and the file's second pointer
            ' carries it.
            newest = position
            For i As Integer = 0 To day.Length - 1
                buffer((position + i) Mod length) = day(i)
            Next
            position = (position + day.Length) Mod length
        Next
        Return Cat(Num(oldest, 2), Num(newest, 2), buffer)
    End Function

End Module
