Partial Class CisAgentAuthorisationForm
    Inherits Form

    ReadOnly mode As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    ReadOnly agentName As New TextBox
    ReadOnly agentRef As New TextBox With {.MaxLength = 6}
    ReadOnly clientName As New TextBox
    ReadOnly office As New TextBox With {.MaxLength = 3}
    ReadOnly officeRef As New TextBox With {.MaxLength = 10}
    ReadOnly accounts As New TextBox With {.MaxLength = 13}
    ReadOnly localRef As New TextBox With {.MaxLength = 16}
    ReadOnly login As New TextBox
    ReadOnly password As New TextBox With {.UseSystemPasswordChar = True}
    ReadOnly letter As New TextBox With {.UseSystemPasswordChar = True, .MaxLength = 10}
    ReadOnly approved As New CheckBox With {.AutoSize = True, .Text = "SDST supplied these test credentials for Agent Authorisation. I am using test client details."}
    ReadOnly readout As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical, .MinimumSize = New Size(50, 86)}
    ReadOnly startButton As New Button With {.Text = "Request authorisation", .AutoSize = True}
    ReadOnly statusButton As New Button With {.Text = "Check status", .AutoSize = True}
    ReadOnly codeButton As New Button With {.Text = "Enter letter code", .AutoSize = True}
    ReadOnly reissueButton As New Button With {.Text = "Request another letter", .AutoSize = True}
    ReadOnly pollButton As New Button With {.Text = "Check pending response", .AutoSize = True}
    ReadOnly exampleButton As New Button With {.Text = "Load fictional example", .AutoSize = True}
    ReadOnly openButton As New Button With {.Text = "Open saved ETS case", .AutoSize = True}
    ReadOnly newButton As New Button With {.Text = "New case", .AutoSize = True}
    ReadOnly portalButton As New Button With {.Text = "Open HMRC agent service guidance", .AutoSize = True}
    ReadOnly retrySaveButton As New Button With {.Text = "Retry saving case", .AutoSize = True}
    ReadOnly waitTimer As New Timer With {.Interval = 1000}
    ReadOnly credentials As New TableLayoutPanel
End Class
