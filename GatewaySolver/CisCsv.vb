Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.VisualBasic.FileIO

''' <summary>
''' Import and export share the two column-name lists below. Every fields array is indexed by
''' position in them, so index 2 of a verification record is BusinessType and indexes 10 to 12
''' of a monthly record are the three amounts. The same names must exist as grid columns,
''' because MakeRow and WriteGrid look cells up by name.
''' </summary>
Friend Module CisCsv
    ''' <summary>
    ''' Matches one field starting exactly at the given offset. The first branch takes a
    ''' double-quoted value, with optional spaces or tabs around it and doubled quotes inside,
    ''' that ends at a comma or the line end. The second branch takes any run of non-comma text
    ''' and can match nothing, so every offset yields a match. For a,"b,c",d the quoted group
    ''' captures b,c without its quotes.
    ''' </summary>
    Private ReadOnly LegacyField As New Regex("\G(?:[ \t]*""(?<quoted>(?:[^""]|"""")*)""[ \t]*(?=,|\z)|[^,]*)", RegexOptions.CultureInvariant)
    ''' <summary>
    ''' Twenty-two verification columns; the positions used below are 1 trading name, 2 business
    ''' type, 3 first name, 5 surname, 8 and 9 upper-cased, and 12 to 15 the four address lines.
    ''' </summary>
    Private ReadOnly VerificationFields() As String = {
        "InternalRef", "TradingName", "BusinessType", "FirstName", "SecondName", "Surname",
        "UTR", "CRN", "AORef", "NINO", "PartnershipUTR", "PartnershipName", "Address1",
        "Address2", "Address3", "Address4", "Postcode", "County", "Country", "DefaultPhone",
        "TaxTreatment", "ReferenceNumber"
    }
    ''' <summary>
    ''' Thirteen monthly-return columns; position 4 is the trading name, 5 the tax treatment,
    ''' and 10 to 12 the payment, materials and deduction amounts.
    ''' </summary>
    Private ReadOnly MonthlyFields() As String = {
        "InternalRef", "FirstName", "SecondName", "Surname", "TradingName", "TaxTreatmentStatus",
        "UTR", "CRN", "NINO", "VerificationNumber", "TotalPaymentsMade", "DirectCostofMaterials",
        "TotalAmountDeducted"
    }

    ''' <summary>
    ''' Every record is checked and turned into a new row before the grid is touched, so an
    ''' exception on any record leaves the existing rows in place. Only after the loop does
    ''' ReplaceRows swap the whole set in.
    ''' </summary>
    Friend Sub ImportVerification(grid As DataGridView, path As String, skipHeader As Boolean, stripQuotes As Boolean, inferBusinessType As Boolean, splitTradingName As Boolean, swapNames As Boolean, defaultAction As String)
        Dim records = ReadRecords(path, skipHeader, stripQuotes), rows As New List(Of DataGridViewRow)
        For i = 0 To records.Count - 1
            ' At least 13 fields are required, shorter records are padded with empty strings
            ' up to 22, and non-empty fields past the 22nd are rejected. The record number
            ' counts kept records after the header, not file lines.
            Dim fields = FitRecord(records(i), 13, VerificationFields.Length, i + 1)
            ' Only the &amp; entity is decoded; other entities stay as written.
            fields(1) = fields(1).Replace("&amp;", "&")
            ' Lower-casing after trimming makes the check below case-insensitive, so " Company
            ' " is stored as company.
            fields(2) = fields(2).Trim().ToLowerInvariant()
            If fields(2) = "" AndAlso inferBusinessType Then
                Dim name = fields(1).ToUpperInvariant()
                ' This is a plain substring test on the upper-cased trading name, so "Brick
                ' Ltd" becomes company and a name without LTD, LIMITED or PLC becomes
                ' soletrader. Partnership and trust are never inferred.
                fields(2) = If(name.Contains("LTD") OrElse name.Contains("LIMITED") OrElse name.Contains("PLC"), "company", "soletrader")
            End If
            ' An empty type with inference off, or any other word, fails the whole import
            ' here.
            Select Case fields(2)
                Case "company", "partnership", "soletrader", "trust"
                Case Else : Throw RecordError(i + 1, "Business type must be soletrader, company, partnership or trust.")
            End Select

            ' The name splits at the first space only. "Alpha Beta Gamma" gives first name
            ' Alpha and surname Beta Gamma, or with swapNames first name Beta Gamma and
            ' surname Alpha. A single word fills only the first name and leaves the surname as
            ' read. The trading name is then cleared.
            If fields(2) = "soletrader" AndAlso splitTradingName AndAlso fields(1).Trim.Length > 0 Then
                Dim parts = fields(1).Trim.Split({" "c}, 2, StringSplitOptions.RemoveEmptyEntries)
                ' RemoveEmptyEntries on a trimmed non-empty name guarantees that parts(0)
                ' exists and is not empty.
                fields(3) = parts(0)
                If parts.Length = 2 Then
                    fields(3) = If(swapNames, parts(1).Trim, parts(0))
                    fields(5) = If(swapNames, parts(0), parts(1).Trim)
                End If
                fields(1) = ""
            End If
            fields(8) = fields(8).ToUpperInvariant
            fields(9) = fields(9).ToUpperInvariant
            For j = 12 To 15
                If fields(j).Length > 35 Then fields(j) = fields(j).Substring(0, 35)
            Next
            Dim row = MakeRow(grid, VerificationFields, fields)
            ' Substring test on the upper-cased action: text containing MATCH ticks chkMatch
            ' and wins over VERIFY, and text with neither word ticks nothing.
            Dim action = defaultAction.ToUpperInvariant()
            If action.Contains("MATCH") Then
                row.Cells.Item(grid.Columns.Item("chkMatch").Index).Value = True
            ElseIf action.Contains("VERIFY") Then
                row.Cells.Item(grid.Columns.Item("chkVerify").Index).Value = True
            End If
            rows.Add(row)
        Next
        ReplaceRows(grid, rows)
    End Sub

    ''' <summary>
    ''' Returns each record as a 13-element array. The treatment is gross, net, unmatched or
    ''' Nothing, and each amount is Nothing or an invariant string such as 1234.50, so callers
    ''' get values that do not depend on the culture.
    ''' </summary>
    Friend Function ReadMonthlyRecords(path As String, skipHeader As Boolean, stripQuotes As Boolean) As List(Of String())
        Dim records = ReadRecords(path, skipHeader, stripQuotes), monthly As New List(Of String())
        For i = 0 To records.Count - 1
            ' Thousands-separated amounts arrive as extra fields, so they are rejoined before
            ' FitRecord, which would otherwise reject non-empty fields past column 13.
            Dim fields = RepairLegacyAmounts(records(i), i + 1)
            fields = FitRecord(fields, MonthlyFields.Length, MonthlyFields.Length, i + 1)
            fields(4) = fields(4).Replace("&amp;", "&")
            fields(5) = fields(5).Trim.ToLowerInvariant()

            ' An empty or unknown treatment becomes Nothing rather than an error;
            ' ImportMonthlyReturn counts these.
            Select Case fields(5)
                Case Is = "gross"
                Case Is = "net"
                Case Is = "unmatched"
                Case Else
                    fields(5) = Nothing
            End Select

            For j = 10 To 12
                If fields(j).Trim().Length = 0 Then
                    fields(j) = Nothing
                Else
                    ' Under en-GB "£1,234.5" is parsed to 1234.5 and stored as 1234.50; a
                    ' blank amount becomes Nothing, not zero.
                    fields(j) = Amount(fields(j), i + 1).ToString("0.00", CultureInfo.InvariantCulture)
                End If
            Next
            monthly.Add(fields)
        Next
        Return monthly
    End Function

    ''' <summary>
    ''' Amounts are shown in the current culture's currency format. When any record lacks a
    ''' treatment, the callback receives the count, and a False result discards the import
    ''' without changing the grid.
    ''' </summary>
    Friend Sub ImportMonthlyReturn(grid As DataGridView, path As String, skipHeader As Boolean, stripQuotes As Boolean, acceptMissingTreatments As Func(Of Integer, Boolean))
        'check the CSV is valid and normalise it before displaying it on screen
        Dim monthly = ReadMonthlyRecords(path, skipHeader, stripQuotes), rows As New List(Of DataGridViewRow)
        Dim missing = 0

        For Each fields In monthly
            If fields(5) Is Nothing Then missing += 1

            For j = 10 To 12
                ' The stored strings are invariant, so parsing them with the invariant culture
                ' cannot misread them; 1234.50 shows as £1,234.50 under en-GB.
                If fields(j) IsNot Nothing Then fields(j) = Decimal.Parse(fields(j), CultureInfo.InvariantCulture).ToString("C2", CultureInfo.CurrentCulture)
            Next

            rows.Add(MakeRow(grid, MonthlyFields, fields))
        Next

        ' The callback runs only when at least one treatment is missing.
        If missing <= 0 OrElse acceptMissingTreatments(missing) Then
            ReplaceRows(grid, rows)
        End If
    End Sub

    Private Function ReadRecords(path As String, skipHeader As Boolean, stripQuotes As Boolean) As List(Of String())
        ' The reader honours a byte order mark if present and otherwise decodes as UTF-8;
        ' Using closes the file even when parsing throws.
        Using reader As New StreamReader(path, Encoding.UTF8, True)
            Return ParseRecords(reader, skipHeader, stripQuotes)
        End Using
    End Function

    Private Function ParseRecords(reader As TextReader, skipHeader As Boolean, stripQuotes As Boolean) As List(Of String())
        'read the raw strings as they appear in the CSV
        Dim records As New List(Of String())
        Using parser As New TextFieldParser(reader)
            parser.SetDelimiters(",")
            parser.HasFieldsEnclosedInQuotes = True
            ' Whitespace is kept so that values round-trip with EscapeField, which quotes
            ' fields that have leading or trailing spaces.
            parser.TrimWhiteSpace = False

            While parser.EndOfData = False
                Dim fields As String()
                Try
                    fields = parser.ReadFields()
                Catch ex As MalformedLineException
                    'older exporters quoted selected fields only; recover raw comma fields for legacy files,
                    'rejecting quote and newline damage
                    Dim line = parser.ErrorLine
                    ' Recovery is tried only when stripQuotes is set and the bad record is a
                    ' single line. A line break in the error text means a quoted field spanned
                    ' lines, and that is rejected with the parser's line number.
                    If Not stripQuotes OrElse String.IsNullOrEmpty(line) OrElse line.IndexOfAny({ControlChars.Cr, ControlChars.Lf}) >= 0 Then
                        Throw New InvalidDataException("Invalid CSV quoting at line " & ex.LineNumber & ".", ex)
                    End If
                    fields = RecoverLegacyRecord(line)
                End Try
                ' skipHeader is a by-value copy, so clearing it only affects this loop; the
                ' first record read is dropped whether or not it holds data.
                If skipHeader Then
                    'HMRC templates have one header row
                    skipHeader = False
                Else
                    'remove stray quote characters before skipping blank records
                    If stripQuotes Then
                        ' Every double quote is removed, including escaped ones inside a
                        ' quoted value, so a value read as a"b becomes ab.
                        For x = 0 To fields.Length - 1
                            fields(x) = fields(x).Replace(Chr(34), "")
                        Next
                    End If
                    ' Records whose fields are all blank are dropped, so the record numbers in
                    ' error messages skip them.
                    If Array.Exists(fields, Function(value) Not String.IsNullOrWhiteSpace(value)) Then records.Add(fields)
                End If
            End While
        End Using
        ' An empty file, or one with only a header, throws instead of returning an empty list.
        If records.Count = 0 Then Throw New InvalidDataException("The CSV contains no subcontractor records.")
        Return records
    End Function

    ''' <summary>
    ''' Walks the line with the anchored pattern. For a,"b,c",d, offset 0 matches a and skips
    ''' the comma to 2. It then matches "b,c", capturing b,c and moving to 8, then matches d and
    ''' stops at the line end. A trailing comma adds a final empty field.
    ''' </summary>
    Private Function RecoverLegacyRecord(line As String) As String()
        'preserve quoted commas while keeping ordinary commas as field separators
        Dim fields As New List(Of String), offset = 0
        Do
            Dim field = LegacyField.Match(line, offset), quoted = field.Groups.Item("quoted")
            ' The quoted group keeps any doubled quotes as they are; the caller's quote
            ' stripping then removes them.
            fields.Add(If(quoted.Success, quoted.Value, field.Value))
            offset += field.Length
            If offset = line.Length Then Exit Do Else offset += 1
        Loop
        Return fields.ToArray()
    End Function

    ''' <summary>
    ''' Records shorter than minimum throw, and fields beyond width must be empty strings, so
    ''' even a single space counts as data. The result always has exactly width elements, padded
    ''' with empty strings.
    ''' </summary>
    Private Function FitRecord(fields As String(), minimum As Integer, width As Integer, record As Integer) As String()
        If fields.Length < minimum Then Throw RecordError(record, "The record needs at least " & minimum & " fields.")
        For i = width To fields.Length - 1
            If fields(i).Length > 0 Then Throw RecordError(record, "There are unexpected fields after column " & width & ".")
        Next
        Dim row(width - 1) As String
        For i = 0 To width - 1
            row(i) = If(i < fields.Length, fields(i), "")
        Next
        Return row
    End Function

    ''' <summary>
    ''' Rejoins split amounts such as "£1","234","567.89" into £1,234,567.89. A start is looked
    ''' for only once ten fields have been output, so only the amount columns are affected. The
    ''' run must be a pound sign with one to three digits, any number of three-digit groups, and
    ''' a final three-digit group with two-digit pence; otherwise the parts stay separate.
    ''' </summary>
    Private Function RepairLegacyAmounts(fields() As String, record As Integer) As String()
        'unquoted amounts with thousands separators are split across fields; rejoin them
        If fields.Length <= MonthlyFields.Length Then Return fields
        Dim repaired As New List(Of String)
        Dim i = 0
        While i < fields.Length
            Dim part = fields(i)
            i += 1
            If repaired.Count >= 10 AndAlso Regex.IsMatch(part, "^£[0-9]{1,3}$") Then
                Dim j = i
                While j < fields.Length AndAlso Regex.IsMatch(fields(j), "^[0-9]{3}$")
                    j += 1
                End While
                If j < fields.Length AndAlso Regex.IsMatch(fields(j), "^[0-9]{3}\.[0-9]{2}$") Then
                    ' i already points past the pound part, so the join starts at i - 1 and
                    ' spans j - i + 2 fields through the pence group at j; scanning resumes
                    ' after it.
                    part = String.Join(",", fields, i - 1, j - i + 2)
                    i = j + 1
                End If
            End If
            repaired.Add(part)
        End While
        ' Something was joined here. If every original field past the 13th is empty, the
        ' original also fits as 13 fields with trailing blanks. The original layout is kept
        ' when the joined version has fewer than 13 fields; otherwise both layouts are
        ' possible and the record is rejected.
        If repaired.Count < fields.Length Then
            If Array.FindIndex(fields, MonthlyFields.Length, Function(field) field.Length > 0) < 0 Then
                If repaired.Count < MonthlyFields.Length Then Return fields
                Throw RecordError(record, "An unquoted currency amount has two possible column layouts. Use exactly 13 fields and quote each grouped amount, or remove thousands separators.")
            End If
        End If
        Return repaired.ToArray
    End Function

    ''' <summary>
    ''' A plain number is tried first, then the current culture's and en-GB currency formats in
    ''' that order; a sign or parentheses can give a negative result. ExactMagnitude throws
    ''' rather than returning False for more than two decimals or a changed value, so such an
    ''' amount stops the import at the first format that parses it.
    ''' </summary>
    Friend Function Amount(value As String, record As Integer) As Decimal
        'prefer the invariant decimal representation; otherwise try the current and UK currency formats
        Dim parsed As Decimal, style As NumberStyles = NumberStyles.AllowLeadingWhite Or NumberStyles.AllowTrailingWhite Or NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint
        ' The sign is stripped so ExactMagnitude compares against the absolute value. No
        ' thousands grouping is allowed here, so 1,234.50 fails this parse and moves on to the
        ' culture formats.
        If Decimal.TryParse(value, style, CultureInfo.InvariantCulture, parsed) AndAlso ExactMagnitude(value.Trim.TrimStart("+"c, "-"c), ".", "", {}, parsed, record) Then Return parsed
        'parse against each stored format, but reject accidental changes to the magnitude
        For Each culture In {CultureInfo.CurrentCulture, CultureInfo.GetCultureInfo("en-GB")}
            Dim format = culture.NumberFormat
            If Decimal.TryParse(value, NumberStyles.Currency, format, parsed) Then
                Dim magnitude = value
                ' Removing the symbol, signs and parentheses leaves only digits and
                ' separators, so (£1,234.50) under en-GB becomes 1,234.50.
                For Each sign In {format.CurrencySymbol, format.PositiveSign, format.NegativeSign, "(", ")"}
                    If sign.Length > 0 Then magnitude = magnitude.Replace(sign, "")
                Next
                magnitude = magnitude.Trim
                If ExactMagnitude(magnitude, format.CurrencyDecimalSeparator, format.CurrencyGroupSeparator, format.CurrencyGroupSizes, parsed, record) Then Return parsed
                ' The number separators are tried only when no currency symbol was given,
                ' which covers cultures whose plain-number separators differ from the currency
                ' ones.
                If format.CurrencySymbol.Length = 0 OrElse Not value.Contains(format.CurrencySymbol) Then
                    If ExactMagnitude(magnitude, format.NumberDecimalSeparator, format.NumberGroupSeparator, format.NumberGroupSizes, parsed, record) Then Return parsed
                End If
            End If
        Next
        Throw RecordError(record, "A payment, materials cost or deduction is not a valid amount. Check columns 11 to 13.")
    End Function

    ''' <summary>
    ''' Returns False when the text does not fit these separators or this grouping, so Amount
    ''' can try another format. It throws when the text fits but has more than two decimals or
    ''' its digits differ from result.
    ''' </summary>
    Private Function ExactMagnitude(number As String, decimalSeparator As String, groupSeparator As String, groupSizes() As Integer, result As Decimal, record As Integer) As Boolean
        ' Cultures that group with a non-breaking or narrow non-breaking space would fail on
        ' an ordinary typed space, so plain spaces are converted first.
        If groupSeparator = ChrW(&HA0) OrElse groupSeparator = ChrW(&H202F) Then number = number.Replace(" ", groupSeparator)
        Dim parts = number.Split({decimalSeparator}, StringSplitOptions.None)
        If parts.Length > 2 Then Return False
        Dim whole = If(groupSeparator.Length = 0, {parts(0)}, parts(0).Split({groupSeparator}, StringSplitOptions.None))
        If whole.Length > 1 Then
            If groupSizes.Length = 0 OrElse whole(0).Length = 0 Then Return False
            ' Group sizes apply from the right and the last size repeats. With sizes {3},
            ' 1,234,567 checks that 567 and 234 have exactly three digits and allows 1 to
            ' three digits on the left, while 12,34 fails. A size of 0 ends grouping, so any
            ' further separator is rejected and the leftmost group may be any length.
            For j = whole.Length - 1 To 0 Step -1
                Dim size = groupSizes(Math.Min(whole.Length - 1 - j, groupSizes.Length - 1))
                If j = 0 Then
                    If size > 0 AndAlso whole(0).Length > size Then Return False
                ElseIf size = 0 OrElse whole(j).Length <> size Then
                    Return False
                End If
            Next
        End If
        ' Leading pound zeros and trailing pence zeros are trimmed to match the "0.##" form:
        ' 0012.50 gives 12 and 5, which is compared as 12.5.
        Dim poundString = String.Concat(whole).TrimStart("0"c)
        Dim penceString = If(parts.Length = 2, parts(1).TrimEnd("0"c), "")
        Dim digits = poundString & penceString
        For Each digit In digits
            If digit < "0"c OrElse digit > "9"c Then Return False
        Next
        ' Trailing zeros are trimmed first, so 1.500 is accepted as 1.5 while 1.505 throws.
        If penceString.Length > 2 Then Throw RecordError(record, "Amounts must use no more than two decimal places.")
        ' If the decimal could not hold every digit exactly, its formatted value differs from
        ' the digits typed, and the record is rejected rather than stored rounded.
        If (If(poundString.Length = 0, "0", poundString) & If(penceString.Length = 0, "", "." & penceString)) <> Math.Abs(result).ToString("0.##", CultureInfo.InvariantCulture) Then Throw RecordError(record, "The amount cannot be stored without changing its value.")
        Return True
    End Function

    ''' <summary>
    ''' Callers throw the returned exception, and every message starts with the record number.
    ''' </summary>
    Private Function RecordError(record As Integer, message As String) As InvalidDataException
        Return New InvalidDataException("CSV record " & record & ". " & message)
    End Function

    ''' <summary>
    ''' The clone copies the template row's settings, and CreateCells adds one cell per grid
    ''' column. Values are placed by column name, so fields must be in the same order as columns
    ''' and each name must exist in the grid.
    ''' </summary>
    Private Function MakeRow(grid As DataGridView, columns() As String, fields() As String) As DataGridViewRow
        Dim row = CType(grid.RowTemplate.Clone(), DataGridViewRow)
        row.CreateCells(grid)
        For i = 0 To columns.Length - 1
            row.Cells(grid.Columns.Item(columns(i)).Index).Value = fields(i)
        Next
        Return row
    End Function

    ''' <summary>
    ''' The old rows, current cell and selection are captured first, and new rows are added
    ''' before old ones are removed, so a failure part-way can put the grid back as it was.
    ''' </summary>
    Private Sub ReplaceRows(grid As DataGridView, rows As List(Of DataGridViewRow))
        Dim existing As New List(Of DataGridViewRow)
        For Each row As DataGridViewRow In grid.Rows
            If row.IsNewRow = False Then existing.Add(row)
        Next

        Dim current = grid.CurrentCell, selected As New List(Of DataGridViewCell)
        For Each cell As DataGridViewCell In grid.SelectedCells
            selected.Add(cell)
        Next

        grid.SuspendLayout()
        Try
            ' Adding first means an exception leaves the existing rows either untouched or
            ' partly removed, and the Catch handles both.
            grid.Rows.AddRange(rows.ToArray)
            For Each row As DataGridViewRow In existing
                grid.Rows.Remove(row)
            Next
        Catch
            'restore the previous rows, current cell and selection before rethrowing
            For Each row As DataGridViewRow In rows
                If row.DataGridView Is grid Then grid.Rows.Remove(row)
            Next
            For i = 0 To existing.Count - 1
                ' A removed row has no DataGridView; inserting the missing rows in ascending
                ' index order returns each one to its original position.
                If existing(i).DataGridView Is Nothing Then grid.Rows.Insert(i, existing(i))
            Next
            If current IsNot Nothing AndAlso current.DataGridView Is grid Then grid.CurrentCell = current
            ' The selection is cleared and rebuilt from the saved cells that still belong to
            ' the grid.
            grid.ClearSelection()
            For Each cell In selected
                If cell.DataGridView Is grid Then cell.Selected = True
            Next
            ' Rethrows the original exception after the rollback.
            Throw
        Finally
            grid.ResumeLayout()
        End Try
    End Sub

    ''' <summary>
    ''' Writes all 22 verification columns with no header row, so reading the file back needs
    ''' skipHeader off.
    ''' </summary>
    Friend Sub ExportVerification(grid As DataGridView, path As String)
        WriteGrid(grid, path, VerificationFields, False)
    End Sub

    Friend Sub ExportMonthlyReturn(grid As DataGridView, path As String)
        ' The monthly flag turns columns 10 to 12 into invariant amounts.
        WriteGrid(grid, path, MonthlyFields, True)
    End Sub

    Private Sub WriteGrid(grid As DataGridView, fileName As String, columns() As String, monthly As Boolean)
        Dim target = Path.GetFullPath(fileName)
        ' The temporary file sits beside the target so that the final replace or move stays
        ' within one directory.
        Dim temporary = Path.Combine(Path.GetDirectoryName(target), Path.GetRandomFileName())
        Dim created = False
        Try
            'write, flush and close a sibling file before replacing any previous export; empty rows do not become records
            Using stream As New FileStream(temporary, FileMode.CreateNew, FileAccess.Write, FileShare.None)
                created = True
                ' UTF-8 without a byte order mark, with CRLF line ends.
                Using writer As New StreamWriter(stream, New UTF8Encoding(False))
                    writer.NewLine = ControlChars.CrLf
                    For Each row As DataGridViewRow In grid.Rows
                        If row.IsNewRow Then Continue For
                        Dim fields(columns.Length - 1) As String
                        For column = 0 To columns.Length - 1
                            ' Cells are read in the current culture, so a displayed value such
                            ' as £1,234.50 is parsed back by Amount; its errors name the grid
                            ' row index plus one.
                            Dim value = Convert.ToString(row.Cells.Item(columns(column)).Value, CultureInfo.CurrentCulture)
                            If monthly AndAlso column >= 10 AndAlso Not String.IsNullOrWhiteSpace(value) Then value = Amount(value, row.Index + 1).ToString("0.00", CultureInfo.InvariantCulture)
                            fields(column) = value
                        Next
                        ' Rows whose cells are all blank write no line.
                        If Array.Exists(fields, Function(value) Not String.IsNullOrWhiteSpace(value)) Then
                            For i = 0 To fields.Length - 1
                                fields(i) = EscapeField(fields(i))
                            Next
                            writer.WriteLine(String.Join(",", fields))
                        End If
                    Next
                End Using
            End Using
            ' File.Replace needs an existing target and is given no backup file; File.Move
            ' handles the case where no earlier file exists.
            If File.Exists(target) Then
                File.Replace(temporary, target, Nothing)
            Else
                File.Move(temporary, target)
            End If
        Finally
            ' After a successful replace or move the temporary file no longer exists, so this
            ' removes only leftovers from a failed write.
            If created AndAlso File.Exists(temporary) Then File.Delete(temporary)
        End Try
    End Sub

    ''' <summary>
    ''' Quotes a value that contains a comma, quote, CR or LF, or has leading or trailing
    ''' whitespace, and doubles its inner quotes, so a"b becomes "a""b"; other values are
    ''' written as they are.
    ''' </summary>
    Private Function EscapeField(value As String) As String
        If value.IndexOfAny({","c, Chr(34), ControlChars.Cr, ControlChars.Lf}) >= 0 OrElse value <> value.Trim() Then
            Return Chr(34) & value.Replace("""", """""") & Chr(34)
        End If
        Return value
    End Function
End Module
