Imports System

Namespace RTI.Model
''' <summary>
''' Payroll ID change indicator is set then this element must be present, indicating which employee's Payroll ID must be changed.
''' </summary>
Public Class PayIdChgd

    'If Payroll ID change indicator is set then this must be provided, indicating which employee's Payroll ID must be changed.
    Private _PayrollIdChangedIndicator As Boolean
    ''' <summary>
    ''' Defaults to False, and the class does not tie it to OldPayrollId, so the flag and the old ID
    ''' can be set independently of each other.
    ''' </summary>
    Public Property PayrollIdChangedIndicator() As Boolean
        Get
            Return _PayrollIdChangedIndicator
        End Get
        Set(ByVal Value As Boolean)
            _PayrollIdChangedIndicator = Value
        End Set
    End Property


    'The old payroll id
    Private _OldPayrollId As String
    ''' <summary>
    ''' Stays Nothing until set, and nothing here requires it to be present when the indicator is
    ''' True.
    ''' </summary>
    Public Property OldPayrollId() As String
        Get
            Return _OldPayrollId
        End Get
        Set(ByVal Value As String)
            _OldPayrollId = Value
        End Set
    End Property

End Class
End Namespace
