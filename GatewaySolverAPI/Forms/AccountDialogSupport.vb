Imports System.Net.Mail
Imports GatewaySolverAPI.LicenseCheckWCF
Namespace Forms
''' <summary>
''' Holds the account-request and sales-email helpers. Both use the same offline-preview switch, so
''' a preview run can call hooks set on the current AppDomain instead of reaching the service or the
''' shell.
''' </summary>
Friend Module AccountDialogSupport
    Private ReadOnly Property IsOfflinePreview As Boolean
        Get
            ' Comparing the stored value with a boxed True means only a Boolean True turns preview
            ' on; a missing key or a value of any other type gives False.
            Return Equals(AppDomain.CurrentDomain.GetData("GatewaySolver.OfflinePreview"), True)
        End Get
    End Property
    Friend Function RequestAccount(owner As Form, filingModule As String, contact As String, email As String, company As String, passcode As String) As Boolean
        ' The names are checked before the email, so a blank name is reported even when the email
        ' is also invalid.
        If String.IsNullOrWhiteSpace(contact) OrElse String.IsNullOrWhiteSpace(company) Then
            MessageBox.Show(owner, "Enter your contact name and company name.", "Tamarind account")
            Return False
        End If
        Try
            Dim address As New MailAddress(If(email, String.Empty).Trim())
            If Not String.Equals(address.Address, email.Trim(), StringComparison.OrdinalIgnoreCase) Then Throw New FormatException()
        Catch ex As Exception When TypeOf ex Is ArgumentException OrElse TypeOf ex Is FormatException
            MessageBox.Show(owner, "Enter one valid contact email address.", "Tamarind account")
            Return False
        End Try
        Try
            ' The Finally block always restores the cursor, including after the early Return when
            ' the preview hook is missing.
            owner.UseWaitCursor = True
            If IsOfflinePreview Then
                ' TryCast gives Nothing when the hook is absent or has a different delegate
                ' signature, and both cases end in the unavailable message.
                Dim request = TryCast(AppDomain.CurrentDomain.GetData("GatewaySolver.PreviewAccountRequest"), Action(Of String, String, String, String, String))
                If request Is Nothing Then
                    MessageBox.Show(owner, "Tamarind account requests are unavailable in the offline preview.", "Tamarind account")
                    Return False
                End If
                ' The passcode is passed as given, while the other three text fields are trimmed.
                request(filingModule, contact.Trim(), email.Trim(), company.Trim(), passcode)
            Else
                Using service As New LicenseCheckClient()
                    service.RequestGatewaySolverAccount(filingModule, contact.Trim(), email.Trim(), company.Trim(), passcode)
                End Using
            End If
            Return True
        Catch ex As Exception
            MessageBox.Show(owner, "Tamarind could not confirm the account request. Contact Tamarind before trying again if the request may already have reached us.", "Tamarind account")
            Return False
        Finally
            owner.UseWaitCursor = False
        End Try
    End Function
    Friend Sub OpenSalesEmail(owner As Form, company As String)
        Dim subject As String = "Gateway Solver account request"
        ' For example, a company of " Acme " gives "Gateway Solver account request for Acme".
        If Not String.IsNullOrWhiteSpace(company) Then subject &= " for " & company.Trim()
        ' EscapeDataString percent-encodes the subject, so spaces become %20 in the mailto URI.
        Dim address As String = "mailto:sales@tamarind.example?subject=" & Uri.EscapeDataString(subject)
        Try
            Dim startInfo As New ProcessStartInfo(address) With {.UseShellExecute = True}
            ' Mono cannot shell-open an address itself; the desktop's opener (xdg-open) takes it.
            If Environment.OSVersion.Platform = PlatformID.Unix Then startInfo = New ProcessStartInfo("xdg-open", """" & address & """") With {.UseShellExecute = False}
            If IsOfflinePreview Then
                Dim shell = TryCast(AppDomain.CurrentDomain.GetData("GatewaySolver.PreviewShell"), Action(Of ProcessStartInfo))
                ' In preview with no shell hook, nothing opens and no message is shown.
                If shell IsNot Nothing Then shell(startInfo)
            Else
                Process.Start(startInfo)
            End If
        Catch ex As Exception
            MessageBox.Show(owner, "You can email sales@tamarind.example to request a Tamarind account.", "Tamarind account")
        End Try
    End Sub
End Module
End Namespace
