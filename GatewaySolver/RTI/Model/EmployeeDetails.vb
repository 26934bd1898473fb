Imports System

Namespace RTI.Model
''' <summary>
''' Contains other details about an Employee
''' </summary>
Public Class EmployeeDetails

    'Employee's full name details
    Public [Name] As Name
    'Employee's address details
    Public [Address] As Address
    'Employee's NINO
    Private _NINO As String
    ''' <summary>
    ''' Unlike Name and Address, which are public fields, the NINO goes through a property, but the
    ''' value is still stored unchanged and IsEmployeeDetailsValid never reads it.
    ''' </summary>
    Public Property NINO() As String
        Get
            Return _NINO
        End Get
        Set(ByVal Value As String)
            _NINO = Value
        End Set
    End Property

    ''' <summary>
    ''' Nullable so that a missing birth date can be told apart from a real one;
    ''' IsEmployeeDetailsValid treats a value without HasValue as invalid.
    ''' </summary>
    Private _BirthDate As Date?
    ''' <summary>
    ''' Employee's date of birth Datetime
    ''' </summary>
    Public Property BirthDate() As Date?
        Get
            Return _BirthDate
        End Get
        Set(value As Date?)
            _BirthDate = value
        End Set
    End Property

    'Employee's gender
    Private _Gender As String
        ''' <summary>
        ''' Employee's gender M or F
        ''' </summary>
        Public Property Gender() As String
            Get
                Return _Gender
            End Get
            Set(ByVal Value As String)
                ' Any string is kept as given; validation only rejects Nothing, so an empty string
                ' passes as a gender.
                _Gender = Value
            End Set
        End Property

        'Employee's passport number
        Private _PassportNumber As String
        ''' <summary>
        ''' Employee's passport number.
        ''' </summary>
        Public Property PassportNumber() As String
            Get
                Return _PassportNumber
            End Get
            Set(ByVal Value As String)
                ' The passport number is optional as far as this class goes: it is stored
                ' unchanged and no validation reads it.
                _PassportNumber = Value
            End Set
        End Property

        'The details of a partner from a marriage
        Private _PartnerDetails As PartnerDetails
        ''' <summary>
        ''' Details of a partner from a marriage
        ''' </summary>
        Public Property PartnerDetails() As PartnerDetails
            Get
                Return _PartnerDetails
            End Get
            Set(value As PartnerDetails)
                ' Stays Nothing for an employee with no partner details, and validation does not
                ' look at it.
                _PartnerDetails = value
            End Set
        End Property

    ''' <summary>
    ''' Validation function for this object.
    ''' </summary>
    Public Function IsEmployeeDetailsValid() As String
        ' The checks run in order and only the first failure is returned, so an employee missing
        ' both a birth date and a gender gets only the birth date message.
        If Not BirthDate.HasValue() Then
            Return "The Employee is missing a birth date"
        ElseIf Gender Is Nothing Then
            Return "The Employee is missing a gender"
        Else
            ' An empty string means valid, so callers test the result for emptiness rather than
            ' for Nothing.
            Return ""
        End If
    End Function

End Class
End Namespace
