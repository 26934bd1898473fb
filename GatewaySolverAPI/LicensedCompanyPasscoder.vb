Imports System.Web.Security

Public Class LicensedCompanyPasscoder
    Public Function GenerateNewLicensedCompanyPasscode(CompanyName As String) As String
        ' Spaces and ampersands are dropped first, and a null CompanyName throws here.
        Dim passcode As String = CompanyName.Replace(" ", "")
        passcode = passcode.Replace("&", "")

        ' Both branches give 50 characters. A 40-character name keeps 30 plus 20 random
        ' characters, and a 12-character name gets 38 random characters.
        If passcode.Length > 30 Then
            passcode = passcode.Substring(0, 30) & Membership.GeneratePassword(20, 2)
        Else
            passcode = passcode & Membership.GeneratePassword(50 - passcode.Length, 2)
        End If

        Return passcode
    End Function
End Class
