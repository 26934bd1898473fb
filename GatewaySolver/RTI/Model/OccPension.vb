Imports System

Namespace RTI.Model
''' <summary>
''' Subtype containing the new details taken in the Start Details section
''' </summary>
Public Class OccPension
    ''' <summary>
    ''' Starts as False, and Starter.IsStarterValid never reads it; that check looks only at the
    ''' amount once an OccPension object exists.
    ''' </summary>
    Private _OccPensionBereaved As Boolean
    ''' <summary>
    ''' To be used when an employee is to be entered to your computer system records as a new employee and employees spouse or civil partner has died and the employee is in receipt of an occupational pension due to that bereavement.
    ''' </summary>
    Public Property OccPensionBereaved() As Boolean
        Get
            Return _OccPensionBereaved
        End Get
        Set(value As Boolean)
            _OccPensionBereaved = value
        End Set
    End Property

    ''' <summary>
    ''' A Decimal that defaults to 0, so an OccPension created without setting the amount fails
    ''' Starter.IsStarterValid; negative amounts are not rejected.
    ''' </summary>
    Private _OccPensionAmount As Decimal
    ''' <summary>
    ''' The annual amount of occupational pension
    ''' </summary>
    Public Property OccPensionAmount() As Decimal
        Get
            Return _OccPensionAmount
        End Get
        Set(value As Decimal)
            _OccPensionAmount = value
        End Set
    End Property
End Class
End Namespace
