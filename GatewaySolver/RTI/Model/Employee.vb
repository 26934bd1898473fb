Imports System

Namespace RTI.Model
''' <summary>
''' Contains details of the individual
''' </summary>
Public Class Employee

    'Personal details of an individual
    Public EmployeeDetail As EmployeeDetails

    ''' <summary>
    ''' There can be multiple employments for an employee within a Full Payment Submission. 
    ''' So Employments is a collection (list) of zero or more Employment. 
    ''' When the RTI XML is parsed an Employment object
    ''' is instantiated that holds an employment's payment data. 
    ''' </summary>
    Public Employments As New List(Of Employment)

End Class
End Namespace
