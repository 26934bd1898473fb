Imports System.IO
Imports System.IO.Compression
Imports System.Text

Public Class CisClaimPack
    Public Const Cis132Url As String = "https://www.gov.uk/government/publications/construction-industry-scheme-record-of-amounts-set-off-cis132"
    Public Const CompanyUrl As String = "https://www.gov.uk/guidance/claim-a-refund-of-construction-industry-scheme-deductions-if-youre-a-limited-company"
    Public Const SoleUrl As String = "https://www.gov.uk/government/publications/construction-industry-scheme-individuals-repayment-claim-cis40"
    Public Const PartnerUrl As String = "https://www.gov.uk/government/publications/construction-industry-scheme-partners-repayment-claim-cis41"
    Public Const SaUrl As String = "https://www.gov.uk/what-you-must-do-as-a-cis-subcontractor/pay-tax-and-claim-back-deductions"
    ''' <summary>
    ''' Used for every user-facing date and currency in the review, so amounts print with a pound
    ''' sign and UK grouping (1234.5 becomes £1,234.50) whatever the machine's culture is; the CSV
    ''' files use the invariant culture instead.
    ''' </summary>
    Private Shared ReadOnly Uk As Globalization.CultureInfo = Globalization.CultureInfo.GetCultureInfo("en-GB")

    ''' <summary>
    ''' Builds the plain-text review that Export places in the pack. Validate and the two date
    ''' checks run before any text is produced, so a book that fails them yields an exception, never
    ''' a partial review. Limited companies take the payroll-ledger branch; every other Kind falls
    ''' into the sole trader or partner branch.
    ''' </summary>
    Public Shared Function Review(book As CisYearBook, asOf As Date) As String
        book.Validate()
        ' currentYear is the starting year of the tax year containing asOf; later comparisons
        ' decide whether the book's year is current, past, or more than six years old.
        Dim currentYear = CisYearBook.TaxYear(asOf)
        If book.StartYear > currentYear Then Throw New InvalidDataException("Choose a tax year that has started.")
        Dim text As New StringBuilder()
        text.AppendLine("CIS repayment working papers")
        ' Prints as, for example, "6 April 2024", because the day has no leading zero and the
        ' month name is spelled out.
        text.AppendLine("Reviewed on " & asOf.ToString("d MMMM yyyy", Uk))
        text.AppendLine(book.Kind & "   " & book.Name)
        text.AppendLine("Tax year   6 April " & book.StartYear & " to 5 April " & (book.StartYear + 1))
        text.AppendLine("Applicant UTR   " & book.Utr)
        If book.Kind = "Partner" Then text.AppendLine("Partnership UTR   " & book.PartnershipUtr)
        If Not String.IsNullOrWhiteSpace(book.Paye) Then text.AppendLine("Employer PAYE reference   " & book.Paye)
        If Not String.IsNullOrWhiteSpace(book.Address) Then text.AppendLine("Address   " & book.Address)
        If Not String.IsNullOrWhiteSpace(book.Telephone) Then text.AppendLine("Telephone   " & book.Telephone)
        text.AppendLine()
        Dim gross As Decimal
        Dim deducted As Decimal
        Dim share As Decimal
        Dim waiting As Integer
        ' Totals run over all recorded incoming payments. Share is summed for every Kind, but it
        ' is printed only for partners.
        For Each item As CisReceivedPayment In book.Payments
            ' Payment months are passed to MonthEnd as stored, while the payroll loop below passes
            ' a zero-based index plus one. The test date is the day after one month before the
            ' month end. For a month ending 5 May, that is 6 April, so a deduction is rejected
            ' only when asOf falls before that day.
            Dim monthEnded = book.MonthEnd(item.Month).AddMonths(-1)
            If monthEnded.AddDays(1) > asOf.Date Then Throw New InvalidDataException("A recorded deduction belongs to a future tax month. Check the date before preparing the pack.")
            gross += item.Gross
            deducted += item.Deducted
            share += item.Share
            ' Counts entries whose contractor statement is not yet marked received. Any such entry
            ' later marks company figures as provisional.
            If Not item.Received Then waiting += 1
        Next
        text.AppendLine("Gross incoming payments   " & gross.ToString("C2", Uk))
        text.AppendLine("CIS deductions from incoming payments   " & deducted.ToString("C2", Uk))
        text.AppendLine("References awaiting a contractor statement   " & waiting)
        If book.Kind = "Limited company" Then
            ' Calculate returns one ledger row per payroll month, indexed from zero in step with
            ' book.Payroll.
            Dim ledger = book.Calculate()
            Dim setOff As Decimal
            Dim varianceMonths As Integer
            Dim reviewedMonths As Integer
            Dim dueMonths As Integer
            Dim missingActuals As Integer
            For month As Integer = 0 To ledger.Count - 1
                ' G is the amount set off in each month. Its sum is compared with total deductions
                ' on the unrelieved-balance line.
                setOff += ledger(month).G
                ' A month counts as a variance only when a filed EPS figure produced a non-zero
                ' difference. A row without a Variance value is not counted.
                If ledger(month).Variance.HasValue AndAlso ledger(month).Variance.Value <> 0D Then varianceMonths += 1
                Dim monthEnded = book.MonthEnd(month + 1).AddMonths(-1)
                ' Months whose start has passed are due. Only due months count toward the reviewed
                ' tally and the missing-EPS check.
                If monthEnded.AddDays(1) <= asOf.Date Then
                    dueMonths += 1
                    If book.Payroll(month).Reviewed Then reviewedMonths += 1
                    ' A month with CIS suffered (E) but no filed year-to-date EPS figure is
                    ' counted as missing its actuals.
                    If ledger(month).E > 0D AndAlso String.IsNullOrWhiteSpace(book.Payroll(month).EpsYtd) Then missingActuals += 1
                ElseIf ledger(month).A <> 0D OrElse ledger(month).B <> 0D OrElse Not String.IsNullOrWhiteSpace(book.Payroll(month).EpsYtd) OrElse Not String.IsNullOrWhiteSpace(book.Payroll(month).Paid) Then
                    Throw New InvalidDataException("Payroll figures belong to a future tax month. Check them before preparing the pack.")
                End If
            Next
            text.AppendLine("CIS set off against entered payroll liabilities   " & setOff.ToString("C2", Uk))
            ' Gross deductions minus everything set off so far. For example, £5,000 deducted and
            ' £3,200 set off leaves £1,800 unrelieved. The result can be negative if set-offs
            ' exceed deductions.
            text.AppendLine("Unrelieved balance from entered figures   " & (deducted - setOff).ToString("C2", Uk))
            text.AppendLine("Payroll months reviewed   " & reviewedMonths & " of " & dueMonths & ". Filed EPS variances   " & varianceMonths & ".")
            text.AppendLine("Missing filed EPS figures   " & missingActuals & " month(s) with incoming deductions.")
            ' Any incomplete review, missing statement, EPS variance or missing EPS figure adds
            ' this single warning line. The figures are still printed above it.
            If reviewedMonths < dueMonths OrElse waiting > 0 OrElse varianceMonths > 0 OrElse missingActuals > 0 Then text.AppendLine("Provisional figures. Reconcile incomplete payroll months, missing statements and EPS differences before making a claim.")
            text.AppendLine()
            ' A current-year company claim is only described as in-year when one of the two
            ' recorded exception reasons matches exactly. Otherwise the advice is to wait for the
            ' year end.
            If book.StartYear = currentYear AndAlso book.CompanyException <> "Stopped trading" AndAlso book.CompanyException <> "Deductions taken after gross status" Then
                text.AppendLine("Wait until the tax year ends. Carry unused deductions forward within this tax year and report cumulative deductions on the EPS.")
            ElseIf book.StartYear = currentYear Then
                text.AppendLine("In-year limited company claim. Recorded reason: " & book.CompanyException & ".")
                text.AppendLine("Include copies of all payment and deduction statements and bank statements received for the tax year.")
                ' Evidence counts as linked only when an item of the exact Kind has a non-blank
                ' Path. Items recorded by reference alone do not count.
                text.AppendLine("Bank statement evidence linked   " & YesNo(book.Evidence.Exists(Function(e) e.Kind = "Bank statement" AndAlso Not String.IsNullOrWhiteSpace(e.Path))))
                text.AppendLine("Payment statement evidence linked   " & YesNo(book.Evidence.Exists(Function(e) e.Kind = "Received payment statement" AndAlso Not String.IsNullOrWhiteSpace(e.Path))))
            Else
                text.AppendLine("End-of-year limited company claim. Review the excess after the final FPS and EPS and any amount already repaid or reallocated.")
            End If
            text.AppendLine("Review all due FPS, EPS and Company Tax returns" & If(book.AlsoContractor, ", plus monthly CIS contractor returns.", "."))
            text.AppendLine("Returns up to date confirmed   " & YesNo(book.ReturnsCurrent))
            If String.IsNullOrWhiteSpace(book.Paye) OrElse String.IsNullOrWhiteSpace(book.Address) OrElse String.IsNullOrWhiteSpace(book.Telephone) Then text.AppendLine("Complete the company PAYE reference, address and telephone number before claiming.")
            text.AppendLine("HMRC checks the claim and any outstanding tax. Supply payment details directly through the official claim route. An agent or nominee receiving payment needs the appropriate signed authority.")
            ' Years more than six before the current tax year get the postal-only wording. A gap
            ' of exactly six still gets the online-or-postal line.
            If currentYear - book.StartYear > 6 Then
                text.AppendLine("For this older year use the postal claim route.")
            Else
                text.AppendLine("Use HMRC's online or postal limited-company route if eligible.")
            End If
            text.AppendLine(CompanyUrl)
            text.AppendLine(Cis132Url)
        Else
            ' Only partners see their share line. A sole trader's share total is computed but
            ' never printed.
            If book.Kind = "Partner" Then text.AppendLine("Claimant's recorded share of partnership CIS deductions   " & share.ToString("C2", Uk))
            text.AppendLine()
            ' A past year routes to Self Assessment. The current year routes to CIS41 for partners
            ' and CIS40 for everyone else, because a future year was already rejected above.
            If book.StartYear < currentYear Then
                text.AppendLine("Self Assessment tax return. Use the return for the year concerned, recording gross income and the relevant CIS deductions.")
                text.AppendLine(SaUrl)
            Else
                Dim form = If(book.Kind = "Partner", "CIS41", "CIS40")
                text.AppendLine(form & " is the current-year route for an eligible " & If(book.Kind = "Partner", "partner.", "sole trader."))
                text.AppendLine("Confirm the accounting period determining this year's profit has ended, profits are known and tax affairs are up to date. If trade ceased, use final accounts.")
                text.AppendLine("Accounts complete and profit known   " & YesNo(book.AccountsReady) & ". Tax affairs up to date   " & YesNo(book.ReturnsCurrent) & ".")
                If book.Kind = "Partner" Then text.AppendLine("Written agreement to the partner's share   " & YesNo(book.PartnersAgree) & ". Have the partnership and partner tax references ready.")
                text.AppendLine("Use the official form for a claim. Have the claimant's National Insurance number, accounts, other income, tax liabilities and repayment details ready.")
                text.AppendLine(If(book.Kind = "Partner", PartnerUrl, SoleUrl))
            End If
            text.AppendLine("The deductions are tax credits. The repayment depends on the claimant's full tax position.")
        End If
        text.AppendLine()
        text.AppendLine("Evidence inventory   " & book.Evidence.Count & " item(s)")
        For Each evidence In book.Evidence
            ' Only the file name of a linked path is shown, so the review never lists the folder
            ' structure of the local machine.
            text.AppendLine(evidence.Kind & "   " & evidence.Reference & If(String.IsNullOrWhiteSpace(evidence.Path), "   (reference only)", "   (linked file: " & IO.Path.GetFileName(evidence.Path) & ")"))
        Next
        If Not String.IsNullOrWhiteSpace(book.Notes) Then
            text.AppendLine()
            text.AppendLine("Review notes")
            text.AppendLine(book.Notes)
        End If
        Return text.ToString()
    End Function

    Private Shared Function YesNo(value As Boolean) As String
        Return If(value, "Yes", "No")
    End Function

    ''' <summary>
    ''' Review runs first and can throw, so validation errors surface before WriteAtomic is called.
    ''' The pack holds the review, the received-deductions CSV, a cis132 ledger CSV for companies
    ''' only, the evidence index, and, when includeEvidence is set, copies of the linked files.
    ''' </summary>
    Public Shared Sub Export(book As CisYearBook, asOf As Date, destination As String, includeEvidence As Boolean)
        Dim reviewText = Review(book, asOf)
        CisYearStore.WriteAtomic(destination, Sub(stream)
                                                  ' leaveOpen is True, so disposing the archive writes
                                                  ' the zip directory but leaves closing the stream to
                                                  ' WriteAtomic.
                                                  Using archive As New ZipArchive(stream, ZipArchiveMode.Create, True)
                                                      WriteText(archive, "claim-review.txt", reviewText)
                                                      Dim payments As New StringBuilder()
                                                      payments.AppendLine("Tax month ending,Paying contractor,Statement or payment reference,Gross income,CIS deduction,Partner share,Statement received")
                                                      For Each item In book.Payments
                                                          ' The share column is filled only for partners. For
                                                          ' other kinds Nothing is passed, which CsvLine
                                                          ' writes as an empty quoted field.
                                                          CsvLine(payments, book.MonthEnd(item.Month), item.Contractor, item.Reference, item.Gross, item.Deducted, If(book.Kind = "Partner", CObj(item.Share), Nothing), YesNo(item.Received))
                                                      Next
                                                      WriteText(archive, "received-deductions.csv", payments.ToString())
                                                      If book.Kind = "Limited company" Then WriteText(archive, "cis132.csv", LedgerCsv(book))
                                                      Dim index As New StringBuilder()
                                                      index.AppendLine("Document type,Reference,File in pack")
                                                      ' The loop runs by position so each copied file gets
                                                      ' a three-digit prefix from its place in the list.
                                                      ' The third item becomes "evidence/003-name.pdf", so
                                                      ' two linked files with the same name do not
                                                      ' collide.
                                                      For sourceIndex = 0 To book.Evidence.Count - 1
                                                          Dim evidence = book.Evidence(sourceIndex)
                                                          Dim packagePath = ""
                                                          ' Items without a path, or all items when
                                                          ' includeEvidence is False, keep an empty
                                                          ' packagePath. They still get an index row, with a
                                                          ' blank file column.
                                                          If includeEvidence AndAlso Not String.IsNullOrWhiteSpace(evidence.Path) Then
                                                              Dim source = IO.Path.GetFullPath(evidence.Path)
                                                              ' Both sides are full paths compared without case.
                                                              ' Reading the destination as evidence while the pack
                                                              ' is being written to it is refused.
                                                              If String.Equals(source, IO.Path.GetFullPath(destination), StringComparison.OrdinalIgnoreCase) Then Throw New InvalidDataException("Choose a different destination from a linked evidence file.")
                                                              packagePath = "evidence/" & (sourceIndex + 1).ToString("000", Globalization.CultureInfo.InvariantCulture) & "-" & IO.Path.GetFileName(source)
                                                              ' FileShare.Read lets other readers keep the
                                                              ' evidence file open during the copy but blocks
                                                              ' writers.
                                                              Using input As New IO.FileStream(source, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
                                                                  Using entryStream = archive.CreateEntry(packagePath).Open()
                                                                      input.CopyTo(entryStream)
                                                                  End Using
                                                              End Using
                                                          End If
                                                          CsvLine(index, evidence.Kind, evidence.Reference, packagePath)
                                                      Next
                                                      WriteText(archive, "evidence-index.csv", index.ToString())
                                                  End Using
                                              End Sub)
    End Sub

    ''' <summary>
    ''' Produces one row per ledger month, pairing each ledger row with the payroll entry at the
    ''' same index. The company, UTR and tax-year end, taken from MonthEnd(12), repeat on every row.
    ''' Export also calls this for company packs.
    ''' </summary>
    Public Shared Function LedgerCsv(book As CisYearBook) As String
        Dim text As New StringBuilder()
        text.AppendLine("Company,Company UTR,Tax year ending,Tax month ending,A net tax including outgoing CIS,B net NI,C liability,D brought forward,E CIS suffered,F available,G set off,H unused balance,I tax on payslip,J NI on payslip,K payslip total,EPS expected YTD,EPS filed YTD,EPS filed less expected,Actual paid,Paid less payslip,Date paid,Payroll reviewed")
        Dim ledger = book.Calculate()
        For monthIndex = 0 To ledger.Count - 1
            Dim month = ledger(monthIndex)
            Dim payroll = book.Payroll(monthIndex)
            ' Variance and PaidVariance may be empty. A Nullable Decimal with no value boxes to
            ' Nothing and becomes an empty field, while one with a value boxes to Decimal and is
            ' formatted to two places.
            CsvLine(text, book.Name, book.Utr, book.MonthEnd(12), month.Ending, month.A, month.B, month.C, month.D, month.E, month.F, month.G, month.H, month.I, month.J, month.K, month.Ytd, payroll.EpsYtd, month.Variance, payroll.Paid, month.PaidVariance, payroll.PaidDate, YesNo(payroll.Reviewed))
        Next
        Return text.ToString()
    End Function

    ''' <summary>
    ''' Every field is quoted, whatever its type. Decimals always get two places with a dot, such as
    ''' -12.5 becoming -12.50, and dates become yyyy-MM-dd.
    ''' </summary>
    Private Shared Sub CsvLine(target As StringBuilder, ParamArray values() As Object)
        Dim fields As New List(Of String)
        For Each raw In values
            Dim value = ""
            If TypeOf raw Is Decimal Then
                value = CType(raw, Decimal).ToString("0.00", Globalization.CultureInfo.InvariantCulture)
            ElseIf TypeOf raw Is Date Then
                value = CType(raw, Date).ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
            ElseIf raw IsNot Nothing Then
                value = raw.ToString()
                ' Text whose first non-blank character is =, +, - or @ gets a leading apostrophe,
                ' so the string "-5" is written as '-5. Decimal and Date values are handled
                ' earlier and never get this prefix.
                If value.TrimStart().Length > 0 AndAlso "=+-@".Contains(value.TrimStart().Substring(0, 1)) Then value = "'" & value
            End If
            ' Embedded quotes are doubled, so He said "hi" becomes "He said ""hi""".
            fields.Add("""" & value.Replace("""", """""") & """")
        Next
        target.AppendLine(String.Join(",", fields))
    End Sub

    ''' <summary>
    ''' The encoding is UTF-8 without a byte-order mark. Disposing the writer closes the entry
    ''' stream, which a zip archive in Create mode needs before it can open the next entry.
    ''' </summary>
    Private Shared Sub WriteText(archive As ZipArchive, name As String, value As String)
        Using writer As New StreamWriter(archive.CreateEntry(name).Open(), New UTF8Encoding(False))
            writer.Write(value)
        End Using
    End Sub
End Class

''' <summary>
''' Differs from RepaymentPackForm only in passing False to the CisRecordEditor constructor.
''' </summary>
Public Class ReconciliationForm
    Inherits CisRecordEditor

    Public Sub New()
        MyBase.New(False)
    End Sub
End Class

''' <summary>
''' Passes True to the CisRecordEditor constructor where ReconciliationForm passes False; it adds
''' nothing else.
''' </summary>
Public Class RepaymentPackForm
    Inherits CisRecordEditor

    Public Sub New()
        MyBase.New(True)
    End Sub
End Class
