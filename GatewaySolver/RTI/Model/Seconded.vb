Imports System

Namespace RTI.Model
''' <summary>
''' The subtype containing the new indicators for Start Details
''' </summary>
Public Class Seconded

    ''' <summary>
    ''' All five indicators are independent Booleans that start as False, and this class does not
    ''' stop more than one of them being set at once.
    ''' </summary>
    Private _StayOver6Months As Boolean
    ''' <summary>
    ''' indicates an individual who was not resident in the UK during the previously tax year and has been seconded to the UK to work for a period of six months or more
    ''' </summary>
    Public Property StayOver6Months() As Boolean
        Get
            Return _StayOver6Months
        End Get
        Set(value As Boolean)
            _StayOver6Months = value
        End Set
    End Property

    ''' <summary>
    ''' Starter.IsStarterValid rejects a Seconded object where this flag and StayOver6Months are
    ''' both True; either one alone, or neither, passes.
    ''' </summary>
    Private _StayLessThan6Months As Boolean
    ''' <summary>
    ''' indicates an individual who was resident in the UK during the previously tax year but is seconded to the UK to work for a period of less than six months
    ''' </summary>
    Public Property StayLessThan6Months() As Boolean
        Get
            Return _StayLessThan6Months
        End Get
        Set(value As Boolean)
            _StayLessThan6Months = value
        End Set
    End Property

    ''' <summary>
    ''' No validation in the model compares this flag with the others, so it can be combined with
    ''' either stay flag.
    ''' </summary>
    Private _InOutUK As Boolean
    ''' <summary>
    ''' indicates an individual who is assigned to work for the benefit of a foreign employer and performs part of their duties in the UK
    ''' </summary>
    Public Property InOutUK() As Boolean
        Get
            Return _InOutUK
        End Get
        Set(value As Boolean)
            _InOutUK = value
        End Set
    End Property

    ''' <summary>
    ''' Left entirely to the caller: no check in the model reads this indicator.
    ''' </summary>
    Private _EEACommCit As Boolean
    ''' <summary>
    ''' indicates an individual who is an EEA or Commonwealth citizen and is entitled to work in the UK and has arrived in the UK or other EEA country since 31 December in the previous tax year
    ''' </summary>
    Public Property EEACommCit() As Boolean
        Get
            Return _EEACommCit
        End Get
        Set(value As Boolean)
            _EEACommCit = value
        End Set
    End Property

    ''' <summary>
    ''' Like the other indicators, this is a plain flag that starts as False, and nothing in the
    ''' model validates it or relates it to the others.
    ''' </summary>
    Private _EPM6 As Boolean
    Public Property EPM6() As Boolean
        Get
            Return _EPM6
        End Get
        Set(value As Boolean)
            _EPM6 = value
        End Set
    End Property


End Class
End Namespace
