Namespace Forms
''' <summary>
''' Shown when the licence service holds no account for the passcode. The user can ask Tamarind for
''' an account or email the sales team; nothing here enables filing.
''' </summary>
Public Class NewAccountFromEasyBuildDialog
    Private ReadOnly _passcode As String
    Private ReadOnly _filingModule As String

    Public Sub New(passcode As String, filingModule As String)
        InitializeComponent()
        _passcode = passcode
        _filingModule = filingModule
        lblMessage.Text = "Tamarind has no Gateway Solver account for this company for " & filingModule & " filing. Request an account below, or email the Tamarind sales team."
    End Sub

    Private Sub btnRequest_Click(sender As Object, e As EventArgs) Handles btnRequest.Click
        ' RequestAccount reports its own failures, so only a confirmed request closes the dialog.
        If AccountDialogSupport.RequestAccount(Me, _filingModule, txtContact.Text, txtEmail.Text, txtCompany.Text, _passcode) Then
            MessageBox.Show(Me, "Tamarind has received your account request.", "Tamarind account")
            Close()
        End If
    End Sub

    Private Sub btnSalesEmail_Click(sender As Object, e As EventArgs) Handles btnSalesEmail.Click
        AccountDialogSupport.OpenSalesEmail(Me, txtCompany.Text)
    End Sub
End Class
End Namespace
