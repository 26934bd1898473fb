Imports System.IO

''' <summary>Checks for an outstanding asynchronous reply before replacing a protected return.</summary>
Friend NotInheritable Class CisRecoveryQueueForm

    ''' <summary>
    ''' Only queue and data errors show their own message. Any other exception becomes a general
    ''' hint, so its details are not shown in the dialog.
    ''' </summary>
    Private Shared Function FriendlyFailure(ex As Exception) As String
        Return If(TypeOf ex Is QueueProblem OrElse TypeOf ex Is InvalidDataException, ex.Message,
                  "Check the connection, current Windows profile and access to protected filing history.")
    End Function

    ''' <summary>
    ''' Returns True at once when the list succeeds and is empty; otherwise the dialog must end with
    ''' OK. A failed listing also makes LoadList return False, so the dialog shows the error instead
    ''' of skipping the check.
    ''' </summary>
    Friend Shared Function BeforeSend(owner As IWin32Window, record As XElement, directory As String) As Boolean
        ' Called before the queue is contacted. ContinueFiling calls it again just before
        ' returning OK.
        ReturnHistory.RequireAvailableForSend(directory, record)
        Using form As New CisRecoveryQueueForm(record, directory, True, New CisRecoveryQueue(AddressOf HMRC_ListMessages.DeliverRequest, Function() ReleaseConfiguration.VendorId))
            If form.LoadList() Then Return True
            Return form.ShowDialog(owner) = DialogResult.OK
        End Using
    End Function

    Private ReadOnly original As XElement
    Private ReadOnly folder As String
    Private ReadOnly initialSend As Boolean
    Private ReadOnly client As CisRecoveryQueue
    ''' <summary>
    ''' Set only after CheckSaved matched every listed reply to another contractor, and cleared by
    ''' ResetCheck. ContinueFiling accepts it in place of the confirmation checkbox.
    ''' </summary>
    Private accounted As Boolean

    ''' <summary>
    ''' For a new send, the checkbox, the saved-receipts button and the continue button are shown.
    ''' Otherwise the dialog only finds and stores a receipt.
    ''' </summary>
    Friend Sub New(record As XElement, directory As String, newSubmission As Boolean, queue As CisRecoveryQueue)
        original = record
        folder = directory
        initialSend = newSubmission
        client = queue
        Text = If(newSubmission, "Check other CIS filings", "Find the HMRC receipt")
        StartPosition = FormStartPosition.CenterParent
        MinimumSize = New Size(640, 450)
        ClientSize = New Size(830, 520)
        Font = GatewayPageStyle.BodyFont
        AutoScaleMode = AutoScaleMode.Dpi

        ' The five rows are: header, conversation list (60%), result text (40%), confirmation
        ' checkbox, and buttons.
        Dim layout As New TableLayoutPanel() With {
            .Dock = DockStyle.Fill, .AutoScroll = True, .ColumnCount = 1, .RowCount = 5, .Padding = New Padding(12),
            .BackColor = GatewayPageStyle.Canvas}
        layout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        layout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        layout.RowStyles.Add(New RowStyle(SizeType.Percent, 60.0F))
        layout.RowStyles.Add(New RowStyle(SizeType.Percent, 40.0F))
        layout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        layout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        Dim subtitle As String = CStr(record.Attribute("company")) & "  ·  Tax month ending " & CStr(record.Attribute("period")) &
            "  ·  HMRC " & CStr(record.Attribute("environment"))
        layout.Controls.Add(GatewayPageStyle.CreateHeader(Text, subtitle, "history"), 0, 0)
        conversations.Columns.Add("Received", 155)
        conversations.Columns.Add("HMRC reference", 260)
        conversations.Columns.Add("Queue status", 165)
        layout.Controls.Add(conversations, 0, 1)
        layout.Controls.Add(outcome, 0, 2)
        confirmed.Visible = newSubmission
        layout.Controls.Add(confirmed, 0, 3)
        Dim panel As New FlowLayoutPanel() With {.Dock = DockStyle.Fill, .AutoSize = True, .WrapContents = True}
        Dim listButton As New Button() _
            With {.Text = "&List conversations", .Name = "ListCisConversations", .AutoSize = True}
        Dim closeButton As New Button() _
            With {.Text = If(newSubmission, "&Cancel", "&Close"), .DialogResult = DialogResult.Cancel, .AutoSize = True}
        saved.Visible = newSubmission
        ' Only the verify button gets True as the second styling argument.
        For Each actionButton In {listButton, verify, saved, proceed, closeButton}
            GatewayPageStyle.StyleButton(actionButton, actionButton Is verify)
            panel.Controls.Add(actionButton)
        Next
        verify.Enabled = False
        proceed.Visible = newSubmission
        layout.Controls.Add(panel, 0, 4)
        Controls.Add(layout)
        ' Escape and the close button both end the dialog with Cancel, so BeforeSend then returns
        ' False.
        CancelButton = closeButton

        AddHandler listButton.Click, AddressOf ListClicked
        AddHandler conversations.SelectedIndexChanged, AddressOf SelectionChanged
        AddHandler verify.Click, AddressOf CheckClicked
        AddHandler saved.Click, AddressOf CheckSavedClicked
        AddHandler confirmed.CheckedChanged, AddressOf ConfirmationChanged
        AddHandler proceed.Click, AddressOf ContinueClicked
        outcome.Text = "List conversations using the original " &
            "Gateway user and environment. A final receipt must match this return’s IRmark."
    End Sub

    ''' <summary>
    ''' Returns True only when the listing succeeds and is empty. A non-empty list or any failure
    ''' returns False, which leaves the send decision to the dialog.
    ''' </summary>
    Friend Function LoadList() As Boolean
        ' Clears any earlier saved-receipt result, because the new list may differ from the one
        ' that result covered.
        ResetCheck()
        saved.Enabled = False
        conversations.Items.Clear()
        confirmed.Checked = False
        verify.Enabled = False
        Try
            UseWaitCursor = True
            Dim rows = client.List(original, folder)
            For Each row In rows
                ' Each item keeps its row in Tag, which ListedRows and CheckSelected read back.
                conversations.Items.Add(
                    New ListViewItem(New String() {row.Timestamp, row.Reference, row.Status}) With {.Tag = row})
            Next
            If rows.Count = 0 Then
                outcome.Text =
                    "No outstanding CIS300 conversation was identified for this Gateway user. Another " &
                    "workstation may already have collected a reply, or used different credentials. A " &
                    "missing message cannot establish what HMRC received."
                If Not initialSend Then _
                    outcome.AppendText(Environment.NewLine &
                                       "Keep the attempt in history. Check the contractor’s HMRC " &
                                       "filing record and contact Support if the outcome remains uncertain.")
                Return True
            End If
            ' Comparing other contractors' receipts is offered only for a new send and only while
            ' the checkbox is still enabled. CheckSelected disables the checkbox once this
            ' return's own receipt is saved.
            saved.Enabled = initialSend AndAlso confirmed.Enabled
            outcome.Text = "This Gateway user has outstanding CIS300 conversations. Select one to check " &
                "for this return’s receipt."
            If saved.Enabled Then outcome.AppendText(
                Environment.NewLine & "If you file for several contractors, choose Check saved receipts " &
                "to compare the replies with other contractors’ accepted returns on this PC.")
        Catch ex As Exception
            outcome.Text = "The CIS300 queue could not be checked. " & FriendlyFailure(ex) & Environment.NewLine &
                If(initialSend,
                   "You can cancel and try the read-only check again. No return has been sent by this check.",
                   "The original outcome remains protected. Check the HMRC filing record or contact " &
                   "Support with the attempt details.")
        Finally
            UseWaitCursor = False
        End Try
        Return False
    End Function

    Private Sub ResetCheck()
        accounted = False
        confirmed.Checked = False
        proceed.Enabled = False
    End Sub

    ''' <summary>
    ''' Returns the rows currently shown, in list order, as LoadList filled them.
    ''' </summary>
    Private Function ListedRows() As QueueConversation()
        Return conversations.Items.Cast(Of ListViewItem)().Select(
            Function(item) DirectCast(item.Tag, QueueConversation)).ToArray()
    End Function

    ''' <summary>
    ''' Checks all listed replies against other contractors' saved receipts. Only full success sets
    ''' accounted and enables Continue to send.
    ''' </summary>
    Private Sub CheckSaved()
        ResetCheck()
        Try
            UseWaitCursor = True
            ' In recovery mode the check is never run, and the mismatch text is shown instead.
            If Not initialSend OrElse Not client.CheckSaved(original, folder, ListedRows()) Then
                outcome.Text =
                    "Some replies could not be matched with other contractors’ saved receipts. Check the " &
                    "individual conversations and filing history before continuing."
                Return
            End If
            accounted = True
            proceed.Enabled = True
            outcome.Text =
                "All listed replies match accepted returns for other contractors. Continue to send will " &
                "check the list again. " &
                "No messages have been removed."
        Catch ex As Exception
            outcome.Text = "The receipts could not all be verified. Check the connection and protected " &
                "history, then list conversations again."
        Finally
            UseWaitCursor = False
        End Try
    End Sub

    ''' <summary>
    ''' Sets OK, which makes BeforeSend return True, only for a new send whose checkbox is still
    ''' enabled. The path depends on whether saved receipts accounted for the queue.
    ''' </summary>
    Private Sub ContinueFiling()
        If Not initialSend OrElse Not confirmed.Enabled Then Return
        If accounted Then
            Try
                UseWaitCursor = True
                Dim listed = ListedRows()
                ' Lists the queue again; its references, sorted ordinally, must equal the checked
                ' ones. For example, checked {B, A} against a new list {A, B} passes, while {A, B,
                ' C} fails because a new reply arrived.
                If Not listed.Select(Function(row) row.Reference).OrderBy(
                                              Function(value) value, StringComparer.Ordinal).SequenceEqual(
                                              client.List(original, folder).Select(
                                                  Function(row) row.Reference).OrderBy(
                                                  Function(value) value, StringComparer.Ordinal), StringComparer.Ordinal) _
                Then
                    ' Thrown only to reach the shared handler below, which resets the check.
                    Throw New InvalidDataException()
                End If
                ' History is checked again just before OK, since it may have changed while the
                ' dialog was open.
                ReturnHistory.RequireAvailableForSend(folder, original)
            Catch ex As Exception
                ResetCheck()
                saved.Enabled = False
                outcome.Text = "The queue or filing history has changed or could not be checked. List " &
                    "conversations again before sending."
                Return
            Finally
                UseWaitCursor = False
            End Try
        ElseIf Not confirmed.Checked Then
            ' Without a saved-receipt match, the operator's confirmation checkbox is required
            ' before OK.
            Return
        End If
        DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Polls the single selected conversation and stores it when its final receipt matches this
    ''' return's IRmark.
    ''' </summary>
    Private Sub CheckSelected()
        ResetCheck()
        If conversations.SelectedItems.Count <> 1 Then Return
        Dim row = DirectCast(conversations.SelectedItems(0).Tag, QueueConversation)
        Try
            UseWaitCursor = True
            If Not client.Collect(folder, original, row) Then
                outcome.Text = "This conversation has an acknowledgement only. Its identity " &
                    "cannot yet be established from a final receipt."
                Return
            End If
            outcome.Text = "HMRC’s final receipt matches the original IRmark and has been " &
                "saved to CIS return history. This return is accepted."
            ' With the receipt saved, the return is accepted, so every control leading to a new
            ' send is switched off. The dialog can then close only with Cancel.
            confirmed.Checked = False
            confirmed.Enabled = False
            saved.Enabled = False
            proceed.Visible = False
            verify.Enabled = False
            If initialSend Then confirmed.Visible = False
        Catch ex As Exception
            outcome.Text = "No matching receipt was recorded. " & FriendlyFailure(ex)
        Finally
            UseWaitCursor = False
        End Try
    End Sub

    Private Sub ListClicked(ByVal sender As Object, ByVal e As EventArgs)
        LoadList()
    End Sub

    Private Sub SelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Enables the receipt check only when exactly one conversation is selected, the only case
        ' CheckSelected handles.
        verify.Enabled = conversations.SelectedItems.Count = 1
    End Sub

    Private Sub CheckClicked(ByVal sender As Object, ByVal e As EventArgs)
        CheckSelected()
    End Sub

    Private Sub CheckSavedClicked(ByVal sender As Object, ByVal e As EventArgs)
        CheckSaved()
    End Sub

    Private Sub ConfirmationChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Continue to send needs the operator's confirmation or a full saved-receipt match, and
        ' only for a new send. When ResetCheck unchecks the box, this handler also runs and
        ' disables the button.
        proceed.Enabled = (confirmed.Checked OrElse accounted) AndAlso initialSend
    End Sub

    Private Sub ContinueClicked(ByVal sender As Object, ByVal e As EventArgs)
        ContinueFiling()
    End Sub
End Class
