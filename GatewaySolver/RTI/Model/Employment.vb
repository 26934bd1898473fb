Imports System

Namespace RTI.Model
''' <summary>
''' Contains the employer's Payroll ID for this individual, the leave date if applicable, and the benefits, NIC, and aggregated earnings indicators
''' </summary>
Public Class Employment

    ''' <summary>
    ''' This public field is left Nothing by the constructor, so an employment without start details
    ''' has no Starter, and code must check it before calling IsStarterValid.
    ''' </summary>
    Public Starter As Starter
    'For a single RTI Employee - the payroll id as registered at the employer filing the below data.
    Private _PayId As String

    ''' <summary>
    ''' Only the NI letter list is created up front; PayIdChgd, FiguresToDate, Payment and
    ''' NILiability all start as Nothing.
    ''' </summary>
    Public Sub New()
        ' Creating the list here lets callers add entries straight away without a null check, and
        ' it starts empty.
        NIlettersAndValues = New List(Of NIlettersAndValues)
    End Sub

    ''' <summary>
    ''' Stored unchanged; a change of payroll ID is described separately through PayIdChgd.
    ''' </summary>
    Public Property PayId() As String
        Get
            Return _PayId
        End Get
        Set(ByVal Value As String)
            _PayId = Value
        End Set
    End Property

    'Payroll Id change tag.
    Private _PayIdChgd As PayIdChgd
    'Change of payroll ID indicator
    Public Property PayIdChgd() As PayIdChgd
        Get
            Return _PayIdChgd
        End Get
        Set(ByVal Value As PayIdChgd)
            _PayIdChgd = Value
        End Set
    End Property

    'Irregular employment indicator. `True` means that this employee is an irregular one.
    Private _IrrEmp As Boolean
    ''' <summary>
    ''' Defaults to False, so an employment counts as regular unless this flag is set.
    ''' </summary>
    Public Property IrrEmp() As Boolean
        Get
            Return _IrrEmp
        End Get
        Set(ByVal Value As Boolean)
            _IrrEmp = Value
        End Set
    End Property

    'The leave date for the employee - if he/she has left
    Private _LeavingDate As Date?
    ''' <summary>
    ''' Nullable so that an employee who has not left has no leaving date rather than a default
    ''' date.
    ''' </summary>
    Public Property LeavingDate() As Date?
        Get
            Return _LeavingDate
        End Get
        Set(ByVal Value As Date?)
            _LeavingDate = Value
        End Set
    End Property

    'Cumulative Taxable Pay and tax figures for this Employee - including student loans
    Private _FiguresToDate As FiguresToDate
    ''' <summary>
    ''' Nothing until assigned; the year-to-date figures live here, apart from the period amounts
    ''' held in Payment.
    ''' </summary>
    Public Property FiguresToDate() As FiguresToDate
        Get
            Return _FiguresToDate
        End Get
        Set(ByVal Value As FiguresToDate)
            _FiguresToDate = Value
        End Set
    End Property

    'Payment information - Pay frequency and date and all current payroll figures
    Private _Payment As Payment
    Public Property Payment() As Payment
        Get
            Return _Payment
        End Get
        Set(ByVal Value As Payment)
            _Payment = Value
        End Set
    End Property

    ''' <summary>
    ''' Used for EPS. Each NIC table letter has different NIC thresholds
    ''' </summary>
    Private _NIlettersAndValues As List(Of NIlettersAndValues)
    Public Property NIlettersAndValues() As List(Of NIlettersAndValues)
        Get
            Return _NIlettersAndValues
        End Get
        Set(value As List(Of NIlettersAndValues))
            ' The setter replaces the list created in the constructor and accepts Nothing, so the
            ' constructor's non-null list holds only until this setter is used.
            _NIlettersAndValues = value
        End Set
    End Property

    ''' <summary>
    ''' Additional tags needed for EPS
    ''' </summary>
    Private _NILiability As NILiability
    ''' <summary>
    ''' Nothing until set; it holds the director details, kept apart from the per-letter list above.
    ''' </summary>
    Public Property NILiability() As NILiability
        Get
            Return _NILiability
        End Get
        Set(ByVal Value As NILiability)
            _NILiability = Value
        End Set
    End Property

End Class
End Namespace
