Imports Gateway_Solver.General_App_Data.Data

Namespace RTI.Model

Public Class Address
    Public Property AddressLine0 As String
    Public Property AddressLine1 As String
    Public Property AddressLine2 As String
    Public Property AddressLine3 As String
    Public Property UKPostcode As String
    Public Property ForeignCountry As Boolean


    ''' <summary>
    ''' Returns an empty string when valid or a message otherwise; a blank UKPostcode fails only
    ''' when ForeignCountry is False, matching how the alignment submission picks the address
    ''' choice.
    ''' </summary>
    Public Function IsAddressValid() As String

        ' Valid until we determine otherwise
        If Me.UKPostcode = "" And Not Me.ForeignCountry Then Return "The Employee's UK Postcode is missing."

        Return ""
    End Function

End Class
End Namespace
