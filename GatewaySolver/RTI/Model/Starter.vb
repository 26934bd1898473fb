Imports System

Namespace RTI.Model
''' <summary>
''' new start date for the employee. 
''' </summary>
Public Class Starter

    ''' <summary>
    ''' Nullable so that a starter record can exist before the start date is known; IsStarterValid
    ''' reads HasValue on it.
    ''' </summary>
    Private _StartDate As Date?
    ''' <summary>
    ''' The start date for this employee.
    ''' </summary>
    Public Property StartDate As Date?
        Get
            Return _StartDate
        End Get
        Set(ByVal Value As Date?)
            _StartDate = Value
        End Set
    End Property

    '<summary>
    'This element confirms whether a starting declaration and what type it is, the following options can be provided:
    'A (Indicates that this is your main job),
    'B (Indicates that this is your main job and that it is your only or first job since the last 5 April),
    'C (Indicates that this is not your main job),
    'BS (Indicates that this is your only job but that you also have an income from a State or Occupational Pension Scheme)
    '</summary>
    Private _StartDec As String
    ''' <summary>
    ''' This element confirms whether a starting declaration and what type it is, the following options can be provided:
    ''' A (Indicates that this is your main job),
    ''' B (Indicates that this is your main job and that it is your only or first job since the last 5 April),
    ''' C (Indicates that this is not your main job),
    ''' BS (Indicates that this is your only job but that you also have an income from a State or Occupational Pension Scheme)
    ''' </summary>
    Public Property StartDec As String
        Get
            Return _StartDec
        End Get
        Set(ByVal Value As String)
            ' Stored as given, and only emptiness is ever checked, so a value other than A, B, C
            ' or BS is not caught by this class.
            _StartDec = Value
        End Set
    End Property

    '<summary>
    'This element indicates whether the previous employer deducted Student Loan repayments in the current year.
    '</summary>
    Private _StudentLoan As Boolean
    ''' <summary>
    ''' This element indicates whether the previous employer deducted Student Loan repayments in the current year.
    ''' </summary>
    Public Property StudentLoan() As Boolean
        Get
            Return _StudentLoan
        End Get
        Set(ByVal Value As Boolean)
            _StudentLoan = Value
        End Set
    End Property

    ''' <summary>
    ''' Stays Nothing unless it is set, and IsStarterValid skips the secondment check when it is
    ''' Nothing.
    ''' </summary>
    Private _Seconded As Seconded
    ''' <summary>
    ''' The sub type containing the new indicators for Start Details
    ''' </summary>
    Public Property Seconded() As Seconded
        Get
            Return _Seconded
        End Get
        Set(value As Seconded)
            _Seconded = value
        End Set
    End Property

    ''' <summary>
    ''' The mere presence of this object triggers the amount check in IsStarterValid, so an
    ''' OccPension left at its default amount of 0 makes the starter invalid.
    ''' </summary>
    Private _OccPension As OccPension
    ''' <summary>
    ''' new details to be entered into the Start Details section
    ''' </summary>
    Public Property OccPension() As OccPension
        Get
            Return _OccPension
        End Get
        Set(value As OccPension)
            _OccPension = value
        End Set
    End Property

    Public Function IsStarterValid() As String
        ' This test is true only when a start date is set and
        ' StartDec compares equal to an empty string; the Visual Basic = operator treats Nothing
        ' as equal to an empty string, so both count as empty. When no start date is set, this
        ' branch is false whatever StartDec holds.
        If StartDate.HasValue And StartDec = "" Then
            Return "A starting declaration must be provided if a start date is set."
        ElseIf Seconded IsNot Nothing AndAlso (Seconded.StayOver6Months And Seconded.StayLessThan6Months) Then
            Return "Starter cannot indicate an intention to live in the UK for simultaneously more than and less than 6 months. Choose just one please."
        ElseIf OccPension IsNot Nothing AndAlso OccPension.OccPensionAmount = 0 Then
            Return "The annual amount of occupational pension cannot be '0' when the occupational pension indicator is set due to bereavement of a spouse/partner."
        Else
            ' The first failing check wins, and an empty string means the starter passed all three
            ' checks.
            Return ""
        End If
    End Function

End Class
End Namespace
