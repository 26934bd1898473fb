Option Strict On

Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

''' <summary>
''' Holds one subcontractor payment as read from a source, before checking and grouping by Create;
''' amounts stay zero when their source text is blank, and the Needs flags record which of those
''' blanks must still be confirmed.
''' </summary>
Friend Class CisStatementPayment
    Public Property Name As String
    Public Property Utr As String
    Public Property Treatment As String
    Public Property Verification As String
    Public Property Gross As Decimal
    Public Property Materials As Decimal
    Public Property Deduction As Decimal
    ''' <summary>
    ''' Display label built from the trading name, or the personal name when there is none, with the
    ''' works reference appended after " · " when present.
    ''' </summary>
    Public Property SourceName As String
    Public Property NeedsMaterials As Boolean
    Public Property NeedsDeduction As Boolean

    ''' <summary>
    ''' Reads each CSV record through CisCsv.ReadMonthlyRecords and maps fixed column positions onto
    ''' FromSource: 0 works reference, 1 to 3 personal name parts, 4 trading name, 5 treatment, 6
    ''' UTR, 9 verification, 10 gross, 11 materials, 12 deduction.
    ''' </summary>
    Friend Shared Function FromCsv(path As String, skipHeader As Boolean, stripQuotes As Boolean) As List(Of CisStatementPayment)
        Dim payments As New List(Of CisStatementPayment)
        For Each record In CisCsv.ReadMonthlyRecords(path, skipHeader, stripQuotes)
            ' Blank name parts are dropped before joining, so a missing middle part leaves a
            ' single space rather than two.
            Dim sourceName = String.Join(" ", {record(1), record(2), record(3)}.Where(Function(value) Not String.IsNullOrWhiteSpace(value))).Trim()
            ' The one-based position in the list becomes the row number used in FromSource and
            ' amount error messages.
            payments.Add(FromSource(sourceName, record(4), record(0), record(6), record(5), record(9), record(10), record(11), record(12), payments.Count + 1))
        Next
        Return payments
    End Function

    ''' <summary>
    ''' Rebuilds payments from a stored return only after the record's state, receipt, body, keys
    ''' and identifying fields all agree with the record's own attributes.
    ''' </summary>
    Friend Shared Function FromHistory(record As Xml.Linq.XElement) As List(Of CisStatementPayment)
        ' A return without the exact state "Accepted" or without a Receipt element is rejected
        ' before its body is read.
        If CStr(record.Attribute("state")) <> "Accepted" OrElse record.Element("Receipt") Is Nothing Then
            Throw New InvalidDataException("Choose an accepted CIS return with a saved receipt.")
        End If
        Dim body = ReturnHistory.BodyOf(record)
        ReturnHistory.ValidateBody(body)
        Dim taxpayer = ReturnHistory.One(ReturnHistory.One(body, "CISreturn"), "Contractor")
        Dim header = ReturnHistory.One(body, "IRheader")
        ' The Keys element is optional; when absent, the office number and reference check is
        ' skipped, but the period, UTR and accounts office checks below still run.
        Dim keys = header.Element(ReturnHistory.Cis + "Keys")
        If keys IsNot Nothing Then
            ReturnHistory.CheckKeys(keys, CStr(record.Attribute("officeNumber")), CStr(record.Attribute("officeRef")))
        End If
        ' Period and UTR must match exactly, while the accounts office reference is compared
        ' ignoring case.
        If ReturnHistory.Field(header, "PeriodEnd") <> CStr(record.Attribute("period")) OrElse
                ReturnHistory.Field(taxpayer, "UTR") <> CStr(record.Attribute("utr")) OrElse
                Not String.Equals(ReturnHistory.Field(taxpayer, "AOref"), CStr(record.Attribute("ao")), StringComparison.OrdinalIgnoreCase) Then
            Throw New InvalidDataException("The stored return does not agree with the selected contractor and tax month.")
        End If
        Dim payments As New List(Of CisStatementPayment)
        For Each monthly As XElement In ReturnHistory.Rows(record)
            Dim name = monthly.Element(ReturnHistory.Cis + "Name")
            ' Joins the text of every child of Name with single spaces, in document order; a row
            ' with no Name element gets an empty personal name.
            Dim sourceName = If(name IsNot Nothing, String.Join(" ", name.Elements().Select(Function(n) n.Value)), "")
            ' The stored return only marks unmatched rows, so every other row reaches FromSource
            ' with an empty treatment rather than "net" or "gross".
            payments.Add(FromSource(sourceName, ReturnHistory.Field(monthly, "TradingName"), ReturnHistory.Field(monthly, "WorksRef"),
                                     ReturnHistory.Field(monthly, "UTR"), If(ReturnHistory.Field(monthly, "UnmatchedRate") = "yes", "unmatched", ""),
                                     ReturnHistory.Field(monthly, "VerificationNumber"), ReturnHistory.Field(monthly, "TotalPayments"),
                                     ReturnHistory.Field(monthly, "CostOfMaterials"), ReturnHistory.Field(monthly, "TotalDeducted"), payments.Count + 1))
        Next
        ' A return with no monthly rows yields no statements, so it is refused here rather than
        ' producing an empty batch.
        If payments.Count = 0 Then Throw New InvalidDataException("A nil return has no subcontractor payment statements.")
        Return payments
    End Function

    ''' <summary>
    ''' Shared mapping for CSV and stored-return data, where all fields arrive as text.
    ''' </summary>
    Private Shared Function FromSource(personal As String, trading As String, works As String, utr As String, treatment As String,
                                       verification As String, gross As String, materials As String, deduction As String, index As Integer) As CisStatementPayment
        ' A non-blank trading name takes priority for the label; the personal name stays in Name
        ' either way.
        Dim source = If(Not String.IsNullOrWhiteSpace(trading), trading.Trim(), personal)
        ' For example, trading "Acme" and works "W12" give "Acme · W12"; with both names blank the
        ' result is "· W12" after trimming.
        If Not String.IsNullOrWhiteSpace(works) Then source = $"{source} · {works.Trim()}".Trim()
        ' Gross is the only amount that must be present; blank materials or deduction are allowed
        ' here but flagged for confirmation.
        If String.IsNullOrWhiteSpace(gross) Then Throw New InvalidDataException($"Source row {index} has no gross payment.")
        ' A blank deduction is not flagged when the treatment is exactly "gross", because such
        ' rows must carry a zero deduction anyway.
        Dim payment As New CisStatementPayment With {.SourceName = source, .Name = personal, .Utr = If(utr, ""), .Treatment = If(treatment, ""),
                                                     .Verification = If(verification, ""), .Gross = CisCsv.Amount(gross, index),
                                                     .NeedsMaterials = String.IsNullOrWhiteSpace(materials),
                                                     .NeedsDeduction = String.IsNullOrWhiteSpace(deduction) AndAlso treatment <> "gross"}
        If Not String.IsNullOrWhiteSpace(materials) Then payment.Materials = CisCsv.Amount(materials, index)
        If Not String.IsNullOrWhiteSpace(deduction) Then payment.Deduction = CisCsv.Amount(deduction, index)
        Return payment
    End Function

    ''' <summary>
    ''' Reads the on-screen grid, skipping the uncommitted new row, and fails on the first row with
    ''' a missing treatment or unreadable amount.
    ''' </summary>
    Friend Shared Function FromGrid(grid As DataGridView) As List(Of CisStatementPayment)
        Dim payments As New List(Of CisStatementPayment)
        For Each row As DataGridViewRow In grid.Rows
            If row.IsNewRow Then Continue For
            Dim payment As New CisStatementPayment
            Dim tradingName = CellText(row, "TradingName")
            Dim personalName = String.Join(" ", Array.FindAll({CellText(row, "FirstName"), CellText(row, "SecondName"), CellText(row, "Surname")}, Function(value) value.Length > 0))
            ' Unlike the other sources, a grid row puts the trading name, when present, into Name,
            ' and that Name is what Create groups and compares on.
            payment.Name = If(tradingName.Length > 0, tradingName, personalName)
            payment.Utr = CellText(row, "UTR")
            ' Lowercasing lets "Net" or "GROSS" typed in the grid pass the treatment check here
            ' and the one in Create.
            payment.Treatment = CellText(row, "TaxTreatmentStatus").ToLowerInvariant
            payment.Verification = CellText(row, "VerificationNumber")
            Select Case payment.Treatment
                Case "net", "gross", "unmatched"
                Case Else
                    Throw New InvalidDataException($"Choose a tax treatment in monthly return row {row.Index + 1}.")
            End Select
            payment.Gross = GridAmount(row, "TotalPaymentsMade", "gross payment", False)
            ' Only blank materials are flagged; NeedsDeduction is never set for grid rows, so
            ' their deduction is not held for confirmation in Create.
            payment.NeedsMaterials = CellText(row, "DirectCostofMaterials").Length = 0
            ' Blank materials become zero here, yet the flag set above still makes Create reject
            ' the row until a value is entered.
            payment.Materials = GridAmount(row, "DirectCostofMaterials", "cost of materials", True)
            ' A blank deduction is allowed as zero only on gross rows; on net and unmatched rows
            ' it fails as an invalid deduction.
            payment.Deduction = GridAmount(row, "TotalAmountDeducted", "deduction", payment.Treatment = "gross")
            payments.Add(payment)
        Next
        If payments.Count = 0 Then Throw New InvalidDataException("Enter subcontractor payments in the monthly return first.")
        Return payments
    End Function

    ''' <summary>
    ''' Converting the cell value with Convert.ToString lets an empty cell become an empty string
    ''' before trimming.
    ''' </summary>
    Private Shared Function CellText(row As DataGridViewRow, column As String) As String
        Return Convert.ToString(row.Cells(column).Value, CultureInfo.CurrentCulture).Trim()
    End Function

    ''' <summary>
    ''' Parses one grid amount with CisCsv.Amount, returning zero for blank text only when
    ''' optionalZero is set.
    ''' </summary>
    Private Shared Function GridAmount(row As DataGridViewRow, column As String, label As String, optionalZero As Boolean) As Decimal
        Dim text = CellText(row, column)
        If text.Length = 0 AndAlso optionalZero Then Return 0D
        Try
            Return CisCsv.Amount(text, row.Index + 1)
        Catch ex As InvalidDataException
            Throw New InvalidDataException($"Enter a valid {label} in monthly return row {row.Index + 1}.", ex)
        End Try
    End Function
End Class

''' <summary>
''' Totals for one subcontractor UTR across every payment in the batch.
''' </summary>
Friend Class CisPaymentStatement
    Public Property Name As String
    Public Property Utr As String
    Public Property Gross As Decimal
    Public Property Materials As Decimal
    Public Property Deduction As Decimal
    ''' <summary>
    ''' Distinct verification numbers from higher-rate rows, in first-seen order.
    ''' </summary>
    Public ReadOnly VerificationNumbers As New List(Of String)

    ''' <summary>
    ''' Amount liable to deduction; for example gross 1500 with materials 200 gives 1300.
    ''' </summary>
    Public ReadOnly Property Liable As Decimal
        Get
            Return Gross - Materials
        End Get
    End Property

    ''' <summary>
    ''' Amount actually paid; for example gross 1500 with deductions 260 gives 1240.
    ''' </summary>
    Public ReadOnly Property Payable As Decimal
        Get
            Return Gross - Deduction
        End Get
    End Property
End Class

Friend Class CisStatementBatch
    Public Property ContractorName As String
    Public Property Address As String
    Public Property EmployerReference As String
    Public Property MonthEnding As Date
    Public Property Duplicate As Boolean
    Public Property IsGridDraft As Boolean
    Public ReadOnly Statements As New List(Of CisPaymentStatement)

    ''' <summary>
    ''' Checks contractor details first, then every payment in order, and adds each payment into one
    ''' statement per UTR; the first failing check throws, so no partial batch is returned.
    ''' </summary>
    Public Shared Function Create(contractorName As String, address As String, employerReference As String, monthEnding As Date,
                                  payments() As CisStatementPayment, duplicate As Boolean) As CisStatementBatch
        If String.IsNullOrWhiteSpace(contractorName) Then Throw New InvalidDataException("Enter the contractor's name.")
        If String.IsNullOrWhiteSpace(address) Then Throw New InvalidDataException("Enter the contractor's address.")
        Dim reference = If(employerReference, "").Trim.ToUpperInvariant
        ' The reference must start with three digits and a slash, for example "123/AB456"; "12/AB"
        ' fails.
        If Not Regex.IsMatch(reference, "\A[0-9]{3}/[A-Z0-9&'().*/-]+\z") Then Throw New InvalidDataException("Enter the employer's PAYE reference, including the three-digit office number and slash.")
        ' Only dates on the fifth of a month are accepted, for example 5 May passes and 6 May
        ' fails; the time part is dropped when stored.
        If monthEnding.Day <> 5 Then Throw New InvalidDataException("Select the CIS tax month ending on the fifth.")
        If payments Is Nothing OrElse payments.Length = 0 Then Throw New InvalidDataException("There are no subcontractor payments for this tax month.")
        Dim batch As New CisStatementBatch With {.ContractorName = contractorName.Trim, .Address = address.Trim, .EmployerReference = reference, .MonthEnding = monthEnding.Date, .Duplicate = duplicate}
        ' Keyed by the cleaned UTR with ordinal comparison; batch.Statements keeps the order in
        ' which each UTR first appears.
        Dim statements As New Dictionary(Of String, CisPaymentStatement)(StringComparer.Ordinal)
        For index = 0 To payments.Length - 1
            Dim payment = payments(index)
            Dim row = $"Statement row {index + 1}. "
            ' Any blank materials or deduction flagged by the sources must be entered, even as
            ' zero, before a statement can be built.
            If payment.NeedsMaterials OrElse payment.NeedsDeduction Then Throw New InvalidDataException($"{row}Confirm materials and deductions from the payment records, entering zero where appropriate.")
            Dim name = If(payment.Name, "").Trim
            ' Spaces are removed so "12345 67890" becomes a key equal to "1234567890".
            Dim utr = If(payment.Utr, "").Replace(" ", "").Trim
            If name.Length = 0 Then Throw New InvalidDataException($"{row}Enter the subcontractor's full name.")
            ' The UTR must be exactly ten digits and CISQSValidate.ValidateCIS300_UTR must return
            ' the string "True".
            If Not Regex.IsMatch(utr, "\A[0-9]{10}\z") OrElse CISQSValidate.ValidateCIS300_UTR(utr) <> "True" Then Throw New InvalidDataException($"{row}Enter a valid ten-digit subcontractor UTR.")
            ' Deduction may not exceed gross less materials; for example gross 1000 with materials
            ' 200 allows a deduction of at most 800.
            If payment.Gross <= 0D OrElse payment.Materials < 0D OrElse payment.Deduction < 0D OrElse
               payment.Materials > payment.Gross OrElse payment.Deduction > payment.Gross - payment.Materials Then
                Throw New InvalidDataException($"{row}Check gross payment, materials and deduction against the payment records.")
            End If
            ' Rejects amounts with more than two decimal places, for example 12.345, which differs
            ' from its two-place rounding.
            If Math.Round(payment.Gross, 2) <> payment.Gross OrElse Math.Round(payment.Materials, 2) <> payment.Materials OrElse
                Math.Round(payment.Deduction, 2) <> payment.Deduction Then
                Throw New InvalidDataException($"{row}Use the actual pounds and pence from the payment records.")
            End If
            Dim verification = ""
            Select Case payment.Treatment
                Case "unmatched"
                    ' A verification number is required and recorded only when an unmatched row
                    ' actually has a deduction.
                    If payment.Deduction > 0D Then
                        verification = If(payment.Verification, "").Trim.ToUpperInvariant
                        If Not Regex.IsMatch(verification, "\AV[0-9]{10}[A-HJ-NP-Z]{1,2}\z") Then Throw New InvalidDataException($"{row}Enter the higher-rate verification number, including its letter suffix.")
                    End If
                Case "gross"
                    ' Gross rows must carry a zero deduction.
                    If payment.Deduction <> 0D Then Throw New InvalidDataException($"{row}Check the deduction on this gross-payment row.")
                Case "net"
                Case Else
                    Throw New InvalidDataException($"{row}Choose the tax treatment shown in your verification and payment records.")
            End Select
            Dim statement As CisPaymentStatement = Nothing
            ' The first payment for a UTR creates its statement and fixes its name; later payments
            ' must repeat that name, ignoring case.
            If Not statements.TryGetValue(utr, statement) Then
                statement = New CisPaymentStatement With {.Name = name, .Utr = utr}
                statements.Add(utr, statement)
                batch.Statements.Add(statement)
            ElseIf Not String.Equals(name, statement.Name, StringComparison.OrdinalIgnoreCase) Then
                Throw New InvalidDataException($"{row}Two different names share a UTR. Check the name and UTR before printing.")
            End If
            ' Worked example: gross 1000 and 500, materials 200 and 0, deductions 160 and 100
            ' under one UTR give totals 1500, 200 and 260.
            statement.Gross += payment.Gross
            statement.Materials += payment.Materials
            statement.Deduction += payment.Deduction
            ' A repeated verification number on the same statement is listed once.
            If verification.Length > 0 AndAlso Not statement.VerificationNumbers.Contains(verification) Then statement.VerificationNumbers.Add(verification)
        Next
        Return batch
    End Function
End Class
