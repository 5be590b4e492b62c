Imports System.Numerics
Imports System.Security.Cryptography

Public Class VehicleUnitTests

    <Fact>
    Public Sub VehicleUnitDownloadShowsTabsAndDaysFollowThePick()
        Dim path As String = WriteFile(VUBlocks(Nothing))
        Using viewer As New Viewer
            viewer.Show()
            ' Answer returns Nothing only when no modal dialog opened, so the unsigned download
            ' opens without any warning or question.
            Assert.Null(ModalDialog.Answer(Sub() viewer.OpenFile(path), DialogResult.OK))
            Dim form As VehicleUnit = Assert.IsType(Of VehicleUnit)(viewer.MdiChildren.Single)
            Assert.Equal({"File Contents", "Vehicle Identification", "Current DateTime", "Downloadable Period",
                          "Inserted Card Type", "Download Activity Data", "Company Locks Data", "Control Activity Data", "Day Information", "Fault Data",
                          "Event Data", "Over Speeding Control Data", "Over Speeding Event Data", "Time Adjustment Data",
                          "Detailed Speed Data", "Identification", "Sensor Paired", "Calibration Data"},
                         form.TabControl.TabPages.Cast(Of TabPage).Select(Function(t) t.Text))
            Dim ds As DataSet = form.grdFileTable.DataSource
            Assert.Equal("-- TEST MemberStateCertificate --", ds.Tables("File_Contents").Rows(0)("name"))
            Assert.Equal("WDB9634031L123456", ds.Tables("VU_VehicleIdentification").Rows(0)(1).Text)
            Assert.Equal("B-AB 123 (Germany)", ds.Tables("VU_VehicleIdentification").Rows(1)(1).Text)
            ' The company name was written with CardBytes.Name and must read back with its
            ' non-ASCII letters intact.
            Assert.Equal("Spedition Łódź", ds.Tables("VU_Company_Locks_Data").Rows(0)("companyName").Text)
            Assert.Equal("Recording equipment fault - Sensor fault", ds.Tables("VU_Fault_Data").Rows(0)("faultType").Text)
            ' Block 76 04 holds the speeds 60 to 119, one byte a second, so the shown list starts
            ' with 60 61 62.
            Assert.StartsWith("60 61 62 ", ds.Tables("VU_Detailed_Speed_Data").Rows(0)("speedsPerSecond").Text)
            ' Each 76 02 block starts with Time(day, 0), giving midnight of 1 and 2 March 2024.
            Assert.Equal({"2024-03-01 00:00:00 UTC", "2024-03-02 00:00:00 UTC"},
                         ds.Tables("VU_Day_Information").Rows.Cast(Of DataRow).Select(Function(r) r("date").Text))

            ' Day 1 is shown first; picking day 2 shows day 2's rows in all four sub tabs.
            form.TabControl.SelectedTab = form.tabDayInformation
            For Each day As String In {"1", "2"}
                form.grdDayInformation.CurrentRowIndex = CInt(day) - 1
                For Each page As TabPage In form.TabControl2.TabPages
                    Dim rows As DataView = CType(page.Controls(0), DataGrid).DataSource
                    Assert.NotEmpty(rows)
                    ' Every row of every sub tab must carry the picked day's number and none may
                    ' be empty, so all four sub tabs follow the pick.
                    Assert.All(rows.Cast(Of DataRowView), Sub(r) Assert.Equal(day, r("dayNo")))
                Next
            Next
            Assert.Equal("Driving", CType(form.TabControl2.TabPages(1).Controls(0), DataGrid).DataSource(0)("activity").Text)
            ' The second activity word of each day is &H1000 Or 632, and 632 minutes after
            ' midnight is 10:32.
            Assert.Equal("10:32", CType(form.TabControl2.TabPages(1).Controls(0), DataGrid).DataSource(1)("time").Text)
        End Using
    End Sub

    <Fact>
    Public Sub UnknownBlockAsksWhetherToKeepWhatWasRead()
        Dim blocks As List(Of Byte()) = VUBlocks(Nothing)
        ' Index 3 is after 76 01 and the two 76 02 blocks, so the unknown 76 99 block stands
        ' before 76 03.
        blocks.Insert(3, {&H76, &H99, 1, 2, 3})
        Dim path As String = WriteFile(blocks)

        Dim form As VehicleUnit = Nothing
        ' OK keeps what was read before the unknown block; the form is built directly rather than
        ' through a viewer.
        Dim text As String = ModalDialog.Answer(Sub() form = New VehicleUnit(path), DialogResult.OK)
        Using form
            Assert.Contains(My.Resources.NextSectionNotFoundInstruction, text)
            Dim files As DataTable = CType(form.grdFileTable.DataSource, DataSet).Tables("File_Contents")
            Assert.Equal({"7601", "7602"}, files.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("fileNo"))).Distinct)
            Assert.Contains(form.TabControl.TabPages.Cast(Of TabPage), Function(t) t.Text = "Control Activity Data")
        End Using

        ' Called directly and answered with Cancel, the read throws InvalidDataException, and the
        ' question shows the NextSectionNotFoundContent text.
        text = ModalDialog.Answer(Sub() Assert.Throws(Of InvalidDataException)(Function() BinaryFunctions.VU_ReadFile(path)), DialogResult.Cancel)
        Assert.Contains(My.Resources.NextSectionNotFoundContent, text)
    End Sub

    <Fact>
    Public Sub CutOffFileShowsFileDisplayError()
        Dim path As String = WriteFile(VUBlocks(Nothing))
        Dim bytes As Byte() = File.ReadAllBytes(path)
        ' The last 100 bytes lie within the 128 signature bytes of the final 76 05 block, so the
        ' file now ends mid block.
        File.WriteAllBytes(path, bytes.Take(bytes.Length - 100).ToArray)
        ' Call lets the new form be built and disposed in one statement; the error message must
        ' name the file's path.
        Dim text As String = ModalDialog.Answer(Sub() Call New VehicleUnit(path).Dispose(), DialogResult.OK)
        Assert.Contains(String.Format(My.Resources.FileDisplayError, path), text)
    End Sub

    <Fact>
    Public Sub SignaturesAreCheckedThroughTheCertificateChain()
        ' A chain made here: a root key in place of EC_PK, a member state key and the VU key.
        Dim root, memberState, vu As RSAParameters
        ' 1024-bit keys give 128-byte moduli, the size Rsa writes and Block reserves for each
        ' signature.
        root = New RSACryptoServiceProvider(1024).ExportParameters(True)
        memberState = New RSACryptoServiceProvider(1024).ExportParameters(True)
        vu = New RSACryptoServiceProvider(1024).ExportParameters(True)
        Dim rootId As Byte() = {&HFD, &H45, &H43, 0, 0, &HFF, &HFF, 1}, msId As Byte() = {&HD, &H4D, &H53, 0, 0, 0, 0, 1}
        ' The root signs the member state certificate and the member state key signs the VU
        ' certificate; both become the prefix of block 76 01, outside its signed data. With a
        ' three-byte exponent each is 128 + 58 + 8 = 194 bytes, 388 together, as long as the test
        ' area of 191 + 2 + 195 bytes.
        Dim blocks As List(Of Byte()) = VUBlocks(vu, Cat(Certificate(memberState, msId, rootId, root), Certificate(vu, {1, 2, 3, 4, 5, 6, 7, 8}, msId, memberState)))
        ' Byte 3 follows the tag 76 03 and the count byte 1, so it is the &H35 that was hashed;
        ' changing it makes only this block's signature fail.
        blocks(3)(3) = &H36     ' the 76 03 block's fault type after it was signed
        Dim path As String = WriteFile(blocks)

        Dim resources As Reflection.FieldInfo = GetType(Viewer).Assembly.GetType("My.Resources.Resources").GetField("resourceMan", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        ' resourceMan is the cached ResourceManager behind My.Resources, so replacing it makes
        ' EC_PK return the test root key as id, modulus, five zero bytes and exponent, the order
        ' in which a certificate body ends.
        resources.SetValue(Nothing, New TestKeyResources(Cat(rootId, root.Modulus, New Byte(4) {}, root.Exponent)))
        Try
            Dim form As VehicleUnit = Nothing
            Assert.Null(ModalDialog.Answer(Sub() form = New VehicleUnit(path), DialogResult.OK))
            Using form
                Dim signatures = CType(form.grdFileTable.DataSource, DataSet).Tables("File_Contents").Rows.Cast(Of DataRow).
                    Where(Function(r) r("name").ToString.Contains("SIGNATURE")).Select(Function(r) r("fileNo") & "/" & r("occurrence") & r("name"))
                Assert.Equal({"7601/1 -- SIGNATURE VERIFIED -- ", "7602/1 -- SIGNATURE VERIFIED -- ", "7602/2 -- SIGNATURE VERIFIED -- ",
                              "7603/1 ** SIGNATURE INVALID ** ", "7604/1 -- SIGNATURE VERIFIED -- ", "7605/1 -- SIGNATURE VERIFIED -- "}, signatures)
            End Using
        Finally
            ' With the field back at Nothing, My.Resources builds a fresh manager on next use, so
            ' later tests get the program's own key.
            resources.SetValue(Nothing, Nothing)
        End Try
    End Sub

#Region "A vehicle unit download made after Appendix 7"

    ''' <summary>
    ''' The blocks 76 01, two days of 76 02, 76 03, 76 04 and 76 05, signed with the key when there is
    ''' one. Without certificates the member state certificate is a test one ("TK").
    ''' </summary>
    Private Shared Function VUBlocks(ByVal key As RSAParameters?, Optional ByVal certificates As Byte() = Nothing) As List(Of Byte())
        Dim card As Byte() = Cat({1, &HD}, Text("DF000012345678", 16)), name As Byte() = CardBytes.Name("Spedition Łódź", 36, 2)
        Dim registration As Byte() = Cat({&HD, 1}, Text("B-AB 123", 13))
        Dim blocks As New List(Of Byte()) From {
            Block(1, Cat(Text("WDB9634031L123456", 17), registration, Time(3, 3), Time(1, 0), Time(3, 0), {1},
                         Time(3, 3), card, name, {1}, Time(1, 1), Time(2, 1), name, name, card,
                         {1}, {&H80}, Time(2, 2), card, Time(1, 0), Time(2, 0)), key, If(certificates, Cat(New Byte(190) {}, {&H54, &H4B}, New Byte(194) {})))}
        For day As Integer = 1 To 2
            blocks.Add(Block(2, Cat(Time(day, 0), Number(1000 * day, 3),
                                    {0, 1}, name, name, card, Time(9, 0), Time(day, 8), Number(900, 3), {0}, Time(day, 18), Number(1000, 3), registration, Time(0, 0), {0},
                                    {0, 2}, Number(&H1800 Or 480, 2), Number(&H1000 Or 632, 2),
                                    {1}, card, Time(day, 8), {0}, {&HD}, {0}, Number(900, 3),
                                    {0, 1}, Time(day, 9), {3}), key))
        Next
        blocks.Add(Block(3, Cat({1}, {&H35, 0}, Time(2, 5), Time(2, 6), card, New Byte(53) {},
                                {1}, {8, 0}, Time(2, 5), Time(2, 6), New Byte(71) {}, {1},
                                Time(3, 0), Time(1, 0), {1},
                                {1}, {7, 0}, Time(2, 7), Time(2, 8), {95, 90}, card, {1},
                                {1}, Time(2, 9), Time(2, 10), name, name, card), key))
        blocks.Add(Block(4, Cat({0, 1}, Time(2, 8), Enumerable.Range(60, 60).Select(Function(s) CByte(s)).ToArray), key))
        blocks.Add(Block(5, Cat(name, name, Text("1381.1234567", 16), {0, 1, 2, 3, 4, 5, 6, 7}, Text("0100", 4), Time(1, 0), Time(1, 0), Text("e1-84", 8),
                                New Byte(7) {}, Text("e1-84", 8), Time(1, 0),
                                {1}, {3}, name, name, card, Time(9, 0), Text("WDB9634031L123456", 17), registration,
                                Number(8000, 2), Number(8000, 2), Number(3000, 2), Text("315/70 R 22.5", 15), {90},
                                Number(0, 3), Number(1000, 3), Time(1, 0), Time(1, 0), Time(9, 0)), key))
        Return blocks
    End Function

    ''' <summary>
    ''' 76h, TREP, then what comes before the signed data, the signed data and its signature.
    ''' </summary>
    Private Shared Function Block(ByVal trep As Byte, ByVal signed As Byte(), ByVal key As RSAParameters?, Optional ByVal prefix As Byte() = Nothing) As Byte()
        Dim signature As Byte() = New Byte(127) {}
        If key.HasValue Then
            Dim header As Byte() = {&H30, &H21, &H30, &H9, &H6, &H5, &H2B, &HE, &H3, &H2, &H1A, &H5, &H0, &H4, &H14}
            ' The signed block is 2 + 90 + 1 + 15 + 20 = 128 bytes, as long as the modulus, and
            ' its leading zero keeps it below the modulus before Rsa raises it to D.
            signature = Rsa(Cat({0, 1}, Enumerable.Repeat(CByte(&HFF), 90).ToArray, {0}, header, SHA1.Create.ComputeHash(signed)), key.Value)
        End If
        Return Cat({&H76, trep}, If(prefix, {}), signed, signature)
    End Function

    ''' <summary>
    ''' A certificate of Appendix 11 for the key, signed by the issuer with message recovery.
    ''' </summary>
    Private Shared Function Certificate(ByVal key As RSAParameters, ByVal id As Byte(), ByVal issuerId As Byte(), ByVal issuer As RSAParameters) As Byte()
        ' With a three-byte exponent the body is 1 + 8 + 11 + 8 + 128 + 5 + 3 = 164 bytes.
        Dim body As Byte() = Cat({1}, issuerId, New Byte(10) {}, id, key.Modulus, New Byte(4) {}, key.Exponent)
        ' The recovered block is 1 + 106 + 20 + 1 = 128 bytes; its first byte &H6A is below &H80,
        ' while a 1024-bit modulus starts at &H80 or more, so the value stays below the modulus.
        Dim recovered As Byte() = Cat({&H6A}, body.Take(106).ToArray, SHA1.Create.ComputeHash(body), {&HBC})
        ' The body bytes that did not fit, 58 of a 164-byte body, follow the signature in clear,
        ' then the issuer's id.
        Return Cat(Rsa(recovered, issuer), body.Skip(106).ToArray, issuerId)
    End Function

    Private Shared Function Rsa(ByVal data As Byte(), ByVal key As RSAParameters) As Byte()
        Dim result As BigInteger = BigInteger.ModPow(Unsigned(data), Unsigned(key.D), Unsigned(key.Modulus))
        Return Number(result, 128)
    End Function

    Private Shared Function Unsigned(ByVal bigEndian As Byte()) As BigInteger
        ' BigInteger reads little-endian two's complement, so the bytes are reversed and a zero
        ' appended to keep a high top bit from making the value negative: {&H80} gives 128, not
        ' -128.
        Return New BigInteger(bigEndian.Reverse.Concat({CByte(0)}).ToArray)
    End Function

    Private Shared Function Number(ByVal value As BigInteger, ByVal length As Integer) As Byte()
        ' ToByteArray is little-endian and may end in a sign byte; padding with length + 1 zeros,
        ' taking length bytes and reversing gives fixed-width big-endian: 1000 at length 3 goes
        ' {E8, 03} to {E8, 03, 00} to {00, 03, E8}, and bytes beyond length are dropped.
        Return value.ToByteArray.Concat(New Byte(length) {}).Take(length).Reverse.ToArray
    End Function

    ''' <summary>
    ''' TimeReal of 2024-03-day at the hour; day 0 is the start of 1970.
    ''' </summary>
    Private Shared Function Time(ByVal day As Integer, ByVal hour As Integer) As Byte()
        ' Day 0 gives four zero bytes, the value of the 1970 start.
        If day = 0 Then Return New Byte(3) {}
        ' Seconds since 1970 in four big-endian bytes; Time(1, 0) is 1709251200.
        Return Number(CLng((New DateTime(2024, 3, day, hour, 0, 0) - New DateTime(1970, 1, 1)).TotalSeconds), 4)
    End Function

    Private Shared Function WriteFile(ByVal blocks As List(Of Byte())) As String
        Dim path As String = IO.Path.GetTempFileName
        File.WriteAllBytes(path, Cat(blocks.ToArray))
        Return path
    End Function

    ''' <summary>
    ''' The program's resources with the test root key as EC_PK.
    ''' </summary>
    Private Class TestKeyResources
        Inherits Resources.ResourceManager

        Private ReadOnly key As Byte()

        Public Sub New(ByVal key As Byte())
            ' The same base name and assembly as the generated manager, so every other resource
            ' still loads from the program.
            MyBase.New("TachoFileViewer.Resources", GetType(Viewer).Assembly)
            Me.key = key
        End Sub

        Public Overrides Function GetObject(ByVal name As String, ByVal culture As Globalization.CultureInfo) As Object
            Return If(name = "EC_PK", key, MyBase.GetObject(name, culture))
        End Function
    End Class

#End Region

End Class
