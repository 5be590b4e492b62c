Imports System.IO
Imports System.Text

Namespace TachoFileViewer.ObveRix.Utilities

    ''' <summary>
    ''' Reads the viewer's files into DataSets and DataTables, and the byte helpers they share.
    ''' </summary>
    Partial Friend Module BinaryFunctions

        ''' <summary>
        ''' Returns length bytes of data from the 1-based position start.
        ''' </summary>
        Public Function SubByte(ByVal data As Byte(), ByVal start As Integer, ByVal length As Integer) As Byte()
            Dim result(length - 1) As Byte
            Array.Copy(data, start - 1, result, 0, length)
            Return result
        End Function

        Public Function JoinBytes(ByVal a As Byte(), ByVal b As Byte()) As Byte()
            Dim result(a.Length + b.Length - 1) As Byte
            a.CopyTo(result, 0)
            b.CopyTo(result, a.Length)
            Return result
        End Function

        Public Function BytesToHexString(ByVal bytes As Byte()) As String
            Return BytesToHexString(bytes, False)
        End Function

        ''' <summary>
        ''' Two hex digits a byte; spaced puts a space between bytes and starts a new line every 16.
        ''' </summary>
        Public Function BytesToHexString(ByVal bytes As Byte(), ByVal spaced As Boolean) As String
            Dim sb As New StringBuilder
            For i As Integer = 0 To bytes.Length - 1
                If spaced AndAlso i > 0 Then sb.Append(If(i Mod 16 = 0, vbCrLf, " "))
                sb.Append(bytes(i).ToString("X2"))
            Next
            Return sb.ToString
        End Function

#Region "Field readers shared by the card and vehicle unit decoders"

        ''' <summary>
        ''' Reads an unsigned big-endian number of length bytes at the 0-based offset.
        ''' </summary>
        Public Function ReadNumber(ByVal data As Byte(), ByVal offset As Integer, ByVal length As Integer) As Long
            Dim value As Long = 0
            For i As Integer = offset To offset + length - 1
                value = value * 256 + data(i)
            Next
            Return value
        End Function

        ''' <summary>
        ''' Reads a TimeReal (seconds since 1970-01-01 UTC) at the 0-based offset, shown in UTC.
        ''' </summary>
        Public Function ReadTimeReal(ByVal data As Byte(), ByVal offset As Integer) As String
            Dim seconds As Long = ReadNumber(data, offset, 4)
            Return New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc).AddSeconds(seconds).ToString("yyyy-MM-dd HH:mm:ss") & " UTC"
        End Function

        ''' <summary>
        ''' Reads length bytes of text at the 0-based offset, without trailing spaces and padding, in
        ''' the character set given, else in ISO 8859-1.
        ''' </summary>
        Public Function ReadText(ByVal data As Byte(), ByVal offset As Integer, ByVal length As Integer, Optional ByVal characterSet As Encoding = Nothing) As String
            Return If(characterSet, Encoding.GetEncoding(28591)).GetString(data, offset, length).TrimEnd(" "c, ChrW(0), ChrW(255))
        End Function

        ''' <summary>
        ''' Reads a Name of length bytes at the 0-based offset: a code page byte, then the text in the
        ''' part of ISO/IEC 8859 that it names (80 and 85 name KOI8-R and KOI8-U). A code page that
        ''' names no such part, or one the runtime can't decode, reads as ISO 8859-1.
        ''' </summary>
        Public Function ReadName(ByVal data As Byte(), ByVal offset As Integer, ByVal length As Integer) As String
            Dim characterSet As Encoding = Nothing
            Try
                characterSet = Encoding.GetEncoding(If(data(offset) = 80, "koi8-r", If(data(offset) = 85, "koi8-u", "iso-8859-" & data(offset))))
            Catch ex As ArgumentException
            Catch ex As NotSupportedException
            End Try
            Return ReadText(data, offset + 1, length - 1, characterSet)
        End Function

        ''' <summary>
        ''' A coded value: its DataLookup description as the text, the hex code as the tooltip.
        ''' </summary>
        Public Function CodeItem(ByVal lookupTable As String, ByVal code As String) As TableItem
            Return New TableItem(DataLookup.GetDescription(lookupTable, code), code)
        End Function

        ''' <summary>
        ''' A single record's table: a row a field, with its name and its value.
        ''' </summary>
        Public Function NewFieldTable(ByVal name As String) As DataTable
            Dim table As New DataTable(name)
            table.Columns.Add("Field", GetType(String))
            table.Columns.Add("Value", GetType(TableItem))
            Return table
        End Function

        Public Sub AddField(ByVal table As DataTable, ByVal name As String, ByVal value As Object)
            table.Rows.Add(name, If(TypeOf value Is TableItem, value, New TableItem(CStr(value))))
        End Sub

#End Region

#Region "Text logs"

        Public Function DCA_ReadFile(ByVal filename As String) As DataSet
            Return ReadSectionFile(filename, "DCA_Header", "DCA_Analysis")
        End Function

        Public Function G_ReadFile(ByVal filename As String) As DataSet
            Return ReadSectionFile(filename, "G_Header", "G_Log")
        End Function

        Public Function T_ReadFile(ByVal filename As String) As DataSet
            Return ReadSectionFile(filename, "T_Header", "T_Log")
        End Function

        ''' <summary>
        ''' Reads a text log: UTF-8 lines in sections, each started by a line "[Name]". The header
        ''' section holds "Name=Value" lines; the other one a line of column names separated by ";",
        ''' then a line a row.
        ''' </summary>
        Private Function ReadSectionFile(ByVal filename As String, ByVal header As String, ByVal log As String) As DataSet
            Dim ds As New DataSet
            Dim table As DataTable = Nothing
            For Each line As String In File.ReadAllLines(filename, Encoding.UTF8)
                If line.Trim = "" Then Continue For
                If line.StartsWith("[") AndAlso line.TrimEnd.EndsWith("]") Then
                    table = ds.Tables.Add(line.Trim.Trim("["c, "]"c))
                    If table.TableName = header Then
                        table.Columns.Add("Name")
                        table.Columns.Add("Value")
                    End If
                ElseIf table Is Nothing Then
                    Throw New InvalidDataException(filename)
                ElseIf table.TableName = header Then
                    Dim pos As Integer = line.IndexOf("="c)
                    If pos < 0 Then
                        table.Rows.Add(line, "")
                    Else
                        table.Rows.Add(line.Substring(0, pos), line.Substring(pos + 1))
                    End If
                ElseIf table.Columns.Count = 0 Then
                    For Each name As String In line.Split(";"c)
                        table.Columns.Add(name)
                    Next
                Else
                    Dim row As DataRow = table.NewRow
                    For Each column As DataColumn In table.Columns
                        row(column) = ""
                    Next
                    row.ItemArray = line.Split(";"c)
                    table.Rows.Add(row)
                End If
            Next
            If Not ds.Tables.Contains(header) OrElse Not ds.Tables.Contains(log) Then
                Throw New InvalidDataException(filename)
            End If
            Return ds
        End Function

#End Region

    End Module

End Namespace
