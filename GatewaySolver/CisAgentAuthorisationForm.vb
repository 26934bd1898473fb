Option Explicit On
Option Strict On
Imports System.IO
Imports System.Net.Http
Imports System.Text

''' <summary>Agent-facing local workflow. Gateway credentials are session-only.</summary>
Public Class CisAgentAuthorisationForm

    Const OfficialGuidance = "https://www.gov.uk/guidance/how-to-use-the-online-agent-authorisation-to-get-authorised-as-a-tax-agent"

    ''' <summary>
    ''' current is the open case, or Nothing while the fields are still an unsent draft. working is
    ''' True while an operation runs. saveFailed is True after a received reply could not be written
    ''' to disk, and it blocks every further operation until SaveAgain succeeds. switching and
    ''' previousMode let ModeChanged undo a refused switch of environment.
    ''' </summary>
    Dim current As CisAgentCase, working, saveFailed, switching As Boolean, previousMode As Integer
    ''' <summary>
    ''' Injected sender that takes the envelope and a polling flag and returns the raw reply text.
    ''' Its signature matches PostToEts, and only ETS cases call it.
    ''' </summary>
    ReadOnly sendTest As Func(Of XElement, Boolean, Task(Of String))
    ReadOnly caseDirectory As String

    ''' <summary>
    ''' The designer fields are already built by their initialisers, so this body only lays them out
    ''' in one scrolling column and wires their events.
    ''' </summary>
    Friend Sub New(sender As Func(Of XElement, Boolean, Task(Of String)), directory As String)
        sendTest = sender : caseDirectory = directory
        Text = "CIS agent authorisation" : Font = SystemFonts.MessageBoxFont : AutoScaleMode = AutoScaleMode.Font
        StartPosition = FormStartPosition.CenterParent : MinimumSize = New Size(590, 460) : ClientSize = New Size(800, 740)
        Dim page As New TableLayoutPanel With {.Dock = DockStyle.Fill, .AutoScroll = True, .Padding = New Padding(14), .ColumnCount = 1, .GrowStyle = TableLayoutPanelGrowStyle.AddRows}
        page.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F)) : Controls.Add(page)
        ' InPractice depends on this order: index 0 is the offline practice and index 1 is the
        ' test service.
        mode.Items.AddRange(New Object() {"Offline practice", "HMRC external test service (ETS)"}) : mode.SelectedIndex = 0
        AddRow(page, GatewayPageStyle.CreateHeader("CIS agent authorisation", "Request authority, check progress or enter the code from your client’s letter. Use HMRC’s agent service for a real client.", "verify"))
        GatewayPageStyle.StyleButton(startButton, True)
        Dim entry = Grid()
        Pair(entry, "Environment", mode) : Pair(entry, "Agent name", agentName) : Pair(entry, "IR agent reference", agentRef)
        Pair(entry, "Client or contractor name", clientName) : Pair(entry, "Client's tax office number", office)
        Pair(entry, "Client's tax office reference", officeRef) : Pair(entry, "Client's Accounts Office reference", accounts)
        Pair(entry, "Your reference (optional)", localRef) : AddRow(page, entry)
        credentials.AutoSize = True : credentials.Dock = DockStyle.Fill : credentials.ColumnCount = 2
        credentials.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize)) : credentials.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        Pair(credentials, "SDST test Gateway user ID", login) : Pair(credentials, "SDST test Gateway password", password) : AddRow(page, credentials)
        AddRow(page, approved)
        Dim code = Grid() : Pair(code, "Client's CIS letter code", letter) : AddRow(page, code)
        AddRow(page, ButtonRow(startButton, statusButton, codeButton, reissueButton, pollButton))
        AddRow(page, ButtonRow(exampleButton, openButton, newButton, retrySaveButton, portalButton))
        AddRow(page, readout)
        AddHandler mode.SelectedIndexChanged, AddressOf ModeChanged
        AddHandler exampleButton.Click, Sub() FillExample()
        AddHandler openButton.Click, Sub() OpenCase()
        AddHandler newButton.Click, Sub() NewCase()
        AddHandler portalButton.Click, Sub() OpenPortal()
        AddHandler retrySaveButton.Click, Sub() SaveAgain()
        AddHandler startButton.Click, Sub() BeginOperation("Request")
        AddHandler reissueButton.Click, Sub() BeginOperation("Reissue")
        AddHandler statusButton.Click, Sub() BeginOperation("Status")
        AddHandler codeButton.Click, Sub() BeginOperation("Code")
        AddHandler pollButton.Click, Sub() BeginOperation("Poll")
        AddHandler approved.CheckedChanged, Sub() SetControls()
        AddHandler waitTimer.Tick, Sub() SetControls()
        AddHandler FormClosing, AddressOf ClosingCase
        ' Clears the password and letter code boxes when the form closes so they do not stay in
        ' control memory after the window is gone.
        AddHandler FormClosed, Sub()
                                   waitTimer.Dispose() : password.Clear() : letter.Clear()
                               End Sub
        Describe("Choose the fictional example to try the full workflow without contacting HMRC.") : SetControls()
    End Sub

    Private Shared Function Grid() As TableLayoutPanel
        Dim panel As New TableLayoutPanel With {.AutoSize = True, .Dock = DockStyle.Fill, .ColumnCount = 2}
        panel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize)) : panel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        Return panel
    End Function
    Private Shared Sub Pair(grid As TableLayoutPanel, label As String, box As Control)
        ' Each call adds an auto-sized row and fills both cells. Labels go in column 0 and the
        ' control stretches across column 1, so every field lines up in the same two-column grid.
        Dim row = grid.RowCount : grid.RowCount += 1 : grid.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        grid.Controls.Add(New Label With {.Text = label, .AutoSize = True, .Anchor = AnchorStyles.Left,
            .Margin = New Padding(0, 4, 12, 4)}, 0, row) : box.Dock = DockStyle.Fill : box.Margin = New Padding(2, 2, 2, 3)
        grid.Controls.Add(box, 1, row)
    End Sub
    Private Shared Sub AddRow(page As TableLayoutPanel, control As Control)
        Dim row = page.RowCount : page.RowCount += 1 : page.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        control.Dock = DockStyle.Fill : page.Controls.Add(control, 0, row)
    End Sub
    Private Shared Function ButtonRow(ParamArray buttons() As Button) As FlowLayoutPanel
        Dim row As New FlowLayoutPanel With {.AutoSize = True, .WrapContents = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink}
        For Each button In buttons : button.Padding = New Padding(5, 2, 5, 2) : row.Controls.Add(button) : Next : Return row
    End Function

    Private ReadOnly Property InPractice As Boolean
        Get
            Return mode.SelectedIndex = 0
        End Get
    End Property

    ''' <summary>
    ''' Single place that derives every control's state from current, working, saveFailed, the
    ''' chosen mode and the clock. Every action ends by calling it.
    ''' </summary>
    Private Sub SetControls()
        ' free means no operation is running and no save is outstanding. draft also needs no open
        ' case.
        Dim free = working = False AndAlso saveFailed = False, draft = free AndAlso current Is Nothing
        ' Identity fields can be edited only while drafting. Once a case exists, its agent and
        ' client details stay fixed to that case.
        For Each box In {agentName, agentRef, clientName, office, officeRef, accounts, localRef} : box.ReadOnly = Not draft : Next
        mode.Enabled = draft : credentials.Visible = Not InPractice : approved.Visible = Not InPractice : approved.Enabled = free
        login.ReadOnly = Not free : password.ReadOnly = Not free
        ' Practice is always ready when free. ETS also needs the approval box ticked, a build that
        ' is not a preview, and a valid publisher configuration.
        Dim ready = free AndAlso (InPractice OrElse (approved.Checked AndAlso Not ReleaseConfiguration.IsPreview AndAlso PublisherReady()))
        ' A status of code-accepted counts as finished, so it turns off request, status, reissue
        ' and code entry for good.
        Dim haveRequest = current IsNot Nothing AndAlso current.RequestID <> "", pending = current IsNot Nothing AndAlso current.PendingOperation <> "", issued = current IsNot Nothing AndAlso current.StatusCode = "code-accepted"
        startButton.Enabled = ready AndAlso Not pending AndAlso Not haveRequest AndAlso Not issued
        statusButton.Enabled = ready AndAlso haveRequest AndAlso Not pending AndAlso Not issued : reissueButton.Enabled = statusButton.Enabled : codeButton.Enabled = statusButton.Enabled
        letter.ReadOnly = Not codeButton.Enabled
        ' Polling opens only after the case's PollAfter time. waitTimer fires every second while
        ' the wait is running, which re-runs this method and turns the button on once the time has
        ' passed.
        pollButton.Enabled = ready AndAlso pending AndAlso current.CorrelationID <> "" AndAlso Date.UtcNow >= current.PollAfter
        ' The example is offered only in practice with no open case. Reopening saved cases is
        ' offered only in ETS, because practice cases are never written to disk.
        exampleButton.Enabled = free AndAlso InPractice AndAlso current Is Nothing : newButton.Enabled = free : openButton.Enabled = free AndAlso Not InPractice
        retrySaveButton.Visible = saveFailed : retrySaveButton.Enabled = saveFailed AndAlso Not working
        portalButton.Enabled = Not working : waitTimer.Enabled = pending AndAlso current.CorrelationID <> "" AndAlso Date.UtcNow < current.PollAfter
    End Sub
    Private Shared Function PublisherReady() As Boolean
        ' \A and \z anchor the whole string, so the value must be exactly four digits. For
        ' example, "1234" passes, while "12345", "123" and "1234" followed by a newline all fail.
        ' The value "0000" is also rejected.
        Return ReleaseConfiguration.HasPublisherConfiguration AndAlso System.Text.RegularExpressions.Regex.IsMatch(ReleaseConfiguration.VendorId, "\A[0-9]{4}\z") AndAlso ReleaseConfiguration.VendorId <> "0000"
    End Function

    Private Sub ModeChanged(sender As Object, e As EventArgs)
        ' Setting SelectedIndex back to previousMode raises this event again. The switching flag
        ' makes that re-entry return at once.
        If switching Then Return
        If Not CanDiscardDraft() Then
            switching = True : mode.SelectedIndex = previousMode : switching = False : Return
        End If
        ' Any accepted change of mode wipes the case and all fields, so practice details and
        ' credentials never carry over into ETS, or the other way round.
        previousMode = mode.SelectedIndex : ClearFields() : Describe(If(InPractice, "Practice makes no network request.", If(ReleaseConfiguration.IsPreview OrElse Not PublisherReady(), "ETS sending is unavailable in this preview or placeholder publisher configuration. Practice and the HMRC guidance link are available.", "Enter only service-specific SDST credentials and a test client's known facts. Government Gateway credentials from Options are never copied here."))) : SetControls()
    End Sub
    Private Sub ClearFields()
        current = Nothing : saveFailed = False
        ' Includes login, password and letter, so an accepted discard also removes credentials and
        ' any typed code.
        For Each buffer In {agentName, agentRef, clientName, office, officeRef, accounts, localRef, login, password, letter} : buffer.Clear() : Next : approved.Checked = False
    End Sub
    Private Function CanDiscardDraft() As Boolean
        ' An open case is dropped with no prompt. Only typed text with no case behind it asks
        ' first, and the dialog defaults to No.
        Return current IsNot Nothing OrElse Not {agentName, agentRef, clientName, office, officeRef, accounts, localRef, login, password, letter}.Any(Function([field]) [field].TextLength > 0) OrElse MessageBox.Show(Me, "Discard the details entered for this unsent case?", "Unsent CIS authorisation details", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes
    End Function
    Private Sub NewCase()
        ' Refused while a reply is still unsaved, so a new case cannot replace the one holding
        ' that result.
        If working OrElse saveFailed OrElse Not CanDiscardDraft() Then Return
        ClearFields() : Describe("Enter the agent and client for the new case. Previously saved ETS cases can be reopened.") : SetControls()
    End Sub
    Private Sub FillExample()
        If working OrElse Not InPractice OrElse current IsNot Nothing Then Return
        agentName.Text = "Example Practice Bureau" : agentRef.Text = "000000" : clientName.Text = "Fictional Demo Contractor"
        office.Text = "000" : officeRef.Text = "DEMO" : accounts.Text = "000PA00000000" : localRef.Text = "DEMO"
        Describe("Choose Request authorisation, then Check status. Practice issues the fictional letter code CS00000000.") : SetControls()
    End Sub
    Private Sub OpenCase()
        If working OrElse saveFailed OrElse InPractice Then Return
        Using dialog As New OpenFileDialog With {.Filter = "Protected ETS case (*.gsa)|*.gsa", .CheckFileExists = True, .Title = "Open a CIS agent-authorisation ETS case", .FileName = ""}
            If IO.Directory.Exists(caseDirectory) Then dialog.InitialDirectory = caseDirectory
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Return
            Try
                ' The file must sit directly in caseDirectory. The full directory path is compared
                ' without regard to case, so a copy in another folder or a subfolder is refused.
                ' The catch below replaces this message with its own text.
                If Not String.Equals(IO.Path.GetDirectoryName(IO.Path.GetFullPath(dialog.FileName)), caseDirectory, StringComparison.OrdinalIgnoreCase) Then Throw New IO.InvalidDataException("Open the original file from your local ETS case folder.")
                ' The file is loaded before the discard prompt. A file that fails to load
                ' therefore never costs the user the current draft.
                Dim item = CisAgentCase.Load(dialog.FileName) : If Not CanDiscardDraft() Then Return
                ClearFields() : current = item : agentName.Text = item.Agent : agentRef.Text = item.AgentReference
                clientName.Text = item.ClientName : office.Text = item.OfficeNumber : officeRef.Text = item.OfficeReference
                accounts.Text = item.AccountsOffice : localRef.Text = item.YourReference : Describe("Saved case opened. Re-enter the test agent credentials to perform another action.")
            Catch ex As Exception
                Describe("The protected ETS case could not be opened. Use the original Windows account and case folder.")
            End Try
        End Using : SetControls()
    End Sub
    Private Sub SaveAgain()
        ' Does nothing unless an earlier save failed. On success it clears saveFailed, which frees
        ' the form again.
        If Not saveFailed OrElse working OrElse current Is Nothing Then Return
        Try
            current.Save(caseDirectory) : saveFailed = False : Describe("The ETS case has been saved on this Windows account.")
        Catch ex As Exception
            Describe("The case could not be saved. Keep this window open and check the local folder or open case.")
        End Try
        SetControls()
    End Sub
    Private Sub OpenPortal()
        DesktopLinks.Open(Me, OfficialGuidance, False)
    End Sub
    Private Function MakeCase() As CisAgentCase
        ' The case takes its Practice flag from the mode at the moment it is built, and that flag
        ' then decides how every later step of BeginOperation is handled.
        Return New CisAgentCase(InPractice, agentName.Text, agentRef.Text, clientName.Text, office.Text, officeRef.Text, accounts.Text, localRef.Text)
    End Function
    ''' <summary>
    ''' Builds a fake reply envelope from the case's pending operation. Receive then parses it the
    ''' same way as a network reply.
    ''' </summary>
    Private Shared Function PracticeReply(item As CisAgentCase, code As String) As String
        Dim gov = CisAgentCase.Gov, responseNs = CisAgentCase.ResponseNs
        ' Only a code attempt can fail here. For example, entering CS00000000 gives a response
        ' with no body, and any other code gives an error envelope with number 1.
        Dim failCode = item.PendingOperation = "Code" AndAlso code <> "CS00000000"
        ' Each reply carries a new random correlation ID in 32-digit hex form with no hyphens,
        ' plus a GatewayTest marker.
        Dim outcome = New XElement(gov + "GovTalkMessage", New XElement(gov + "Header",
            New XElement(gov + "MessageDetails", New XElement(gov + "Class", "IR-AA-PAYE"),
            New XElement(gov + "Qualifier", If(failCode, "error", "response")), New XElement(gov + "Function", "submit"),
            New XElement(gov + "CorrelationID", Guid.NewGuid().ToString("N")), New XElement(gov + "GatewayTest", "1"))))
        If failCode Then
            outcome.Add(New XElement(gov + "GovTalkDetails", New XElement(gov + "GovTalkErrors", New XElement(gov + "Error", New XElement(gov + "Number", "1")))))
        ElseIf item.PendingOperation = "Request" OrElse item.PendingOperation = "Reissue" Then
            ' Request returns request ID ending in 01, and Reissue returns the one ending in 02.
            outcome.Add(New XElement(gov + "Body", New XElement(responseNs + "AgentResponse", New XElement(responseNs + "Add", New XElement(responseNs + "AuthRequestID", If(item.PendingOperation = "Request", "100000000000000001", "100000000000000002"))))))
        ElseIf item.PendingOperation = "Status" Then
            outcome.Add(New XElement(gov + "Body", New XElement(responseNs + "AgentResponse", New XElement(responseNs + "Status", New XElement(responseNs + "Response", "code-issued")))))
        End If
        Return outcome.ToString(SaveOptions.DisableFormatting)
    End Function
    Private Sub Describe(message As String)
        ' The readout is rebuilt from scratch each time: the message first, then a summary of the
        ' case if one is open.
        Dim lines As New List(Of String) From {message}
        If current IsNot Nothing Then
            lines.Add("Agent: " & current.Agent & " · Client: " & current.ClientName & " · CIS " & current.OfficeNumber & "/" & current.OfficeReference)
            If current.RequestID <> "" Then lines.Add("HMRC authorisation request ID: " & current.RequestID)
            If current.PendingOperation <> "" Then
                ' A pending operation with no correlation ID means the send was never
                ' acknowledged, so the user is told to check the agent service rather than retry.
                lines.Add(If(current.CorrelationID = "", "Outcome unconfirmed. Check the agent service before starting another request.", "Acknowledged. Use Check pending response after the permitted wait. Conversation: " & current.CorrelationID))
            Else
                Select Case current.StatusCode
                    Case "requested"
                        lines.Add("Request received. The client should look for HMRC's letter. Keep the request ID.")
                    Case "awaiting-issue"
                        lines.Add("HMRC is preparing the letter. Check status later.")
                    Case "code-issued"
                        lines.Add("A letter has been issued. Enter its code only with the client's permission.")
                    Case "unable-to-issue"
                        lines.Add("HMRC could not issue a code. Check the client's details with them.")
                    Case "incorrect-code", "rejected"
                        lines.Add("The operation was rejected. Check the request, client and letter before another attempt.")
                    Case "code-accepted"
                        lines.Add("The code was accepted for this case. Check the client list in HMRC's agent service.")
                End Select
            End If
        End If
        readout.Lines = lines.ToArray
    End Sub
    Private Sub ClosingCase(sender As Object, e As FormClosingEventArgs)
        ' A running operation always blocks closing, whatever the reason for the close.
        If working Then e.Cancel = True : Return
        ' The unsaved-reply prompt appears only when the user closes the window. Closes started by
        ' Windows or the application skip it, and so does the discard check below.
        If saveFailed AndAlso e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = MessageBox.Show(Me, "The latest result has not been saved. Close without saving it?", "Unsaved case", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) <> DialogResult.Yes
            Return
        End If
        If e.CloseReason = CloseReason.UserClosing Then e.Cancel = Not CanDiscardDraft()
    End Sub
    ''' <summary>
    ''' Async Sub, so every failure must be caught inside. The Finally clears working and refreshes
    ''' the controls on every path, including the early Return at the confirmation dialog.
    ''' </summary>
    Private Async Sub BeginOperation(operation As String)
        If working OrElse saveFailed Then Return
        Dim mayRemove = False, localChange = False
        Try
            ' Reuses the open case. Otherwise it builds a new one from the fields, which becomes
            ' current only after the checks and confirmation below.
            Dim local = If(current, MakeCase())
            Dim polling = operation = "Poll"
            Dim code As XElement = Nothing
            If polling Then
                If local.CorrelationID = "" OrElse Date.UtcNow < local.PollAfter Then Throw New InvalidDataException("Wait for the acknowledged test conversation before polling.")
            Else
                ' Builds the body before any confirmation or change of state, so an exception from
                ' Body surfaces before working is set.
                code = local.Body(operation, letter.Text.Trim(), Date.Today)
            End If
            Dim replyText As String, retry As String
            If Not local.Practice Then
                ' The same conditions as ready in SetControls are checked again here, because the
                ' buttons could be out of step with the form's state.
                If ReleaseConfiguration.IsPreview OrElse Not PublisherReady() OrElse Not approved.Checked Then Throw New InvalidDataException("A configured ESS release and agent-authorisation SDST test credentials are required for ETS.")
                If String.IsNullOrWhiteSpace(login.Text) OrElse String.IsNullOrWhiteSpace(password.Text) Then Throw New InvalidDataException("Enter your SDST test agent user ID and password for this case.")
                If local.AgentReference = "000000" OrElse local.OfficeNumber = "000" Then Throw New InvalidDataException("Fictional practice details cannot be sent to ETS.")
                ' Despite its name, retry holds the text of the confirmation dialog. It lists
                ' exactly what will be sent, and the dialog defaults to No.
                retry = "HMRC external test service" & Environment.NewLine & "Action: " & operation & Environment.NewLine & "Agent: " & local.Agent & " (" & local.AgentReference & ")" & Environment.NewLine & "Client: " & local.ClientName & " (" & local.OfficeNumber & "/" & local.OfficeReference & ")" & Environment.NewLine & "Accounts Office reference: " & local.AccountsOffice & If(local.RequestID = "", "", Environment.NewLine & "Authorisation request: " & local.RequestID) & Environment.NewLine & Environment.NewLine & "Send this test operation?"
                If MessageBox.Show(Me, retry, "Confirm ETS operation", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Return
            End If
            working = True : current = local : SetControls()
            If Not polling Then
                ' Start marks the operation on the case. From here on, a failure before sending
                ' must undo that mark in the catch.
                code = local.Start(operation, letter.Text.Trim(), Date.Today) : localChange = True
            End If
            If local.Practice Then
                replyText = PracticeReply(local, letter.Text.Trim())
            Else
                Dim envelope = local.TestEnvelope(code, login.Text.Trim(), password.Text, ReleaseConfiguration.VendorId)
                ' The pending state is written to disk before sending, so a crash during the call
                ' still leaves a case that shows the operation. Polling starts nothing new, so it
                ' skips this save.
                If Not polling Then local.Save(caseDirectory)
                ' Past this point the request may have reached the service, so a failure can no
                ' longer be undone locally.
                mayRemove = True
                replyText = Await sendTest(envelope, polling)
            End If
            ' The letter code is cleared as soon as any reply arrives, before it is parsed.
            letter.Clear() : local.Receive(replyText, Date.UtcNow)
            If Not local.Practice Then
                Try
                    local.Save(caseDirectory)
                Catch ex As Exception
                    ' Returns with saveFailed set. The Finally still clears working, and the form
                    ' then stays locked apart from Retry saving case.
                    saveFailed = True : Describe("A response was received but the local case could not be saved. Keep this window open and use Retry saving case.") : Return
                End Try
            End If
            Describe(If(local.Practice, "Offline simulation.", "HMRC external test service."))
        Catch ex As Exception
            ' Rolls back only an unsent ETS change. If the case then holds no request ID and no
            ' status, it was brand new and is dropped.
            If localChange AndAlso Not mayRemove AndAlso current IsNot Nothing AndAlso Not current.Practice Then
                current.CancelUnsent()
                If current.RequestID = "" AndAlso current.StatusCode = "" Then current = Nothing
            End If
            ' Validation messages are shown as written. Other failures get a message chosen by
            ' whether sending had already begun.
            Describe(If(TypeOf ex Is InvalidDataException, ex.Message, If(mayRemove, "The operation's outcome is uncertain. Keep this case and check HMRC before another request or code attempt.", "The operation could not be prepared or saved. Check the details and reopen the original case if it already exists.")))
        Finally
            working = False : SetControls()
        End Try
    End Sub
    ''' <summary>Posts the inert HMRC test-submission body without following redirects and accepts only queued or structured service rejections.</summary>
    Friend Shared Async Function PostToEts(envelope As XElement, polling As Boolean, Optional transport As HttpMessageHandler = Nothing) As Task(Of String)
        Dim handler = transport
        If handler Is Nothing Then
            handler = New HttpClientHandler With {.AllowAutoRedirect = False}
        End If
        ' The client disposes whichever handler it was given when this Using ends. A reply larger
        ' than 2 MiB (2,097,152 bytes) or a wait past 30 seconds throws, and BeginOperation
        ' reports that as an uncertain outcome.
        Using client = New HttpClient(handler) With {.Timeout = TimeSpan.FromSeconds(30), .MaxResponseContentBufferSize = 2 * 1024 * 1024}
            Using content = New StringContent(envelope.ToString(SaveOptions.DisableFormatting), Encoding.UTF8, "text/xml")
                ' Polls and submissions go to separate endpoints. ConfigureAwait(False) is fine
                ' here because nothing in this method touches the form.
                Using response = Await client.PostAsync(If(polling, "https://test-transaction-engine.tax.service.gov.uk/poll", "https://test-transaction-engine.tax.service.gov.uk/submission"), content).ConfigureAwait(False)
                    ' IsSuccessStatusCode covers only 200 to 299, so redirects are caught here
                    ' with their own uncertain-outcome message.
                    If CInt(response.StatusCode) >= 300 AndAlso CInt(response.StatusCode) <= 399 Then Throw New InvalidDataException("The test service returned a redirect. Its outcome is unknown.")
                    Dim reply = Await response.Content.ReadAsStringAsync().ConfigureAwait(False)
                    ' A non-success status is accepted only when the body is a structured error
                    ' envelope, so Receive can record it as a rejection. Any other failure status
                    ' is treated as unknown.
                    If Not response.IsSuccessStatusCode AndAlso Not CisAgentCase.IsErrorEnvelope(reply) Then Throw New InvalidDataException("The test service did not return a structured rejection. The outcome is unknown.")
                    Return reply
                End Using
            End Using
        End Using
    End Function
End Class
