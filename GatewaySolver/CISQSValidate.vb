Imports System.Text.RegularExpressions

''' <summary>
''' Subcontractor identifier checks for the CIS300 grid and the CIS records. Each returns the string
''' "True" when the value is acceptable, and otherwise the text that explains the problem.
''' </summary>
Friend Module CISQSValidate

    ''' <summary>
    ''' Ten digits whose first digit is HMRC's modulus 11 check digit (QuabeLio.Validation.CheckUTR).
    ''' </summary>
    Public Function ValidateCIS300_UTR(ByVal UTR As String) As String
        If QuabeLio.Validation.CheckUTR(UTR) Then Return "True"
        Return "A UTR must be exactly ten digits and pass HMRC's UTR check-digit test. Check the UTR against the subcontractor's HMRC records."
    End Function

    ''' <summary>
    ''' A blank CRN is accepted, because the CRN is optional; otherwise it must be eight digits or two
    ''' letters followed by six digits, the Companies House number forms.
    ''' </summary>
    Public Function ValidateCIS300_CRN(ByVal CRN As String) As String
        If String.IsNullOrWhiteSpace(CRN) OrElse Regex.IsMatch(CRN, "\A(?:[0-9]{8}|[A-Z]{2}[0-9]{6})\z") Then Return "True"
        Return "A CRN must be eight digits, or two capital letters followed by six digits."
    End Function

End Module
