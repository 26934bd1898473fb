Public Class ErrorReport

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds a mailto URI and lets the shell open it in the default mail program, so nothing is
    ''' sent from here. The trimmed address goes into cc only when it is non-blank. The address and
    ''' error dump pass through Uri.EscapeDataString so characters like &amp; or line breaks cannot
    ''' split the query, and each %0A is an already-encoded line feed.
    ''' </summary>
    Private Sub cmdSubmitFeedback_Click(sender As Object, e As EventArgs) Handles cmdSubmitFeedback.Click
        Try
            If emailaddress.Text.Trim <> "" Then
                System.Diagnostics.Process.Start("mailto:support@helpdesk.example" & "?cc=" & Uri.EscapeDataString(emailaddress.Text.Trim) & "&subject=Unhandled error in Gateway Solver&body=Please write a few words to tell us how to reproduce your problem and we'll look into it immediately.%0A%0A%0A%0AError Dump:" & Uri.EscapeDataString(lblError.Text & lblInnerError.Text))
            Else
                System.Diagnostics.Process.Start("mailto:support@helpdesk.example" & "?subject=Unhandled error in Gateway Solver&body=Please write a few words to tell us how to reproduce your problem and we'll look into it immediately.%0A%0A%0A%0AError Dump:" & Uri.EscapeDataString(lblError.Text & lblInnerError.Text))

            End If

        Catch ex As Exception
            ReportException(ex)
            QuabeLio.ESS_Generic.ESSMessage(QuabeLio.ESS_Generic.DialogType.OK, "Your error report could not be sent!", "There was a problem sending your message. Are you connected to the internet? Please try again later, and ensure that you have provided a valid email address" & vbCrLf & vbCrLf & ex.Message.ToString, QuabeLio.ESS_Generic.DialogImage.Information, "", "")
        Finally
            ' Runs after success or failure, so the dialog always closes once the button is
            ' pressed, even if opening the mail program threw.
            Me.Cursor = Cursors.Default
            Me.Close()
        End Try
        
    End Sub

    Private Sub cmdCopyToClipboard_Click(sender As Object, e As EventArgs) Handles cmdCopyToClipboard.Click

        ' Puts two line breaks between summary and details, which the mail body above does not.
        My.Computer.Clipboard.SetText(lblError.Text & vbCrLf & vbCrLf & lblInnerError.Text)

    End Sub

    Private Sub Cancel_Button_Click_1(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        ' Closing a modal dialog without setting DialogResult returns Cancel to the caller.
        Close()

    End Sub
End Class
