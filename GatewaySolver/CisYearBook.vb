Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions
Public Class CisYearBook

  Public Const Company As String = "Limited company"
  Public Const Sole As String = "Sole trader"
  Public Const Partner As String = "Partner"

  ''' <summary>
  ''' Validate rejects any value other than 1.
  ''' </summary>
  Public Property FormatVersion As Integer = 1

  ''' <summary>
  ''' Save compares this with the stored record's revision and raises it by one on each successful
  ''' write; Validate rejects negatives.
  ''' </summary>
  Public Property Revision As Integer

  ''' <summary>
  ''' Must equal one of the three constants above, or ValidateScope throws.
  ''' </summary>
  Public Property Kind As String

  Public Property Utr As String

  ''' <summary>
  ''' Required and valid only when Kind is Partner; for any other kind it must be null or empty.
  ''' </summary>
  Public Property PartnershipUtr As String

  ''' <summary>
  ''' Calendar year in which the tax year begins.
  ''' </summary>
  Public Property StartYear As Integer

  Public Property Name As String

  Public Property Paye As String

  Public Property Address As String

  Public Property Telephone As String

  Public Property ReturnsCurrent As Boolean

  Public Property AccountsReady As Boolean

  Public Property PartnersAgree As Boolean

  Public Property AlsoContractor As Boolean

  Public Property CompanyException As String

  Public Property Notes As String

  Public Property Payments As New List(Of CisReceivedPayment)

  Public Property Payroll As New List(Of CisPayrollMonth)

  Public Property Evidence As New List(Of CisEvidenceItem)

  ''' <summary>
  ''' The tax year begins on 6 April, so 5 April 2024 gives 2023 and 6 April 2024 gives 2024.
  ''' </summary>
  Public Shared Function TaxYear(day As DateTime) As Integer
    Return If(day.Date >= New DateTime(day.Year, 4, 6), day.Year, day.Year - 1)
  End Function

  ''' <summary>
  ''' The month-end date for a tax month numbered from one (April = 1).
  ''' </summary>
  Public Function MonthEnd(month As Integer) As DateTime
    ' Counts months from 5 April of StartYear: month 1 gives 5 May, and month 12 gives 5 April of
    ' the following year.
    Return New DateTime(StartYear, 4, 5).AddMonths(month)
  End Function

  Public Shared Function NewBook(kind As String, utr As String, partnershipUtr As String, year As Integer) As CisYearBook
    ' Null UTRs become empty and spaces are removed, so "12345 67890" is stored as ten digits;
    ' ValidateScope then throws before any months are added.
    Dim book As New CisYearBook With {.Kind = kind, .Utr = If(utr, "").Replace(" ", ""), .PartnershipUtr = If(partnershipUtr, "").Replace(" ", ""), .StartYear = year}
    book.ValidateScope()
    ' Validate requires exactly twelve payroll months, so a new book starts with one empty month
    ' for each.
    For i = 1 To 12
      book.Payroll.Add(New CisPayrollMonth())
    Next
    Return book
  End Function

  ''' <summary>
  ''' Check the declaration scope before anything is stored or shown.
  ''' Only a partner record carries the partnership UTR besides the
  ''' applicant's own UTR.
  ''' </summary>
  Public Sub ValidateScope()
    If Kind <> Company AndAlso Kind <> Sole AndAlso Kind <> Partner Then Throw New InvalidDataException("Choose an applicant type.")
    ' The upper bound keeps MonthEnd(12), which falls in StartYear + 1, within DateTime's last
    ' year of 9999.
    If StartYear < 2007 OrElse StartYear > 9998 Then Throw New InvalidDataException("Choose a valid CIS tax year.")
    If Not ValidUtr(Utr) Then Throw New InvalidDataException("Enter the applicant's valid ten-digit UTR.")
    If Kind = Partner Then
      If Not ValidUtr(PartnershipUtr) Then
        Throw New InvalidDataException("Enter the partnership's valid ten-digit UTR.")
      End If
    ElseIf Not String.IsNullOrEmpty(PartnershipUtr) Then
      Throw New InvalidDataException("The partnership UTR applies to a partner's record.")
    End If
  End Sub

  Private Shared Function ValidUtr(value As String) As Boolean
    ' \A and \z anchor the whole string, so a trailing newline or an eleventh digit fails;
    ' CISQSValidate's result must then be exactly the string "True".
    Return Regex.IsMatch(If(value, ""), "\A[0-9]{10}\z") AndAlso CISQSValidate.ValidateCIS300_UTR(value) = "True"
  End Function
  ''' <summary>
  ''' An amount exactly as typed: pounds and pence, invariant decimal point.
  ''' A leading sign is accepted.
  ''' </summary>
  Public Shared Function Money(value As String, caption As String) As Decimal
    Dim amount As Decimal
    ' Only a leading sign and a decimal point are allowed, so "1,000" and "1e3" fail to parse; the
    ' rounding test rejects "12.345" but accepts "12.30". Null input becomes empty and also
    ' throws.
    If Not Decimal.TryParse((If(value, "")).Trim(), NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint,
                CultureInfo.InvariantCulture, amount) OrElse Decimal.Round(amount, 2) <> amount Then
      Throw New InvalidDataException("Enter pounds and pence for " & caption & " using a decimal point.")
    End If
    Return amount
  End Function

  ''' <summary>
  ''' A stored or typed amount: whole pence only. Negative values are
  ''' allowed exactly where the schedule admits a negative figure.
  ''' </summary>
  Private Shared Sub Pounds(value As Decimal, caption As String, Optional signed As Boolean = False)
    ' Rounding to two places changes any value with a fraction of a penny, which is then rejected;
    ' negatives pass only when signed is True.
    If Decimal.Round(value, 2) <> value OrElse (Not signed AndAlso value < 0D) Then
      Throw New InvalidDataException("Check the amount for " & caption & ".")
    End If
  End Sub

  ''' <summary>
  ''' Check that the record is an orderly twelve-month schedule with no
  ''' contradictions.
  ''' </summary>
  Public Sub Validate()
    ValidateScope()
    If FormatVersion <> 1 OrElse Revision < 0 Then Throw New InvalidDataException("Unsupported local CIS record version.")
    If String.IsNullOrWhiteSpace(Name) Then Throw New InvalidDataException("Enter the company or claimant name.")
    If Payroll Is Nothing OrElse Payroll.Count <> 12 Then Throw New InvalidDataException("A CIS year record must contain twelve payroll months.")
    ' Keys ignore case and are trimmed below, so "ABC Ltd" and "abc ltd " count as the same
    ' contractor.
    Dim seen As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    For Each item In Payments
      If item.Month < 1 OrElse item.Month > 12 OrElse String.IsNullOrWhiteSpace(item.Contractor) OrElse String.IsNullOrWhiteSpace(item.Reference) Then Throw New InvalidDataException("Each incoming payment needs a tax month, paying contractor and statement or payment reference.")
      ' A paying contractor issues one gross payment per month on a
      ' particular statement. The same contractor and reference twice in
      ' one month is a duplicate the grouping would silently merge away.
      Dim occurrence As String = item.Month & Chr(0) & item.Contractor.Trim() & Chr(0) & item.Reference.Trim()
      If Not seen.Add(occurrence) Then Throw New InvalidDataException("A paying contractor and reference occur twice in the same month. Check for a duplicate.")
      Pounds(item.Gross, "incoming gross payment")
      Pounds(item.Deducted, "incoming CIS deduction")
      Pounds(item.Share, "agreed partner share")
      ' With gross 1000 and a deduction of 200, a share of 250 fails; a share other than zero is
      ' accepted only on a partner's record.
      If item.Deducted > item.Gross OrElse item.Share > item.Deducted OrElse (Kind <> Partner AndAlso item.Share <> 0D) Then Throw New InvalidDataException("Check the received gross payment, deduction and any partner share.")
    Next
    For Each item In Payroll
      ' Net tax and NIC may be negative, because the schedule admits a negative net figure.
      Pounds(item.NetTax, "net income tax", True)
      Pounds(item.NetNI, "net National Insurance", True)
      ' EPS and paid amounts are kept as text, where blank means not entered; a parse failure
      ' throws from Money, and Pounds then rejects negatives.
      If Not String.IsNullOrWhiteSpace(item.EpsYtd) Then Pounds(Money(item.EpsYtd, "EPS year-to-date amount"), "EPS year-to-date amount")
      If Not String.IsNullOrWhiteSpace(item.Paid) Then Pounds(Money(item.Paid, "amount actually paid"), "amount actually paid")
      Dim paidDate As Date
      ' The date paid is only format-checked here; Calculate does not read it.
      If Not String.IsNullOrWhiteSpace(item.PaidDate) AndAlso
         Not Date.TryParseExact(item.PaidDate, "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, paidDate) Then
        Throw New InvalidDataException("Enter the date paid as YYYY-MM-DD.")
      End If
    Next
    For Each item In Evidence
      If String.IsNullOrWhiteSpace(item.Kind) OrElse String.IsNullOrWhiteSpace(item.Reference) Then Throw New InvalidDataException("Enter a document type and a reference for each evidence item.")
    Next
  End Sub

  ''' <summary>
  ''' The ledger: one row for each tax month. C sums the month's net tax
  ''' and NIC, E takes the deductions from payments received in the month,
  ''' and F adds the balance carried forward in D. G is the part of F set
  ''' against C, with the excess carried forward in H. I is the tax after
  ''' that set-off, J shows the NIC and K the amount due.
  ''' </summary>
  Public Function Calculate() As List(Of CisLedgerMonth)
    ' Validate has already confirmed that every payment month lies between 1 and 12, so the month
    ' - 1 index below stays within the array.
    Validate()
    Dim result As New List(Of CisLedgerMonth)
    ' carried passes H from one month into the next month's D; cumulative is the running total of
    ' E.
    Dim carried As Decimal = 0D, cumulative As Decimal = 0D
    Dim netPayTax As Decimal() = New Decimal(11) {}
    For Each item In Payments
      ' Every payment's deduction is added to its tax month; Share does not enter the ledger.
      netPayTax(item.Month - 1) += item.Deducted
    Next
    For i = 0 To 11
      Dim month = Me.Payroll(i)
      Dim row As New CisLedgerMonth With {.Ending = MonthEnd(i + 1), .A = month.NetTax, .B = month.NetNI, .D = carried, .E = netPayTax(i)}
      row.C = row.A + row.B
      row.F = row.D + row.E
      row.G = Math.Min(Math.Max(0D, row.C), row.F)
      row.H = row.F - row.G
      row.I = row.A - row.G
      row.J = row.B
      row.K = row.I + row.J
      cumulative += row.E
      row.Ytd = cumulative
      ' With a filed EPS figure of 600 against a cumulative 650, the variance is -50.
      If Not String.IsNullOrWhiteSpace(month.EpsYtd) Then row.Variance = Money(month.EpsYtd, "filed EPS") - cumulative
      If Not String.IsNullOrWhiteSpace(month.Paid) Then row.PaidVariance = Money(month.Paid, "actual payment") - row.K
      carried = row.H
      result.Add(row)
    Next
    Return result
  End Function

End Class
