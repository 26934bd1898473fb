Imports System.Text.RegularExpressions

''' <summary>
''' Takes a licence key and passes it, with this machine's code, to Gateway Solver support by email.
''' Registration happens on the licence service; this form stores nothing and enables nothing.
''' </summary>
Public Class RegistrationEntry

    Private Sub RegistrationEntry_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        txtMachineCode.Text = LocalProfile.LicenceWorkstation()
    End Sub

    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click
        Dim key As String = CStr(LicenceKeyEntry1.LicenseKey).ToUpperInvariant()
        If Not Regex.IsMatch(key, "\A[A-Z0-9]{4}(?:-[A-Z0-9]{4}){4}\z") Then
            MessageBox.Show(Me, "Enter all five four-character parts of your licence key.", "Gateway Solver registration")
            Return
        End If
        DesktopLinks.Open(Me, "mailto:support@vendor.example?subject=" & Uri.EscapeDataString("Gateway Solver registration") &
                          "&body=" & Uri.EscapeDataString("Licence key: " & key & vbCrLf & "Machine code: " & txtMachineCode.Text))
        Close()
    End Sub

End Class
