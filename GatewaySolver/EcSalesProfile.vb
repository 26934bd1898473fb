Imports System.IO
''' <summary>
''' Government Gateway credentials and the trader identity tied to one profile. Verify compares them
''' against a declaration before use.
''' </summary>
Friend Class EcSalesProfile
    Friend Property SenderId As String = ""
    Friend Property Secret As String = ""
    Friend Property Postcode As String = ""
    Friend Property VatNumber As String = ""
    Friend Property Branch As String = "000"
    Friend Sub Verify(declaration As EcSalesDeclaration)
        If String.IsNullOrWhiteSpace(SenderId) OrElse SenderId.Length > 128 OrElse
           String.IsNullOrWhiteSpace(Secret) OrElse Secret.Length > 256 OrElse
           SenderId.Any(AddressOf Char.IsControl) OrElse Secret.Any(AddressOf Char.IsControl) Then _
            Throw New InvalidDataException("Enter the Government Gateway user ID and password for this ECSL profile.")
        ' The pattern accepts either letter case and an optional space. The (?:) group in Matches
        ' anchors the GIR alternative as well as the main form.
        If Not EcSalesDeclaration.Matches(Postcode, "[A-Za-z]{1,2}[0-9][A-Za-z0-9]? ?[0-9][A-Za-z]{2}|GIR ?0AA") Then _
            Throw New InvalidDataException("Enter the postcode associated with the trader's ECSL enrolment.")
        ' The comparison is exact and case-sensitive, so "000" and "0" count as different
        ' branches.
        If VatNumber <> declaration.VatNumber OrElse Branch <> declaration.Branch Then _
            Throw New InvalidDataException("The reviewed trader VAT number and branch must match the selected ECSL profile.")
    End Sub
End Class
