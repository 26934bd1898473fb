Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>
''' Holds the checks for the employment intermediaries CSV, with Check as the entry point and the
''' private helpers recording problems on the ReportFile it returns.
''' </summary>
Module IntermediariesReport

    Friend Function Check(source() As Byte, quarter As Date, upload As Date) As ReportFile

        Dim file As New ReportFile(source, $"Intermediaries-{quarter.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)}.csv")
        ' The quarter must start on the 6th of January, April, July or October. For 6 July, (7 -
        ' 1) Mod 3 = 0 passes, while 6 August gives 7 Mod 3 = 1 and fails. A bad quarter or an
        ' oversized file returns before any row is read.
        If quarter.Day <> 6 OrElse (quarter.Month - 1) Mod 3 <> 0 Then
            file.Errors.Add("Choose a reporting quarter beginning on 6 April, July, October or January.")
            Return file
        ElseIf source.Length >= 20000000 Then
            file.Errors.Add("The CSV must be smaller than 20 MB. Split larger reports using fresh HMRC templates.")
            Return file
        End If

        ' labels supplies the column A text for rows 1 to 6 and heading the 25 row-8 headings, so
        ' the layout needs at least six labels and 25 fields or the indexing below fails.
        Dim layout = ReportFile.Layouts.Element("intermediaries")
        Dim labels = layout.Elements("label").Select(Function(e) e.Value).ToArray
        Dim heading = layout.Elements("field").Select(Function(e) e.Value).ToArray
        ' row is the 1-based physical line number. It advances before any check, so skipped or
        ' malformed lines still keep later row numbers aligned with the spreadsheet.
        Dim row As Integer

        Using reader As New StringReader(ReportFile.CsvText(source))
            While reader.Peek <> -1
                row += 1
                Dim line = reader.ReadLine
                Dim v() As String
                Try
                    v = ReportFile.ReadCsvLine(line)
                Catch ex As FileIO.MalformedLineException
                    ' A line that cannot be split is reported once and not checked further, but it
                    ' still uses up its row number.
                    file.Problem(row, "CSV", "Check the quotation marks and field separators.")
                    Continue While
                End Try
                ' Fully empty lines are ignored only from row 9, so a blank template row such as
                ' row 7 still reaches its own check.
                If row >= 9 AndAlso v.All(Function(value) value = "") Then Continue While
                If v.Length > 25 Then
                    file.Problem(row, "CSV", "Keep the data within columns A to Y.")
                    Continue While
                ElseIf v.Length < 25 Then
                    Dim count = v.Length
                    Array.Resize(v, 25)
                    For field = count To 24
                        v(field) = ""
                    Next
                End If

                Select Case row
                    Case 1 To 6
                        If v(0) <> labels(row - 1) Then file.Problem(row, "A", "Restore the label from the HMRC template.")
                        ' Intermediary rows carry a single value in column B, and anything in C to
                        ' Y is reported as one problem.
                        If v.Skip(2).Any(Function(value) value <> "") Then file.Problem(row, "C–Y", "Put the intermediary details in column B.")
                        If row = 6 Then
                            Postcode(file, row, "B", v(1), True)
                        Else
                            ' Row 1 allows 120 characters and rows 2 to 5 allow 35. Rows 1 to 3
                            ' are required and rows 4 and 5 are optional.
                            TextField(file, row, "B", v(1), If(row = 1, 120, 35), row <= 3)
                        End If
                        ' Identity is taken from row 1 even when that value has just failed
                        ' validation.
                        If row = 1 Then file.Identity = v(1)
                    Case 7
                        If v.Any(Function(value) value <> "") Then file.Problem(7, "A–Y", "Leave the template's separator row empty.")
                    Case 8
                        For field = 0 To 24
                            If v(field) <> heading(field) Then file.Problem(8, Letter(field), "Restore the original HMRC heading or download a fresh template.")
                        Next
                    Case Else
                        ' Every non-empty row from 9 on counts as a record, whether or not it has
                        ' errors.
                        file.RecordCount += 1
                        CheckWorker(file, row, v, quarter, upload)
                End Select
            End While
        End Using

        ' Fewer than eight lines means the template rows are missing. An empty file reports this
        ' and the missing-record error together.
        If row < 8 Then file.Errors.Add("Use the HMRC employment intermediaries CSV with its eight template rows.")
        If file.RecordCount = 0 Then file.Errors.Add("Include at least one worker record, beginning in row 9.")
        Return file

    End Function

    Private Sub CheckWorker(report As ReportFile, row As Integer, v() As String, quarter As Date, upload As Date)
        Dim lower As Date
        For field = 0 To 2
            ' Columns A and C are always checked, while B is checked only when filled. The name
            ' pattern accepts ASCII letters only.
            If v(field) <> "" OrElse field <> 1 Then
                If Not Regex.IsMatch(v(field), "\A[A-Za-z '\-]{1,35}\z") Then
                    report.Problem(row, Letter(field), "Enter a worker name of up to 35 letters, spaces, apostrophes or hyphens.")
                End If
            End If
        Next

        ' Filling F, the National Insurance number, makes D and E optional. When F is empty, date
        ' of birth and sex are required. The pattern needs upper-case letters, and the TN prefix
        ' is refused.
        Dim namedIndividual = v(5) <> ""
        If namedIndividual Then
            If Not Regex.IsMatch(v(5), "\A[A-Z]{2}[0-9]{6}[A-D ]?\z") OrElse v(5).StartsWith("TN", StringComparison.OrdinalIgnoreCase) Then
                report.Problem(row, "F", "Enter a permanent National Insurance number in the published format.")
            End If
        End If

        If Not namedIndividual OrElse v(3) <> "" Then
            ' A date of birth must not be after the upload date and must not be more than 130
            ' years before it.
            If Not UKDate(v(3), lower) OrElse lower > upload OrElse lower < upload.AddYears(-130) Then
                report.Problem(row, "D", "Enter a date of birth in dd/mm/yyyy within the last 130 years.")
            End If
        End If
        If Not namedIndividual OrElse v(4) <> "" Then
            If v(4) <> "M" AndAlso v(4) <> "F" Then report.Problem(row, "E", "Use the template's M or F code.")
        End If

        ' G to J are address lines of up to 35 characters, and only G and H are required.
        For field = 6 To 9
            TextField(report, row, Letter(field), v(field), 35, field <= 7)
        Next

        If v(10) = "" Then
            report.Warnings.Add($"Row {row}, K — check that the worker's overseas address has no postal code.")
        Else
            Postcode(report, row, "K", v(10), True)
        End If

        Dim reason = v(11)
        ' The reason must be exactly one upper-case letter from A to F, and it decides which later
        ' columns are required.
        If Not Regex.IsMatch(reason, "\A[A-F]\z") Then report.Problem(row, "L", "Choose reason A, B, C, D, E or F.")

        If {"A", "B", "C"}.Contains(reason) OrElse v(12) <> "" Then
            If Not Regex.IsMatch(v(12), "\A[0-9]{10}\z") Then report.Problem(row, "M", "Enter the worker's ten-digit UTR.")
        End If

        Dim start As Date, ending As Date
        ' A failed parse leaves start at Date.MinValue, so the end-date test against start below
        ' cannot add a second error for it.
        If Not UKDate(v(13), start) OrElse start > upload Then report.Problem(row, "N", "Enter a start date in dd/mm/yyyy on or before the upload date.")
        ' An end date is optional. When given, it must fall in the half-open range from quarter to
        ' quarter plus three months. For a quarter starting 6 April it must be before 6 July, and
        ' it must also be no earlier than the start date and no later than upload.
        If v(14) <> "" AndAlso (Not UKDate(v(14), ending) OrElse ending < start OrElse ending < quarter OrElse ending >= quarter.AddMonths(3) OrElse ending > upload) Then
            report.Problem(row, "O", "Enter an end date within this quarter, on or after the start date and on or before upload.")
        End If

        ' Reasons A to E make P, Q and R required. Under reason F they are checked only when
        ' filled. "1200.5" passes, while "1,200" and "-5" fail.
        Dim payments = {"A", "B", "C", "D", "E"}.Contains(reason)
        If payments OrElse v(15) <> "" Then
            If Not Regex.IsMatch(v(15), "\A[0-9]+(?:\.[0-9]{1,2})?\z") Then report.Problem(row, "P", "Enter a non-negative payment with up to two decimal places and no thousands separator.")
        End If
        If payments OrElse v(16) <> "" Then
            If v(16) <> "GBP" AndAlso v(16) <> "EUR" Then report.Problem(row, "Q", "Use GBP or EUR.")
        End If
        If payments OrElse v(17) <> "" Then
            If v(17) <> "Y" AndAlso v(17) <> "N" Then report.Problem(row, "R", "Use Y or N for VAT.")
        End If
        For field = 18 To 22
            ' S allows 120 characters and T to W allow 35. S to U are required only when payments
            ' apply.
            TextField(report, row, Letter(field), v(field), If(field = 18, 120, 35), payments AndAlso field <= 20)
        Next
        Postcode(report, row, "X", v(23), False)
        ' A company number is required for reason D and otherwise checked only when present.
        If reason = "D" OrElse v(24) <> "" Then
            If Not Regex.IsMatch(v(24), "\A(?:[A-Za-z]{2}[0-9]{6}|[0-9]{6,8})\z") Then report.Problem(row, "Y", "Enter the Companies House number as two letters and six digits, or six to eight digits.")
        End If
    End Sub

    ''' <summary>
    ''' The format demands two-digit days and months, so "1/2/2024" fails. On failure TryParseExact
    ''' sets dateValue to Date.MinValue.
    ''' </summary>
    Private Function UKDate(value As String, ByRef dateValue As Date) As Boolean
        Return Date.TryParseExact(value, "dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dateValue)
    End Function

    ''' <summary>
    ''' Maps a zero-based index to a letter, 0 to A and 24 to Y. It is only meaningful for
    ''' single-letter columns.
    ''' </summary>
    Private Function Letter(column As Integer) As String
        Return ChrW(AscW("A"c) + column).ToString
    End Function

    Private Sub Postcode(report As ReportFile, row As Integer, column As String, value As String, required As Boolean)
        If required OrElse value <> "" Then
            ' Only the character set and length are checked, not the postcode's layout. A value of
            ' spaces only fails even though it matches the pattern.
            If String.IsNullOrWhiteSpace(value) OrElse Not Regex.IsMatch(value, "\A[A-Za-z0-9 ]{1,10}\z") Then
                report.Problem(row, column, "Enter a postcode of up to ten letters, numbers and spaces.")
            End If
        End If
    End Sub

    Private Sub TextField(report As ReportFile, row As Integer, column As String, value As String, maximum As Integer, required As Boolean)
        ' Because this is an If/ElseIf, a blank required value gets just one message. A blank
        ' optional value passes, since an empty string has no length or character fault.
        If required AndAlso String.IsNullOrWhiteSpace(value) Then
            report.Problem(row, column, "This name or address is required.")
        ElseIf value.Length > maximum OrElse value.Any(Function(ch) Char.IsControl(ch) OrElse ch = "`"c OrElse "¬¦|".IndexOf(ch) >= 0) Then
            report.Problem(row, column, $"Use up to {maximum} characters permitted in the HMRC template.")
        End If
    End Sub

End Module
