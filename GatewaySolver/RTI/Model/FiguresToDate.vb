Imports System

Namespace RTI.Model
''' <summary>
''' Cumulative Taxable and Tax Figures
''' </summary>
Public Class FiguresToDate

    'Cumulative total of Taxable Pay figures
    Private _TaxablePay As Decimal
    ''' <summary>
    ''' Non-nullable, so an unset cumulative total reads as 0 rather than as missing.
    ''' </summary>
    Public Property TaxablePay() As Decimal
        Get
            Return _TaxablePay
        End Get
        Set(ByVal Value As Decimal)
            _TaxablePay = Value
        End Set
    End Property

    'Cumulative total of Tax figures
    Private _TotalTax As Decimal
    ''' <summary>
    ''' Stored as given, and not derived from Payment.TaxDeductedOrRefunded or any other field.
    ''' </summary>
    Public Property TotalTax() As Decimal
        Get
            Return _TotalTax
        End Get
        Set(ByVal Value As Decimal)
            _TotalTax = Value
        End Set
    End Property

    'Student loan Repayments
    Private _StudentLoansTD As Decimal?
    ''' <summary>
    ''' Nullable, unlike the two totals above, so a student loan figure that was never supplied
    ''' stays distinct from a recorded 0.
    ''' </summary>
    Public Property StudentLoansTD() As Decimal?
        Get
            Return _StudentLoansTD
        End Get
        Set(ByVal Value As Decimal?)
            _StudentLoansTD = Value
        End Set
    End Property

End Class
End Namespace
