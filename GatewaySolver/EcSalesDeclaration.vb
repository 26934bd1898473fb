Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
''' <summary>
''' Raw text fields exactly as read from or written to the bulk CSV; nothing is parsed or checked
''' here. ValidateLine enforces the rules, and NewCustomer must stay empty unless Indicator is "6".
''' </summary>
Friend Class EcSalesLine
    Friend Property Country As String = ""
    Friend Property Customer As String = ""
    Friend Property Amount As String = ""
    Friend Property Indicator As String = ""
    Friend Property NewCustomer As String = ""
End Class
Friend Class EcSalesDeclaration
    Friend Const CsvTitle As String = "HMRC_VAT_ESL_BULK_SUBMISSION_FILE"
    ''' <summary>
    ''' Keyed by two-letter country code with ordinal comparison, so "de" is not found and
    ''' ValidateLine rejects it. Patterns are unanchored fragments that Matches anchors. For
    ''' example, "[0-9]{9}" accepts "123456789" but not "DE123456789", so numbers are entered
    ''' without a prefix.
    ''' </summary>
    Private Shared ReadOnly Formats As New Dictionary(Of String, String)(StringComparer.Ordinal) From {
        {"AT", "U[0-9]{8}"}, {"BE", "[0-9]{10}"}, {"BG", "[0-9]{9,10}"},
        {"HR", "[0-9]{11}"}, {"CY", "[0-9]{8}[A-Z]"}, {"CZ", "[0-9]{8,10}"},
        {"DK", "[0-9]{8}"}, {"EE", "[0-9]{9}"}, {"FI", "[0-9]{8}"},
        {"FR", "[0-9A-HJ-NP-Z]{2}[0-9]{9}"}, {"DE", "[0-9]{9}"}, {"EL", "[0-9]{9}"},
        {"HU", "[0-9]{8}"}, {"IE", "(?:[0-9]{7}[A-Z]{1,2}|[0-9][A-Z][0-9]{5}[A-Z])"},
        {"IT", "[0-9]{11}"}, {"LV", "[0-9]{11}"}, {"LT", "(?:[0-9]{9}|[0-9]{12})"},
        {"LU", "[0-9]{8}"}, {"MT", "[0-9]{8}"}, {"NL", "[0-9]{9}B[0-9]{2}"},
        {"PL", "[0-9]{10}"}, {"PT", "[0-9]{9}"}, {"RO", "[0-9]{2,10}"},
        {"SK", "[0-9]{10}"}, {"SI", "[0-9]{8}"}, {"ES", "(?:[A-Z][0-9]{7}[0-9A-Z]|[0-9]{8}[A-Z])"},
        {"SE", "[0-9]{12}"}}
    Friend Property VatNumber As String = ""
    Friend Property Branch As String = "000"
    Friend Property Contact As String = ""
    Friend Property Year As Integer
    Friend Property Month As Integer
    Friend Property Quarterly As Boolean
    Friend Property NorthernIreland As Boolean
    Friend ReadOnly Property Lines As New List(Of EcSalesLine)
    ''' <summary>
    ''' Wraps the pattern in \A(?:...)\z so the whole string must match. The non-capturing group
    ''' keeps alternations such as IE's "|" inside both anchors. \z also rejects a trailing newline,
    ''' which $ would allow. Nothing returns False instead of throwing.
    ''' </summary>
    Friend Shared Function Matches(value As String, pattern As String) As Boolean
        Return value IsNot Nothing AndAlso Regex.IsMatch(value, "\A(?:" & pattern & ")\z", RegexOptions.CultureInvariant)
    End Function
    ''' <summary>
    ''' Checks run in a fixed order and the first failure throws InvalidDataException. Header fields
    ''' are checked first, then each line. A line error carries its 1-based position. Passing False
    ''' for requireEligibility skips only the Northern Ireland confirmation.
    ''' </summary>
    Friend Sub Validate(today As Date, Optional requireEligibility As Boolean = True)
        If Not Matches(VatNumber, "[0-9]{9}") Then _
            Throw New InvalidDataException("Enter the nine-digit UK VAT registration number without a country prefix.")
        If Not Matches(Branch, "[0-9]{3}") Then _
            Throw New InvalidDataException("Enter a three-digit branch number. Use 000 when there is no subsidiary.")
        If String.IsNullOrWhiteSpace(Contact) OrElse Contact.Length > 35 OrElse Contact.Any(AddressOf Char.IsControl) OrElse Contact.Contains("&") Then _
            Throw New InvalidDataException("Enter a contact name of 1 to 35 characters. Use 'and' in place of an ampersand.")
        ' If today's year is N, years N-6 through N are accepted, which is seven calendar years.
        If Year < today.Year - 6 OrElse Year > today.Year OrElse Month < 1 OrElse Month > 12 Then _
            Throw New InvalidDataException("Choose a reporting period within HMRC's six-year limit.")
        If Quarterly AndAlso Month Mod 3 <> 0 Then _
            Throw New InvalidDataException("Quarterly declarations must end in March, June, September or December.")
        ' In quarterly mode, months are reduced to a quarter index from 0 to 3. For example, a
        ' period ending in Month 9 gives (9-1)\3 = 2. A today month of 8 gives (8-1)\3 = 2, so it
        ' passes because the quarter has started even though it has not ended. Monthly mode
        ' compares month numbers directly.
        Dim period = If(Quarterly, (Month - 1) \ 3, Month)
        Dim current = If(Quarterly, (today.Month - 1) \ 3, today.Month)
        If Year = today.Year AndAlso period > current Then _
            Throw New InvalidDataException("Choose a reporting period that has started.")
        If requireEligibility AndAlso Year >= 2021 AndAlso Not NorthernIreland Then _
            Throw New InvalidDataException("Confirm that the trader moved qualifying goods from Northern Ireland to the EU in this period.")
        If Lines.Count < 1 OrElse Lines.Count > 9999 Then _
            Throw New InvalidDataException("Include between 1 and 9,999 sales or call-off stock entries.")
        ' Lines are checked in list order and the loop stops at the first bad line. The message is
        ' rebuilt so its number matches the CSV data row counted from the first sales line.
        For number As Integer = 0 To Lines.Count - 1
            Try
                ValidateLine(Lines(number))
            Catch ex As InvalidDataException
                Throw New InvalidDataException("Sales line " & (number + 1).ToString(CultureInfo.InvariantCulture) & ". " & ex.Message)
            End Try
        Next
    End Sub
    Private Sub ValidateLine(sale As EcSalesLine)
        Dim format As String = Nothing
        ' The looked-up pattern is reused below for the indicator 6 new acquirer, so both VAT
        ' numbers must fit the same country's format.
        If Not Formats.TryGetValue(sale.Country, format) Then _
            Throw New InvalidDataException("Choose the EU customer's two-letter country code. Use EL for Greece.")
        If Not Matches(sale.Customer, format) Then _
            Throw New InvalidDataException("Check the customer VAT number format for " & sale.Country & ". Enter the number without its country code.")
        Select Case sale.Indicator
            Case "0", "2", "3"
                If sale.Indicator = "3" AndAlso Year >= 2021 Then _
                    Throw New InvalidDataException("Services (3) apply only to periods before January 2021.")
                ' An optional minus, no leading zero and 1 to 14 digits. "-250" passes. "0",
                ' "007", "+5", "1,000" and "12.50" all fail.
                If Not Matches(sale.Amount, "-?[1-9][0-9]{0,13}") Then _
                    Throw New InvalidDataException("Enter a non-zero whole-pound value of up to 14 digits. Use a minus sign for a net credit.")
            Case "4", "5", "6"
                If Year < 2020 Then _
                    Throw New InvalidDataException("Call-off stock applies from January 2020.")
                ' Call-off stock needs a value that is exactly empty; even a single space is
                ' rejected.
                If sale.Amount <> "" Then _
                    Throw New InvalidDataException("Leave the value blank for call-off stock (4, 5 or 6).")
            Case Else
                Throw New InvalidDataException("Choose transaction indicator 0, 2, 3, 4, 5 or 6.")
        End Select
        ' Indicator 6 needs a new acquirer number that fits the country format and differs from
        ' Customer by ordinal comparison. Every other indicator must leave NewCustomer empty.
        If sale.Indicator = "6" Then
            If Not Matches(sale.NewCustomer, format) OrElse sale.NewCustomer = sale.Customer Then _
                Throw New InvalidDataException("Enter a different new acquirer's VAT number for the same EU country.")
        ElseIf sale.NewCustomer <> "" Then
            Throw New InvalidDataException("A new acquirer belongs only on an indicator 6 line.")
        End If
    End Sub

    ''' <summary>
    ''' The size is checked before reading, so an oversized file is refused without loading it. The
    ''' limit is 4,194,304 bytes. A missing file throws from FileInfo.Length.
    ''' </summary>
    Friend Shared Function ReadCsv(filePath As String, quarterly As Boolean, ni As Boolean, today As Date, Optional requireEligibility As Boolean = True) As EcSalesDeclaration
        If New FileInfo(filePath).Length > 4 * 1024 * 1024 Then _
            Throw New InvalidDataException("The CSV exceeds the 4 MB file limit.")
        ' The throwing UTF-8 decoder rejects invalid byte sequences instead of replacing them. BOM
        ' detection lets a file with a byte-order mark load too.
        Using reader As New StreamReader(filePath, New UTF8Encoding(False, True), True)
            Return ReadText(reader.ReadToEnd(), quarterly, ni, today, requireEligibility)
        End Using
    End Function

    ''' <summary>
    ''' Quarterly and NorthernIreland are not stored in the CSV and must come from the caller. The
    ''' returned declaration has always passed Validate, so callers never see a half-checked object.
    ''' </summary>
    Friend Shared Function ReadText(value As String, quarterly As Boolean, ni As Boolean, today As Date, Optional requireEligibility As Boolean = True) As EcSalesDeclaration
        Dim result As New EcSalesDeclaration With {.Quarterly = quarterly, .NorthernIreland = ni}
        Using body As New StringReader(value)
            Using parser As New FileIO.TextFieldParser(body)
                parser.SetDelimiters(",")
                parser.HasFieldsEnclosedInQuotes = True
                ' Whitespace is kept so a value such as " DE" fails validation instead of being
                ' silently trimmed.
                parser.TrimWhiteSpace = False
                Try
                    Dim title = parser.ReadFields()
                    If title Is Nothing OrElse title.Length <> 1 OrElse title(0) <> CsvTitle Then _
                        Throw New InvalidDataException("The first row must contain " & CsvTitle & ".")
                    Dim header = parser.ReadFields()
                    ' Only layout and constants are checked here. Year must be four digits, and
                    ' month two digits ("07", not "7"). The VAT number, branch and contact are
                    ' left for Validate.
                    If header Is Nothing OrElse header.Length <> 7 OrElse header(4) <> "GBP" OrElse header(6) <> "0" OrElse
                       Not Matches(header(2), "[0-9]{4}") OrElse Not Matches(header(3), "[0-9]{2}") Then _
                        Throw New InvalidDataException("The VAT101 header must contain VAT number, branch, four-digit year, two-digit month, GBP, contact and 0.")
                    result.VatNumber = header(0)
                    result.Branch = header(1)
                    result.Year = Integer.Parse(header(2), CultureInfo.InvariantCulture)
                    result.Month = Integer.Parse(header(3), CultureInfo.InvariantCulture)
                    result.Contact = header(5)
                    Do While Not parser.EndOfData
                        Dim fields = parser.ReadFields()
                        ' Indicator 6 lines need exactly five fields and all others exactly four.
                        ' A fifth field on any other indicator is rejected.
                        If fields.Length < 4 OrElse fields.Length > 5 OrElse (fields.Length = 5 AndAlso fields(3) <> "6") OrElse (fields(3) = "6" AndAlso fields.Length <> 5) Then _
                            Throw New InvalidDataException("Sales line " & (result.Lines.Count + 1).ToString() & ". Enter four fields, or five for indicator 6.")
                        result.Lines.Add(New EcSalesLine With {.Country = fields(0), .Customer = fields(1), .Amount = fields(2), .Indicator = fields(3),
                                                               .NewCustomer = If(fields.Length = 5, fields(4), "")})
                        ' Reading stops at the 10,000th line instead of buffering the rest of an
                        ' oversized list.
                        If result.Lines.Count > 9999 Then _
                            Throw New InvalidDataException("The sales list exceeds 9,999 lines.")
                    Loop
                Catch ex As FileIO.MalformedLineException
                    Throw New InvalidDataException("Check the CSV quoting at file line " & ex.LineNumber.ToString(CultureInfo.InvariantCulture) & ".")
                End Try
            End Using
        End Using
        result.Validate(today, requireEligibility)
        Return result
    End Function

    ''' <summary>
    ''' A value is quoted only when it contains a comma or quote, and embedded quotes are doubled.
    ''' For example, a"b becomes "a""b". This follows the quoting that ReadText's parser expects.
    ''' </summary>
    Private Shared Function CsvField(value As String) As String
        Dim quote = """"
        If value.Contains(",") OrElse value.Contains(quote) Then Return quote & value.Replace(quote, quote & quote) & quote
        Return value
    End Function

    ''' <summary>
    ''' Builds the same layout ReadText accepts: the title row, the header with year padded to four
    ''' digits and month to two, then one row per line. Line fields are joined without CsvField.
    ''' WriteCsv's Validate call first limits them to patterns that contain no comma or quote.
    ''' </summary>
    Friend Function CsvText() As String
        Dim body As New StringBuilder()
        body.AppendLine(CsvTitle)
        body.AppendLine(String.Join(",", VatNumber, Branch, Year.ToString("0000", CultureInfo.InvariantCulture),
                                    Month.ToString("00", CultureInfo.InvariantCulture), "GBP", CsvField(Contact), "0"))
        For Each sale In Lines
            Dim fields As New List(Of String) From {sale.Country, sale.Customer, sale.Amount, sale.Indicator}
            If sale.Indicator = "6" Then fields.Add(sale.NewCustomer)
            body.AppendLine(String.Join(",", fields))
        Next
        Return body.ToString()
    End Function
    ''' <summary>
    ''' Validation runs first, so an invalid declaration throws before any file is touched.
    ''' Eligibility is not required, so a declaration without the Northern Ireland confirmation can
    ''' still be saved.
    ''' </summary>
    Friend Sub WriteCsv(filePath As String)
        Validate(Date.Today, False)
        EcSalesStore.WriteAtomic(filePath, New UTF8Encoding(False).GetBytes(CsvText()))
    End Sub
End Class
