Namespace Forms
''' <summary>
''' Shown when the account for the passcode has expired. The user can ask Tamarind to renew it or
''' email the sales team; nothing here extends the expiry or enables filing.
''' </summary>
Public Class AccountExpiredDialog
    Private ReadOnly _passcode As String
    Private ReadOnly _filingModule As String

    Public Sub New(company As String, passcode As String, expiry As Date, filingModule As String)
        InitializeComponent()
        _passcode = passcode
        _filingModule = filingModule
        txtCompany.Text = company
        lblMessage.Text = "The Tamarind account for this company expired on " & expiry.ToString("d MMMM yyyy") & ", so " & filingModule & " filing is not available. Request a renewal below, or email the Tamarind sales team."
    End Sub

    Private Sub btnRequest_Click(sender As Object, e As EventArgs) Handles btnRequest.Click
        ' RequestAccount reports its own failures, so only a confirmed request closes the dialog.
        If AccountDialogSupport.RequestAccount(Me, _filingModule, txtContact.Text, txtEmail.Text, txtCompany.Text, _passcode) Then
            MessageBox.Show(Me, "Tamarind has received your renewal request.", "Tamarind account")
            Close()
        End If
    End Sub

    Private Sub btnSalesEmail_Click(sender As Object, e As EventArgs) Handles btnSalesEmail.Click
        AccountDialogSupport.OpenSalesEmail(Me, txtCompany.Text)
    End Sub
End Class
End Namespace
