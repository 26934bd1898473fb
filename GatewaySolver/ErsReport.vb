Imports System.IO
Imports System.IO.Compression
Imports System.Text.RegularExpressions
Imports System.Globalization
Imports System.Security.Cryptography
Imports System.Text
Imports <xmlns:t="urn:oasis:names:tc:opendocument:xmlns:table:1.0">
Imports <xmlns:text="urn:oasis:names:tc:opendocument:xmlns:text:1.0">
Imports <xmlns:o="urn:oasis:names:tc:opendocument:xmlns:office:1.0">
Imports System.Xml

Module ErsReport
    ''' <summary>
    ''' OpenDocument namespaces used for every content.xml lookup. Element and attribute names are
    ''' formed by joining one with a local name, such as TableNs + "table-row".
    ''' </summary>
    Private ReadOnly TableNs As XNamespace = "urn:oasis:names:tc:opendocument:xmlns:table:1.0"
    Private ReadOnly TextNs As XNamespace = "urn:oasis:names:tc:opendocument:xmlns:text:1.0"
    Private ReadOnly OfficeNs As XNamespace = "urn:oasis:names:tc:opendocument:xmlns:office:1.0"

    ''' <summary>
    ''' Validates one upload and returns a ReportFile holding every error and row problem found.
    ''' Only the three caught exception types become messages. Identity pairs the scheme with a
    ''' short year label: taxYear 2099 gives "2099/00", because (2099 + 1) Mod 100 is 0, padded to
    ''' two digits.
    ''' </summary>
    Friend Function Check(source As Byte(), filename As String, scheme As String, taxYear As Integer,
                          upload As Date) As ReportFile
        Dim report As New ReportFile(source, Path.GetFileName(filename)) With {
            .Identity = scheme & " · " & taxYear & "/" & ((taxYear + 1) Mod 100).ToString("00")
        }
        ' The upload date picks the template period and the filename limit. Templates are then
        ' matched on scheme, period and early or late tax year, with "all" matching both.
        ' SingleOrDefault throws if Layouts holds two matching templates, and this lookup runs
        ' outside the Try.
        Dim period = If(upload >= #2027-04-06#, "2027", "current")
        report.MaximumFilenameLength = If(period = "2027", 240, 239)
        Dim years = If(taxYear < 2023, "early", "late")
        Dim template = ReportFile.Layouts.Elements("template").
            SingleOrDefault(Function(t) CStr(t.Attribute("scheme")) = scheme AndAlso
                                        CStr(t.Attribute("period")) = period AndAlso
                                        (CStr(t.Attribute("years")) = "all" OrElse CStr(t.Attribute("years")) = years))
        ' Tax years of 9999 or more are refused because CheckRow builds a Date in taxYear + 1,
        ' which would pass the largest Date year.
        If template Is Nothing OrElse taxYear < 1900 OrElse taxYear >= 9999 Then
            report.Errors.Add("Choose a supported ERS scheme and tax year.")
            Return report
        End If

        Try
            ' The extension is lowered, so "Return.ODS" is checked as a workbook.
            Select Case Path.GetExtension(filename).ToLowerInvariant
                Case ".ods"
                    CheckWorkbook(source, template, report, taxYear)
                Case ".csv"
                    ' A CSV holds one worksheet, chosen by its filename. The name must equal a
                    ' sheet name plus ".csv" under case-sensitive comparison, so
                    ' "Other_Grants_V4.CSV" matches no sheet.
                    Dim sheet = template.Elements("sheet").SingleOrDefault(
                    Function(s) String.Equals(CStr(s.Attribute("name")) & ".csv", Path.GetFileName(filename), StringComparison.Ordinal))
                    If sheet Is Nothing Then
                        report.Errors.Add("For this scheme, tax year and upload date the CSV filename must match its worksheet exactly. Expected " &
                                          String.Join(", ", template.Elements("sheet").Select(Function(s) CStr(s.Attribute("name")) & ".csv")) & ".")
                    Else
                        report.ExactFilename = True
                        CheckCsv(source, sheet, report, taxYear)
                    End If
                Case Else
                    report.Errors.Add("Choose an HMRC ODS workbook or a worksheet CSV.")
            End Select
        Catch ex As InvalidDataException
            report.Errors.Add("The workbook could not be read. Use a complete, unencrypted HMRC ODS template.")
        Catch ex As XmlException
            report.Errors.Add("The workbook contains unreadable XML. Save a fresh copy of the HMRC ODS template.")
        Catch ex As OverflowException
            report.Errors.Add("The workbook's row or column counts are invalid.")
        End Try
        ' The nil-return message is added only when nothing else was put in Errors.
        If report.RecordCount = 0 AndAlso report.Errors.Count = 0 Then report.Errors.Add("No event rows were found. Use HMRC's separate nil-return process if applicable.")
        Return report
    End Function

    ''' <summary>
    ''' Every physical line is a data row, and blank lines also advance the counter, so reported
    ''' rows match line numbers in the file. Each line is split on its own after ReadLine.
    ''' </summary>
    Private Sub CheckCsv(source As Byte(), sheet As XElement, report As ReportFile, taxYear As Integer)
        Dim row = 0
        Using reader As New StringReader(ReportFile.CsvText(source))
            Do While reader.Peek <> -1
                row += 1
                Dim line = reader.ReadLine
                ' Blank lines are reported and skipped without adding to RecordCount.
                If String.IsNullOrWhiteSpace(line) Then
                    report.Problem(row, CStr(sheet.Attribute("name")), "Remove this empty CSV row before upload.")
                    Continue Do
                End If
                Try
                    Dim values = ReportFile.ReadCsvLine(line)
                    CheckRow(sheet, values, row, taxYear, report)
                    report.RecordCount += 1
                Catch ex As FileIO.MalformedLineException
                    report.Problem(row, "CSV", "Check the quotation marks and separators.")
                End Try
            Loop
        End Using
    End Sub

    ''' <summary>
    ''' Reads content.xml from the ODS zip, reports unexpected, missing and duplicated worksheets,
    ''' and checks each expected sheet that occurs exactly once.
    ''' </summary>
    Private Sub CheckWorkbook(source As Byte(), template As XElement, report As ReportFile, taxYear As Integer)
        Using stream As New MemoryStream(source, False), zip As New ZipArchive(stream, ZipArchiveMode.Read)
            Dim contentEntry = zip.GetEntry("content.xml")
            If contentEntry Is Nothing Then Throw New InvalidDataException
            ' DTDs are refused, nothing external is resolved and the character count is capped, so
            ' an oversized content.xml fails as an XmlException.
            Dim settings As New XmlReaderSettings With {
                .DtdProcessing = DtdProcessing.Prohibit, .XmlResolver = Nothing, .MaxCharactersInDocument = 134217728}
            Dim ods As XDocument
            Using sheetStream = contentEntry.Open, reader = XmlReader.Create(sheetStream, settings)
                ods = XDocument.Load(reader)
            End Using
            Dim root = ods.Descendants(OfficeNs + "spreadsheet").FirstOrDefault
            If root Is Nothing Then Throw New InvalidDataException
            Dim expected = template.Elements("sheet").ToDictionary(Function(s) CStr(s.Attribute("name")), StringComparer.Ordinal)
            ' Grouping by name gives a repeated unexpected name a single message. Duplicates of
            ' expected names are caught by the count check below.
            For Each sheet In root.Elements(TableNs + "table").ToLookup(Function(t) CStr(t.Attribute(TableNs + "name")), StringComparer.Ordinal)
                If Not expected.ContainsKey(sheet.Key) Then report.Errors.Add("Unexpected worksheet '" & sheet.Key & "' for this scheme and template version.")
            Next
            For Each layout As KeyValuePair(Of String, XElement) In expected
                Dim matches = root.Elements(TableNs + "table").Where(
                    Function(t) String.Equals(CStr(t.Attribute(TableNs + "name")), layout.Key, StringComparison.Ordinal)).ToArray
                ' With zero copies or several copies of a sheet, that sheet is not checked at all.
                If matches.Length <> 1 Then
                    report.Errors.Add("Expected exactly one worksheet called '" & layout.Key & "'.") : Continue For
                End If
                CheckSheet(matches(0), layout.Value, taxYear, report)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Walks the table rows with a 1-based row number that advances by each element's repeat count.
    ''' Rows before the header are ignored. The element covering the header row is compared with the
    ''' template headings, and later non-empty rows are checked once but counted once per repeat.
    ''' </summary>
    Private Sub CheckSheet(sheet As XElement, layout As XElement, taxYear As Integer, report As ReportFile)
        Dim fields = layout.Elements("field").ToArray
        Dim name = CStr(layout.Attribute("name")), headerRow = CInt(layout.Attribute("header"))
        Dim row = 1L, foundHeader = False
        For Each element In sheet.Descendants(TableNs + "table-row")
            Dim repeats = RepeatCount(element, "number-rows-repeated")
            ' Example: with headerRow 3, an element at row 2 repeated twice spans rows 2 and 3, so
            ' 2 <= 3 and 4 > 3 make it the header.
            If row <= headerRow AndAlso row + repeats > headerRow Then
                ' Headings are read untyped so their displayed text is hashed. CellValues keeps at
                ' most one entry past the field count, and the extra-headings test below relies on
                ' that.
                Dim cells = CellValues(element, fields.Length, False)
                For index = 0 To fields.Length - 1
                    If index >= cells.Length OrElse HeaderDigest(cells(index)) <> CStr(fields(index).Attribute("digest")) Then
                        report.Problem(headerRow, name & " " & ColumnName(index), "Restore the official column heading for " & fields(index).Value & ".")
                    End If
                Next
                If cells.Length > fields.Length Then report.Problem(headerRow, name, "The worksheet has extra column headings.")
                foundHeader = True
            ElseIf row > headerRow Then
                Dim values = CellValues(element, fields.Length, True)
                If values.Any(Function(value) value <> "") Then
                    ' CellValues never adds trailing empty cells, so the array is padded with
                    ' Nothing to the field count. CheckRow treats Nothing as empty.
                    If values.Length < fields.Length Then Array.Resize(values, fields.Length)
                    CheckRow(layout, values, row, taxYear, report)
                    report.RecordCount += repeats
                End If
            End If
            row += repeats
        Next
        If Not foundHeader Then report.Errors.Add(name & " is missing the official heading row " & headerRow & ".")
    End Sub

    ''' <summary>
    ''' Returns cell texts by column position, spreading repeated cells and filling gaps with "". It
    ''' stops at width + 1 entries and leaves out trailing empties. Example, width 3: "a", then an
    ''' empty cell repeated twice, then "b" gives a, "", "", b. The fourth entry shows data beyond
    ''' the template's columns.
    ''' </summary>
    Private Function CellValues(row As XElement, width As Integer, typed As Boolean) As String()
        Dim values As New List(Of String), column = 0L
        ' Covered cells inside merged ranges still take a column, so they are counted to keep
        ' positions aligned.
        For Each cell In row.Elements.Where(Function(c) c.Name = TableNs + "table-cell" OrElse c.Name = TableNs + "covered-table-cell")
            Dim repeats = RepeatCount(cell, "number-columns-repeated")
            Dim value = String.Join(" ", cell.Elements(TextNs + "p").Select(Function(p) p.Value)).Trim
            ' Typed reads take the date part of office:date-value, cutting at T. A cell with empty
            ' display text falls back to its office:value.
            If typed AndAlso CStr(cell.Attribute(OfficeNs + "value-type")) = "date" AndAlso cell.Attribute(OfficeNs + "date-value") IsNot Nothing Then
                value = CStr(cell.Attribute(OfficeNs + "date-value")).Split("T"c)(0)
            ElseIf typed AndAlso value = "" AndAlso cell.Attribute(OfficeNs + "value") IsNot Nothing Then
                value = CStr(cell.Attribute(OfficeNs + "value"))
            End If
            If value <> "" Then
                While values.Count < Math.Min(column, width + 1)
                    values.Add("")
                End While
                ' Once the cap is reached, Math.Max keeps the loop count at zero, so a huge column
                ' repeat adds at most width + 1 values.
                For repeat = 1 To Math.Min(repeats, Math.Max(0, width + 1 - values.Count))
                    values.Add(value)
                Next
            End If
            column += repeats
        Next
        Return values.ToArray
    End Function

    ''' <summary>
    ''' Defaults to 1 when the attribute is absent. NumberStyles.None rejects signs and spaces. A
    ''' zero, negative, unparsable or out-of-Integer value throws InvalidDataException, which Check
    ''' reports as an unreadable workbook.
    ''' </summary>
    Private Function RepeatCount(element As XElement, name As String) As Integer
        Dim value = element.Attribute(TableNs + name)
        If value Is Nothing Then Return 1
        Dim count As Integer
        If Not Integer.TryParse(value.Value, NumberStyles.None, CultureInfo.InvariantCulture, count) OrElse count < 1 Then
            Throw New InvalidDataException
        End If
        Return count
    End Function

    ''' <summary>
    ''' All whitespace is removed before hashing, so "1. Date" and "1.Date" share a digest. The
    ''' SHA-256 result is lowercase hex without dashes, matching the template's digest attributes.
    ''' </summary>
    Private Function HeaderDigest(text As String) As String
        Using hash = SHA256.Create
            Dim bytes = Encoding.UTF8.GetBytes(Regex.Replace(text, "\s+", ""))
            Return BitConverter.ToString(hash.ComputeHash(bytes)).Replace("-", "").ToLowerInvariant
        End Using
    End Function

    ''' <summary>
    ''' Checks one data row for both the CSV and workbook paths. It stops at the first structural
    ''' fault (wrong field count, an all-blank row or a heading-like first cell); otherwise it
    ''' reports each bad cell.
    ''' </summary>
    Private Sub CheckRow(layout As XElement, values As String(), row As Long, taxYear As Integer, report As ReportFile)
        Dim fields = layout.Elements("field").ToArray, name = CStr(layout.Attribute("name"))
        ' CSV rows must carry every position, even empty ones. Workbook rows are already padded,
        ' so for them this fires only when data sits past the last template column.
        If values.Length <> fields.Length Then
            report.Problem(row, name, "Expected " & fields.Length & " fields including empty positions. Found " & values.Length & ".")
            Return
        End If
        ' A CSV line of only separators, such as ",,,", arrives here as all-empty values.
        If values.All(Function(value) String.IsNullOrWhiteSpace(value)) Then
            report.Problem(row, name, "Remove the blank data row.")
            Return
        End If
        If values(0) IsNot Nothing AndAlso (Regex.IsMatch(values(0), "^\s*1\s*\.\s*[A-Za-z]") OrElse
           HeaderDigest(values(0)) = CStr(fields(0).Attribute("digest"))) Then
            report.Problem(row, name, "Remove headings and guidance. The first CSV row holds event data.")
            Return
        End If

        ' For these two sheets the first column is a grant date that is checked even when empty,
        ' so an empty first cell fails the date parse. Columns 1 to 3 get fixed number formats.
        Dim universalCsv = name = "Other_Grants_V4" OrElse name = "Non-TASS_Grants_V7"
        For index = 0 To fields.Length - 1
            Dim heading = fields(index).Value, value = If(values(index), "")
            If value = "" AndAlso Not (universalCsv AndAlso index = 0) Then Continue For
            Dim problem As String = Nothing
            ' Any column whose heading starts with a number and "Date" must also be yyyy-MM-dd.
            ' TryParseExact rejects days that do not exist in their month.
            If (universalCsv AndAlso index = 0) OrElse Regex.IsMatch(heading, "^\s*\d+\.\s*Date\b", RegexOptions.IgnoreCase) Then
                Dim parsed As Date
                If Not Date.TryParseExact(value, "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, parsed) Then
                    problem = "Enter a real date as yyyy-mm-dd."
                ElseIf universalCsv AndAlso (parsed < New Date(taxYear, 4, 6) OrElse parsed >= New Date(taxYear + 1, 4, 6)) Then
                    problem = "The date of grant falls outside the selected tax year."
                End If
            ElseIf universalCsv Then
                Select Case index
                    Case 1
                        If Not Regex.IsMatch(value, "\A[0-9]{1,6}\z") Then problem = "Use up to six whole-number digits."
                    Case 2
                        ' Example: 12345.5000 passes, while 12345.5 and 1,234.0000 fail, because
                        ' exactly four decimals are needed and separators are not allowed.
                        If Not Regex.IsMatch(value, "\A[0-9]{1,13}\.[0-9]{4}\z") Then problem = "Use up to 13 whole-number digits and four decimal places."
                    Case 3
                        If Not Regex.IsMatch(value, "\A[0-9]{1,11}\.[0-9]{2}\z") Then problem = "Use up to 11 whole-number digits and two decimal places."
                End Select
            ElseIf heading.IndexOf("(yes/no)", StringComparison.OrdinalIgnoreCase) >= 0 AndAlso
                   Not {"yes", "no"}.Contains(value, StringComparer.OrdinalIgnoreCase) Then
                ' Reached for headings containing "(yes/no)": the check ignores letter case, so
                ' "YES" passes and "y" fails.
                problem = "Enter yes or no."
            End If
            If problem IsNot Nothing Then report.Problem(row, name & " " & ColumnName(index) & " (" & heading & ")", problem)
        Next
    End Sub

    ''' <summary>
    ''' Turns a zero-based column index into spreadsheet letters: 0 gives A and 25 gives Z. For 26,
    ''' 26 Mod 26 is 0, giving last letter A, and 26 \ 26 - 1 is 0, giving another A, so the result
    ''' is AA.
    ''' </summary>
    Private Function ColumnName(index As Integer) As String
        Dim result = ""
        Do
            result = ChrW(65 + index Mod 26) & result
            index = index \ 26 - 1
        Loop While index >= 0
        Return result
    End Function
End Module
