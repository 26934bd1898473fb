Imports System

Namespace RTI.Model
''' <summary>
''' Supplementary information needed to supply EPS (Employer Payment Summary - HMRC).
''' </summary>
Public Class NILiability

    'Indicates whether this Employee is the Director. Values can be 2A when part A condition is met and 2B if Part B.
    Private _DirectorsNIC As String
    ''' <summary>
    ''' need to confirm Director has been employed with firm for at least 52 weeks AND apportioned Primary and Earnings thresholds must be used
    ''' </summary>
    Public Property DirectorsNIC() As String
        Get
            Return _DirectorsNIC
        End Get
        Set(ByVal Value As String)
            ' Kept as a free string: the setter does not restrict it to the two values named in
            ' the field comment, and Nothing is allowed.
            _DirectorsNIC = Value
        End Set
    End Property

    ''' <summary>
    ''' Tax week of employment that does not commence in this current tax year is apportioned
    ''' </summary>
    Private _TaxWkOfApptOfDirector As Integer
    Public Property TaxWkOfApptOfDirector() As Integer
        Get
            Return _TaxWkOfApptOfDirector
        End Get
        Set(ByVal Value As Integer)
            ' An Integer that defaults to 0, so an unset tax week cannot be told apart from an
            ' explicit 0, and no range of week numbers is enforced.
            _TaxWkOfApptOfDirector = Value
        End Set
    End Property

End Class
End Namespace
