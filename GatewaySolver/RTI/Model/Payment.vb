Imports System

Namespace RTI.Model
''' <summary>
''' IRmark for the payment date and frequency as well as the monetary values for this period
''' </summary>
Public Class Payment
    'A hash code value which is used to indicate that an original payment record has been changed
    Private _BacsHashCode As String
    Public Property BacsHashCode() As String
        Get
            Return _BacsHashCode
        End Get
        Set(ByVal Value As String)
            ' Stored as a plain string; nothing here computes or checks the hash, so the value is
            ' whatever the caller assigned.
            _BacsHashCode = Value
        End Set
    End Property

    'Type of calendar, the employee is paid on
    '	Values can be one of any type of regular pays or irregular pay periods
    '	W1 --> Weekly	W2 --> Fortnightly(If Weekly, Fortnightly, 4 Weekly and monthly 1/3 aggregation is present) (aka Aggregate earnings)
    '	W4 --> Four Weekly	M1 --> Calendar month
    '	M3 --> Quarterly(If Weekly, Fortnightly, Monthly 1/3 and monthly aggregation is present)
    '	M6 --> Bi-annually	MA --> Annually
    '	IO --> One Off(One off or Irregular employee) 
    ' IR --> Irregular (No Aggregate earnings)
    '''<summary>
    ''' 	W1 --> Weekly	W2 --> Fortnightly(If Weekly, Fortnightly, 4 Weekly and monthly 1/3 aggregation is present), 
    ''' 	W4 --> Four Weekly	M1 --> Calendar month
    ''' 	M3 --> Quarterly(If Weekly, Fortnightly, Monthly 1/3 and monthly aggregation is present)
    ''' 	M6 --> Bi-annually	MA --> Annually
    ''' 	IO --> One Off(One off or Irregular employee)
    ''' </summary>
    Private _PayFreq As String
    Public Property PayFreq() As String
        Get
            Return _PayFreq
        End Get
        Set(ByVal Value As String)
            ' Any string is accepted here. Only IsPaymentValid reads it, and that rejects just an
            ' empty or Nothing value, so an unknown code such as X9 still passes.
            _PayFreq = Value
        End Set
    End Property

    'Date of the Pay Period's paydate.
    Private _PmtDate As Date
    Public Property PmtDate() As Date
        Get
            Return _PmtDate
        End Get
        Set(ByVal Value As Date)
            ' A non-nullable Date, so an unset payment date reads as Date.MinValue rather than as
            ' missing, and IsPaymentValid does not check it.
            _PmtDate = Value
        End Set
    End Property

    'The week number if WeekNumber Tax Basis was used by the employer
    Private _WeekNo As String
    Public Property WeekNo() As String
        Get
            Return _WeekNo
        End Get
        Set(ByVal Value As String)
            ' Kept as a string rather than a number, so the value is stored exactly as given and
            ' no week range is enforced.
            _WeekNo = Value
        End Set
    End Property

    'The calendar month number the employee is being paid for. 
    Private _MonthNo As String
    Public Property MonthNo() As String
        Get
            Return _MonthNo
        End Get
        Set(ByVal Value As String)
            ' Also a string; WeekNo and MonthNo are independent, and the class does not require
            ' exactly one of them to be set.
            _MonthNo = Value
        End Set
    End Property

    'The number of periods covered by an irregular pay-run.
    Private _PeriodsCovered As Integer
    Public Property PeriodsCovered() As Integer
        Get
            Return _PeriodsCovered
        End Get
        Set(ByVal Value As Integer)
            ' An Integer that defaults to 0; the count is not tied to PayFreq or to
            ' Employment.IrrEmp by any check here.
            _PeriodsCovered = Value
        End Set
    End Property

    'Whether there this payment records an aggregation of earnings.
    Private _AggregatedEarnings As Boolean
    Public Property AggregatedEarnings() As Boolean
        Get
            Return _AggregatedEarnings
        End Get
        Set(ByVal Value As Boolean)
            ' Defaults to False, and it is not compared with PayFreq, so the link between
            ' frequency codes and aggregation described above is not enforced by this class.
            _AggregatedEarnings = Value
        End Set
    End Property

    'Whether this Employee was paid after she left
    Private _PmtAfterLeaving As Boolean
    Public Property PmtAfterLeaving() As Boolean
        Get
            Return _PmtAfterLeaving
        End Get
        Set(ByVal Value As Boolean)
            ' Defaults to False and is independent of Employment.LeavingDate; no check requires a
            ' leaving date when this flag is set.
            _PmtAfterLeaving = Value
        End Set
    End Property

    'The number of hours, days or weeks this employee has worked.
    Private _HoursWorked As String
    Public Property HoursWorked() As String
        Get
            Return _HoursWorked
        End Get
        Set(ByVal Value As String)
            ' Stored as text: nothing here parses it or limits its values.
            _HoursWorked = Value
        End Set
    End Property

    'The tax code for this payment and whether non-cumulative Tax Basis was used.
    Private _TaxCode As TaxCode
    Public Property TaxCode() As TaxCode
        Get
            Return _TaxCode
        End Get
        Set(ByVal Value As TaxCode)
            ' Nothing until set, so a payment can exist without a TaxCode object, and
            ' IsPaymentValid does not look for one.
            _TaxCode = Value
        End Set
    End Property

    Private _TaxablePay As Decimal?
    ''' <summary>
    ''' The money figures from here on are nullable, so an amount that was never supplied stays
    ''' Nothing and can be told apart from an explicit 0; none of them is checked or derived from
    ''' another field.
    ''' </summary>
    Public Property TaxablePay() As Decimal?
        Get
            Return _TaxablePay
        End Get
        Set(ByVal Value As Decimal?)
            _TaxablePay = Value
        End Set
    End Property

    Private _NonTaxOrNICPmt As Decimal?
    Public Property NonTaxOrNICPmt() As Decimal?
        Get
            Return _NonTaxOrNICPmt
        End Get
        Set(ByVal Value As Decimal?)
            _NonTaxOrNICPmt = Value
        End Set
    End Property

    Private _DednsFromNetPay As Decimal?
    Public Property DednsFromNetPay() As Decimal?
        Get
            Return _DednsFromNetPay
        End Get
        Set(ByVal Value As Decimal?)
            _DednsFromNetPay = Value
        End Set
    End Property

    Private _PayAfterStatDedns As Decimal?
    ''' <summary>
    ''' Not computed from TaxablePay or the deduction fields, so the model itself does not keep
    ''' these figures consistent with one another.
    ''' </summary>
    Public Property PayAfterStatDedns() As Decimal?
        Get
            Return _PayAfterStatDedns
        End Get
        Set(ByVal Value As Decimal?)
            _PayAfterStatDedns = Value
        End Set
    End Property

    Private _BenefitsTaxedViaPayroll As Decimal?
    Public Property BenefitsTaxedViaPayroll() As Decimal?
        Get
            Return _BenefitsTaxedViaPayroll
        End Get
        Set(ByVal Value As Decimal?)
            _BenefitsTaxedViaPayroll = Value
        End Set
    End Property

    Private _BenefitsSubjectToClass1NIC As Decimal?
    Public Property BenefitsSubjectToClass1NIC() As Decimal?
        Get
            Return _BenefitsSubjectToClass1NIC
        End Get
        Set(ByVal Value As Decimal?)
            _BenefitsSubjectToClass1NIC = Value
        End Set
    End Property

    Private _BenefitsNotSubjectToClass1NIC As Decimal?
    Public Property BenefitsNotSubjectToClass1NIC() As Decimal?
        Get
            Return _BenefitsNotSubjectToClass1NIC
        End Get
        Set(ByVal Value As Decimal?)
            _BenefitsNotSubjectToClass1NIC = Value
        End Set
    End Property

    Private _EmpeePenContribnsPaid As Decimal?
    ''' <summary>
    ''' The paid and not-paid pension contributions are two separate nullable fields, and setting
    ''' one does not clear or adjust the other.
    ''' </summary>
    Public Property EmpeePenContribnsPaid() As Decimal?
        Get
            Return _EmpeePenContribnsPaid
        End Get
        Set(ByVal Value As Decimal?)
            _EmpeePenContribnsPaid = Value
        End Set
    End Property

    Private _ItemsSubjectToClass1NIC As Decimal?
    Public Property ItemsSubjectToClass1NIC() As Decimal?
        Get
            Return _ItemsSubjectToClass1NIC
        End Get
        Set(ByVal Value As Decimal?)
            _ItemsSubjectToClass1NIC = Value
        End Set
    End Property

    Private _EmpeePenContribnsNotPaid As Decimal?
    Public Property EmpeePenContribnsNotPaid() As Decimal?
        Get
            Return _EmpeePenContribnsNotPaid
        End Get
        Set(ByVal Value As Decimal?)
            _EmpeePenContribnsNotPaid = Value
        End Set
    End Property

    Private _StudentLoanRecovered As Decimal?
    ''' <summary>
    ''' A period figure held apart from FiguresToDate.StudentLoansTD; neither field updates the
    ''' other.
    ''' </summary>
    Public Property StudentLoanRecovered() As Decimal?
        Get
            Return _StudentLoanRecovered
        End Get
        Set(ByVal Value As Decimal?)
            _StudentLoanRecovered = Value
        End Set
    End Property

    Private _TaxDeductedOrRefunded As Decimal?
    ''' <summary>
    ''' There is no sign check, so a negative amount is stored exactly as given.
    ''' </summary>
    Public Property TaxDeductedOrRefunded() As Decimal?
        Get
            Return _TaxDeductedOrRefunded
        End Get
        Set(ByVal Value As Decimal?)
            _TaxDeductedOrRefunded = Value
        End Set
    End Property

    ''' <summary>
    ''' (Statutory Sick Pay Year To Date) If any SSP paid then it must be reported to HMRC
    ''' </summary>
    Private _SSPYTD As Decimal?
    ''' <summary>
    ''' Each statutory pay year-to-date field below is nullable and independent of the others, so
    ''' Nothing stays distinct from a recorded 0 for every one of them.
    ''' </summary>
    Public Property SSPYTD() As Decimal?
        Get
            Return _SSPYTD
        End Get
        Set(ByVal Value As Decimal?)
            _SSPYTD = Value
        End Set
    End Property

    ''' <summary>
    ''' (Statutory Maternity Pay Year To Date) If any SMP paid then it must be reported to HMRC
    ''' </summary>
    Private _SMPYTD As Decimal?
    Public Property SMPYTD() As Decimal?
        Get
            Return _SMPYTD
        End Get
        Set(ByVal Value As Decimal?)
            _SMPYTD = Value
        End Set
    End Property

    ''' <summary>
    ''' (Other Statutory Pay YTD) If any (OSP) other statutory pay period YTD
    ''' </summary>
    Private _OSPPYTD As Decimal?
    Public Property OSPPYTD() As Decimal?
        Get
            Return _OSPPYTD
        End Get
        Set(ByVal Value As Decimal?)
            _OSPPYTD = Value
        End Set
    End Property

    ''' <summary>
    ''' (Statutory Adoption Pay YTD) If any SAP paid then it must be reported to HMRC
    ''' </summary>
    Private _SAPYTD As Decimal?
    Public Property SAPYTD() As Decimal?
        Get
            Return _SAPYTD
        End Get
        Set(ByVal Value As Decimal?)
            _SAPYTD = Value
        End Set
    End Property

    Private _ASPPYTD As Decimal?
    ''' <summary>
    ''' If an ‘ASPPYTD amount’ of SAP is returned in the eYTD section of the initial EPS
    ''' And an amount of Statutory Shared Parental Pay has been paid in the same tax year via Payroll,
    ''' </summary>
    Public Property ASPPYTD() As Decimal?
        Get
            ' Like the other year-to-date fields, nothing ties it to SAPYTD; each value is
            ' returned exactly as it was set.
            Return _ASPPYTD
        End Get
        Set(value As Decimal?)
            _ASPPYTD = value
        End Set
    End Property

    ''' <summary>
    ''' Only the frequency is checked; dates, the tax code and the amounts are not, so an empty
    ''' result does not mean the rest of the payment is complete.
    ''' </summary>
    Public Function IsPaymentValid() As String

        ' The Visual Basic = operator treats Nothing as equal to an empty string, so an unset
        ' PayFreq also fails; a value made of spaces is not empty and passes.
        If PayFreq = "" Then
            Return "The Payment Frequency (PayFreq) must be specified. Choose: W1 (Weekly), W2 (Fortnightly), W4 (4 Weekly), M1 (Calendar Monthly), M3 (Quarterly), M6 (Bi-Annually), MA (Annually), IO (One-off), IR (Irregular)."
        Else
            ' An empty string signals a valid payment, the same convention used by IsStarterValid
            ' and IsEmployeeDetailsValid.
            Return ""
        End If

    End Function

End Class
End Namespace
