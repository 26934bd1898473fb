''' <summary>
''' Fixed-size information dialog with a message, a header and a button row. Its only action is to
''' hand a mailto address to a delegate supplied by the caller.
''' </summary>
Friend Class SqlImportInformationForm
    Inherits Form

    ''' <summary>
    ''' The form never opens mail itself; it calls openMail, and if that throws it shows a message
    ''' box with the address to write to.
    ''' </summary>
    Friend Sub New(openMail As Action(Of String))
        Text = "SQL import is not configured"
        StartPosition = FormStartPosition.CenterParent
        FormBorderStyle = FormBorderStyle.FixedDialog
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        Font = New Drawing.Font("Segoe UI", 10.0!)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Drawing.Size(574, 195)

        Dim message As New Label With {.Text = "Contoso Labs can arrange a custom integration to import monthly payments from your own data sources. Contact support to discuss the source and the fields you need.", .Dock = DockStyle.Fill, .Padding = New Padding(14), .AutoSize = False}
        Dim buttons As New FlowLayoutPanel With {.AutoSize = True, .Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Padding = New Padding(8)}
        Dim closeButton As New Button With {.Text = "&Close", .AutoSize = True, .DialogResult = DialogResult.Cancel, .TabIndex = 0}
        Dim supportButton As New Button With {.Text = "Contact &support", .AutoSize = True, .TabIndex = 1}
        AddHandler supportButton.Click, Sub()
                                            Try
                                                ' Spaces in the subject are percent-encoded as %20
                                                ' so the mailto URI stays valid.
                                                openMail("mailto:support@contoso.example?subject=Gateway%20Solver%20custom%20SQL%20import")
                                            Catch ex As Exception
                                                MessageBox.Show(Me, "Email support@contoso.example to discuss a custom SQL import.", "Contact Contoso Labs")
                                            End Try
                                        End Sub
        buttons.Controls.AddRange({closeButton, supportButton})
        GatewayPageStyle.StyleButton(supportButton, True)
        GatewayPageStyle.StyleButton(closeButton, False)

        ' WinForms docks controls added later first, so the Fill label added first gets only the
        ' space left after the header and the bottom button row.
        Controls.Add(message)
        Controls.Add(GatewayPageStyle.CreateHeader("Custom data import", "SQL import is not configured for this installation.", "settings"))
        Controls.Add(buttons)
        ' Enter and Escape both close the dialog, so no key press starts the support email.
        AcceptButton = closeButton
        CancelButton = closeButton
        ' Focus is moved to Close when the form appears, so the default focus is never on the
        ' support button.
        AddHandler Shown, Sub() closeButton.Focus()
    End Sub

End Class
