Imports System.IO
Imports System.Net

Partial Public Class HMRC_ListMessages
        Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds one message-class checkbox for the designer layout: the caption carries the access
    ''' key, the id becomes the control Name, and the tab value orders it within its flow panel.
    ''' </summary>
    Private Shared Function Choice(caption As String, id As String, tab As Integer) As CheckBox
        Return New CheckBox() With {.Name = id, .Text = caption, .AutoSize = True, .Margin = New Padding(5), .TabIndex = tab}
    End Function

    ''' <summary>
    ''' Builds an action button the same way. AutoSize with padding lets each caption set the
    ''' button's width.
    ''' </summary>
    Private Shared Function ActionButton(caption As String, id As String, tab As Integer) As Button
        Return New Button() With {.Name = id, .Text = caption, .AutoSize = True, .Padding = New Padding(3), .TabIndex = tab}
    End Function

    ''' <summary>
    ''' Transport for every request this form sends. It takes the request XML, a stage ("list",
    ''' "poll" or "delete" here) and the test flag, and returns the raw reply text for HmrcQueue to
    ''' parse.
    ''' </summary>
    Private ReadOnly deliver As Func(Of String, String, Boolean, String)
    ''' <summary>
    ''' Called once per listing and once per reply read or clear, to supply the publisher ID placed
    ''' in each request.
    ''' </summary>
    Private ReadOnly publisher As Func(Of String)
    ''' <summary>
    ''' When True, ListMessages builds fictional rows without calling deliver, SetActions keeps
    ''' Clear disabled, and CurrentRow refuses every row.
    ''' </summary>
    Private ReadOnly exampleMode As Boolean
    ''' <summary>
    ''' When not Nothing, HistoryDirectory returns this folder and skips the UTR setting check.
    ''' </summary>
    Private ReadOnly localHistory As String
    ''' <summary>
    ''' Receives the confirmation text built in ClearSelected; True lets the clear go ahead.
    ''' </summary>
    Private ReadOnly confirmClear As Func(Of String, Boolean)

    Friend Sub New(transport As Func(Of String, String, Boolean, String), vendor As Func(Of String), preview As Boolean, directory As String, confirmation As Func(Of String, Boolean))
        InitializeComponent()
        deliver = transport
        publisher = vendor
        exampleMode = preview
        localHistory = directory
        ' A Nothing confirmation falls back to a Yes/No box whose default button is No, so
        ' pressing Enter keeps the conversation.
        confirmClear = If(confirmation, Function(description As String) MessageBox.Show(
            Me, description, "Clear a collected CIS300 conversation", MessageBoxButtons.YesNo,
            MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes)
        ' TestMode is read only here for the label. Each row's own Test flag is compared with the
        ' current setting again in CurrentRow.
        scopeLabel.Text = If(preview, "Offline preview · fictional conversations",
                             "Gateway sender's queue · HMRC " &
                             If(My.Settings.TestMode, "TEST", "LIVE")) & Environment.NewLine &
                          "An agent's queue can include more than one client. Filters select message classes for the signed-in sender."
        outcome.Text = "Choose the message classes and select List messages."
        ' With nothing selected yet, this disables both Read and Clear.
        SetActions()
        ' In preview the fictional list appears at once; nothing is sent because ListMessages
        ' checks exampleMode before using deliver.
        If preview Then ListMessages()
    End Sub

    ''' <summary>
    ''' Matches the deliver signature. "list" goes to the query-conversation endpoint; any other
    ''' stage, including "poll" and "delete", goes to the poll/delete endpoint, and each has a test
    ''' variant.
    ''' </summary>
    Friend Shared Function DeliverRequest(xml As String, stage As String, test As Boolean) As String
        Dim url_type = If(stage = "list", If(test, Transmit.URLType.testQueryconversation, Transmit.URLType.queryconversation),
                                            If(test, Transmit.URLType.testPolldelete, Transmit.URLType.polldelete))
        Return New Transmit(url_type).SendQueueMessage(xml)
    End Function

    ''' <summary>
    ''' VAT classes, as HmrcQueue.IsVat judges them, use the separate VAT sender. ListMessages and
    ''' CurrentRow both call this, so a row's sender hash is checked against the same sender that
    ''' listed it.
    ''' </summary>
    Private Shared Function SenderFor(service As String) As String
        If HmrcQueue.IsVat(service) Then Return My.Settings.GATEWAYSenderID_VAT
        Return My.Settings.GATEWAYSenderID
    End Function

    ''' <summary>
    ''' Chooses the password from the same split as SenderFor, so sender and password always come
    ''' from one pair.
    ''' </summary>
    Private Shared Function PasswordFor(service As String) As String
        If HmrcQueue.IsVat(service) Then Return My.Settings.GATEWAYAuthenticationValue_VAT
        Return My.Settings.GATEWAYAuthenticationValue
    End Function

    ''' <summary>
    ''' Maps the ticked boxes to message classes in a fixed order; CIS adds two. The empty case
    ''' throws before ListMessages clears ListView1, so the current list stays visible.
    ''' </summary>
    Private Function ClassesSelected() As List(Of String)
        Dim classes As New List(Of String)
        If checkCIS.Checked Then classes.AddRange({"IR-CIS-CIS300MR", "IR-CIS-VERIFY"})
        If checkPAYEEOY.Checked Then classes.Add("IR-PAYE-EOY")
        If checkPAYEEXB.Checked Then classes.Add("IR-PAYE-EXB")
        If checkPAYEMOV.Checked Then classes.Add("IR-PAYE-MOV")
        If checkRTIFPS.Checked Then classes.Add("HMRC-PAYE-RTI-FPS")
        If checkRTIEAS.Checked Then classes.Add("HMRC-PAYE-RTI-EAS")
        If checkRTIEPS.Checked Then classes.Add("HMRC-PAYE-RTI-EPS")
        If checkOldVAT.Checked Then classes.Add("HMCE-VATDEC-ORG-VAT100-STD")
        If checkVAT.Checked Then classes.Add("HMRC-VAT-DEC")
        If classes.Count = 0 Then Throw New QueueProblem("Choose at least one message class. The existing list was kept.")
        Return classes
    End Function

    ''' <summary>
    ''' All work runs inside RunQueueAction, so a failure at any step becomes outcome text and
    ''' leaves ListView1 as it was.
    ''' </summary>
    Private Sub ListMessages() Handles cmdListRequest.Click
        RunQueueAction(Sub()
            Dim classes = ClassesSelected()
            Dim rows As New List(Of QueueConversation)
            If exampleMode Then
                ' Two fictional rows take their class from the selection with n Mod classes.Count.
                ' For example, one class gives both rows that class, while three give the first
                ' two. ClassesSelected guarantees a count of at least one.
                For n = 0 To 1
                    rows.Add(New QueueConversation() With {.Service = classes.Item(n Mod classes.Count), .Reference = "FICTIONAL-" & (n + 1), .Timestamp = "Example tax month", .Status = If(n = 0, "Fictional · acknowledged", "Fictional · reply available"), .Example = True})
                Next
            Else
                ' TestMode and the publisher ID are read once, so every request in one listing
                ' shares a destination and publisher ID.
                Dim test = My.Settings.TestMode
                Dim publisherID = publisher()
                Dim requests As New List(Of String)()
                Dim senders As New List(Of String)()
                ' Builds every request before sending any. requests(n), senders(n) and classes(n)
                ' stay aligned by index.
                For Each service In classes
                    Dim sender = SenderFor(service)
                    requests.Add(HmrcQueue.Request(service, "list", "", sender, PasswordFor(service), test, publisherID, Nothing))
                    senders.Add(sender)
                Next
                For n = 0 To classes.Count - 1
                    ' Each reply is parsed into rows stamped with its class, sender and test flag.
                    ' A failure on any class escapes before ListView1 is touched, so a partial
                    ' listing is never shown.
                    rows.AddRange(HmrcQueue.ListRows(deliver(requests(n), "list", test), classes(n), senders(n), test))
                Next
                ' References are compared ignoring case, as OwnRecord and HasCollectedReceipt
                ' compare them. Any repeat across classes rejects the whole result.
                If rows.GroupBy(Function(r) r.Reference, StringComparer.OrdinalIgnoreCase).Any(Function(g) g.Count > 1) Then _
                    Throw New QueueProblem("HMRC returned a repeated conversation reference across the selected services. The previous list was kept.")
            End If
            ' BeginUpdate is paired with EndUpdate in Finally, so redrawing resumes even if adding
            ' an item throws.
            ListView1.BeginUpdate()
            Try
                ListView1.Items.Clear()
                For Each result In rows
                    ' The QueueConversation goes into Tag; Selected reads it back from there for
                    ' every later action.
                    ListView1.Items.Add(New ListViewItem(New String() {result.Service, result.Timestamp, result.Reference, result.Status}) With {.Tag = result, .ToolTipText = result.Service})
                Next
            Finally
                ListView1.EndUpdate()
            End Try
            ' The preview text wins even when rows exist, because fictional rows are always two.
            If exampleMode Then
                outcome.Text = "Offline preview. Two fictional conversations are shown. No request was sent."
            ElseIf rows.Count = 0 Then
                outcome.Text = "HMRC returned no conversations for this Gateway sender and the selected message classes."
            Else
                outcome.Text = String.Format("{0} conversation(s) returned for this Gateway sender and the selected message classes.", rows.Count)
            End If
        End Sub)
    End Sub

    ''' <summary>
    ''' Shows a wait cursor and turns exceptions into outcome text. QueueProblem messages are shown
    ''' as written, and Exception comes last so it catches only what the earlier handlers did not.
    ''' Finally restores the cursor and recomputes the buttons, since the action may have replaced
    ''' or removed the selected row.
    ''' </summary>
    Private Sub RunQueueAction(action As Action)
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Try
            action()
        Catch ex As QueueProblem
            outcome.Text = ex.Message
        Catch ex As HmrcHttpException
            outcome.Text = "HMRC returned HTTP " & ex.StatusCode &
                           ". The queue outcome is unconfirmed. The displayed list was kept."
        Catch ex As WebException
            ' With no HTTP response, the failure is reported as a connection failure or timeout.
            ' Otherwise the numeric status code is shown, for example 503.
            Dim response = TryCast(ex.Response, HttpWebResponse)
            outcome.Text = If(response Is Nothing,
                              "The connection to HMRC failed or timed out.",
                              "HMRC returned HTTP " & CInt(response.StatusCode) & ".") &
                           " The queue outcome is unconfirmed. The displayed list was kept."
        Catch ex As Exception
            outcome.Text = "The queue operation could not be confirmed. Check the connection, profile and saved history. The displayed list was kept."
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
            SetActions()
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing unless exactly one item is selected and its Tag is a QueueConversation.
    ''' </summary>
    Private Function Selected() As QueueConversation
        Return If(ListView1.SelectedItems.Count = 1, TryCast(ListView1.SelectedItems(0).Tag, QueueConversation), Nothing)
    End Function

    ''' <summary>
    ''' Read needs any selection. Clear needs a live IR-CIS-CIS300MR row outside preview. CurrentRow
    ''' and ClearSelected check these conditions again when the button is used.
    ''' </summary>
    Private Sub SetActions() Handles ListView1.SelectedIndexChanged
        Dim chosen = Selected()
        cmdCheckReply.Enabled = chosen IsNot Nothing
        cmdClearAllMessages.Enabled = chosen IsNot Nothing AndAlso Not chosen.Example AndAlso Not exampleMode AndAlso chosen.Service = "IR-CIS-CIS300MR"
    End Sub

    ''' <summary>
    ''' Final guard before any request. For example, a row listed under TEST has Test = True; if
    ''' TestMode is later switched to LIVE, the flags differ and this throws, so no poll or delete
    ''' reaches the other destination. A changed or blank sender is caught through the fingerprint
    ''' the same way.
    ''' </summary>
    Private Function CurrentRow() As QueueConversation
        Dim chosen = Selected()
        If chosen Is Nothing Then Throw New QueueProblem("Select one conversation.")
        If chosen.Example OrElse exampleMode Then Throw New QueueProblem("This fictional conversation illustrates the offline preview. No request was sent.")
        If chosen.Test <> My.Settings.TestMode OrElse String.IsNullOrWhiteSpace(SenderFor(chosen.Service)) OrElse
           Not String.Equals(chosen.SenderHash, ReturnHistory.SenderFingerprint(SenderFor(chosen.Service)), StringComparison.Ordinal) Then _
            Throw New QueueProblem("The Gateway sender or HMRC destination changed. List messages again before using this conversation.")
        Return chosen
    End Function

    ''' <summary>
    ''' Without an injected folder, the UTR setting must be present; the folder is chosen from UTR
    ''' and TestMode.
    ''' </summary>
    Private Function HistoryDirectory() As String
        If localHistory IsNot Nothing Then Return localHistory
        If String.IsNullOrEmpty(My.Settings.UTR) Then Throw New QueueProblem(
            "Set the contractor in Options and settings to match this CIS300 against its saved return.")
        Return ReturnHistory.Folder(My.Settings.UTR, My.Settings.TestMode)
    End Function

    ''' <summary>
    ''' Requires exactly one saved record within the current contractor settings and the row's test
    ''' flag, with the same correlation (ignoring case) and sender hash (exact), and not in
    ''' "Amendment draft" state. Zero or several matches throw.
    ''' </summary>
    Private Function OwnRecord(row As QueueConversation, records As IEnumerable(Of XElement)) As XElement
        Dim own = records.Where(Function(record) ReturnHistory.InScope(
                                        record, My.Settings.UTR, My.Settings.AORef,
                                        My.Settings.HMRCTaxOfficeNumber, My.Settings.HMRCTaxOfficeReference,
                                        row.Test) AndAlso
                                       String.Equals(CStr(record.Attribute("correlation")), row.Reference, StringComparison.OrdinalIgnoreCase) AndAlso
                                       String.Equals(CStr(record.Attribute("senderHash")), row.SenderHash, StringComparison.Ordinal) AndAlso
                                       CStr(record.Attribute("state")) <> "Amendment draft").ToArray()
        If own.Length <> 1 Then Throw New QueueProblem("This CIS300 has no unique saved return for the active contractor, sender and destination. Check the original profile or use Return history to recover the reference.")
        Return own(0)
    End Function

    ''' <summary>
    ''' True only for one in-scope record with this correlation in state "Accepted", holding one
    ''' Receipt child with a single body element that CheckReceiptBody accepts against the record's
    ''' irmark. Unlike OwnRecord, drafts and sender hash are not filtered, so any second record
    ''' sharing the correlation gives False.
    ''' </summary>
    Friend Shared Function HasCollectedReceipt(records As IEnumerable(Of XElement), correlation As String, utr As String, ao As String, officeNumber As String, officeRef As String, test As Boolean) As Boolean
        If String.IsNullOrWhiteSpace(correlation) Then Return False
        Dim own = records.Where(Function(record) ReturnHistory.InScope(record, utr, ao, officeNumber, officeRef, test) AndAlso
                                                 String.Equals(CStr(record.Attribute("correlation")), correlation, StringComparison.OrdinalIgnoreCase)).ToList()
        If own.Count <> 1 OrElse CStr(own(0).Attribute("state")) <> "Accepted" Then Return False
        ' Take(2) is enough to tell one match from several without reading every child.
        Dim head = own(0).Elements().Where(Function(n) n.Name.LocalName = "Receipt").Take(2).ToArray()
        ' A namespaced Receipt passes the LocalName filter but fails this exact-name check.
        If head.Length <> 1 OrElse head(0).Name <> XName.Get("Receipt") Then _
            Return False
        Dim body = head(0).Elements().Take(2).ToArray()
        If body.Length <> 1 Then Return False
        Try
            ' Only InvalidDataException maps to False; any other exception reaches the caller's
            ' RunQueueAction.
            ReturnHistory.CheckReceiptBody(body(0), CStr(own(0).Attribute("irmark")))
            Return True
        Catch ex As InvalidDataException
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Poll and delete requests carry the conversation reference with a blank sender and password.
    ''' The row's Test flag is used, which CurrentRow has already matched to the setting.
    ''' </summary>
    Private Function ReadReply(row As QueueConversation, stage As String) As XDocument
        Dim request = HmrcQueue.Request(row.Service, stage, row.Reference, "", "", row.Test, publisher(), Nothing)
        Return HmrcQueue.Reply(deliver(request, stage, row.Test), row.Service, stage, row.Reference)
    End Function

    ''' <summary>
    ''' Enter acts as the Read button only while it is enabled; SuppressKeyPress stops the key from
    ''' also reaching the list.
    ''' </summary>
    Private Sub ListKeyDown(sender As Object, e As KeyEventArgs) Handles ListView1.KeyDown
        If e.KeyCode <> Keys.Enter OrElse Not cmdCheckReply.Enabled Then Exit Sub
        cmdCheckReply.PerformClick()
        e.SuppressKeyPress = True
    End Sub

    ''' <summary>
    ''' For a CIS300, the saved record must be found and be Accepted or Acknowledged before any poll
    ''' is sent.
    ''' </summary>
    Private Sub ReadSelected() Handles cmdCheckReply.Click, ListView1.DoubleClick
        RunQueueAction(Sub()
            Dim row = CurrentRow()
            Dim own As XElement = Nothing
            Dim folder As String = Nothing
            If row.Service = "IR-CIS-CIS300MR" Then
                folder = HistoryDirectory()
                own = OwnRecord(row, ReturnHistory.ReadAll(folder))
                If Not {"Accepted", "Acknowledged"}.Contains(CStr(own.Attribute("state"))) Then _
                    Throw New QueueProblem("Open the original return in Return history before collecting this conversation.")
            End If
            Dim reply = ReadReply(row, "poll")
            Dim body = reply.Root.Element(HmrcQueue.Gov + "Body")
            If own IsNot Nothing Then
                Dim receipt As XElement
                Try
                    ' A receipt that does not match the reference or IRmark becomes a
                    ' QueueProblem; Nothing means no final receipt yet.
                    receipt = ReturnHistory.ReceiptFor(reply, row.Reference, CStr(own.Attribute("irmark")))
                Catch ex As InvalidDataException
                    Throw New QueueProblem("The CIS300 receipt does not match the saved filing and IRmark. Check the original record in Return history.")
                End Try
                If receipt Is Nothing Then
                    outcome.Text = "HMRC acknowledged the CIS300 and has yet to return a final receipt."
                Else
                    ' The stored receipt is what HasCollectedReceipt later checks before
                    ' ClearSelected will delete the conversation.
                    ReturnHistory.Update(folder, own, "Accepted", row.Reference, receipt, Nothing)
                    outcome.Text = "The matched CIS300 receipt is saved. Open Return history to view or print it."
                End If
                ' CIS300 replies never open the viewer; only the outcome text reports them.
                Exit Sub
            End If
            If Not body.HasElements Then
                ' A qualifier of "response" marks a final reply; any other value is reported as an
                ' acknowledgement. If any element in this chain is absent, RunQueueAction shows
                ' its generic message.
                Dim qualifier = reply.Root.Element(HmrcQueue.Gov + "Header").Element(HmrcQueue.Gov + "MessageDetails").Element(HmrcQueue.Gov + "Qualifier").Value
                outcome.Text = If(qualifier = "response",
                                  "HMRC returned a final response with an empty body for the selected conversation.",
                                  "HMRC acknowledged the selected conversation. Check it again for the final reply.")
                Exit Sub
            End If
            Using viewer As New System.Windows.Forms.Form With {.Name = "HmrcQueueReply", .Text = "Read HMRC reply", .StartPosition = FormStartPosition.CenterParent, .Size = New Size(750, 510)}
                ' Each child of Body is serialised and joined one per line in a read-only,
                ' unwrapped box.
                Dim textbox As New System.Windows.Forms.TextBox With {.Multiline = True, .ReadOnly = True, .Dock = DockStyle.Fill, .ScrollBars = ScrollBars.Both, .WordWrap = False, .AccessibleName = "Matched reply body", .Text = String.Join(Environment.NewLine, body.Elements().Select(Function(n) n.ToString()))}
                Dim close As New System.Windows.Forms.Button With {.Text = "&Close", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Bottom}
                viewer.Controls.Add(textbox) : viewer.Controls.Add(close) : viewer.CancelButton = close
                viewer.ShowDialog(Me)
            End Using
            outcome.Text = "Read the reply for the selected Gateway sender, message class and conversation reference."
        End Sub)
    End Sub

    ''' <summary>
    ''' The order matters: validate the row, match the saved record, require a collected receipt,
    ''' confirm, then check everything again before sending delete.
    ''' </summary>
    Private Sub ClearSelected() Handles cmdClearAllMessages.Click
        RunQueueAction(Sub()
            Dim row = CurrentRow()
            If row.Service <> "IR-CIS-CIS300MR" Then Throw New QueueProblem(
                "Only a CIS300 with a matching saved receipt can be cleared here.")
            Dim records = ReturnHistory.ReadAll(HistoryDirectory())
            Dim own = OwnRecord(row, records)
            If Not HasCollectedReceipt(records, row.Reference, My.Settings.UTR, My.Settings.AORef,
                                       My.Settings.HMRCTaxOfficeNumber, My.Settings.HMRCTaxOfficeReference, row.Test) _
                Then Throw New QueueProblem("Keep this conversation until its final receipt is saved in Return history.")
            Dim description = "Clear the CIS300 conversation for " & CStr(own.Attribute("company")) & ", " &
                              CStr(own.Attribute("period")) & ", HMRC " & If(row.Test, "TEST", "LIVE") & "?" &
                              Environment.NewLine & row.Reference & Environment.NewLine &
                              "The matching receipt is saved in Return history."
            If Not confirmClear(description) Then
                outcome.Text = "The selected conversation was kept."
                Exit Sub
            End If
            ' Relisting creates new QueueConversation objects, so a reference comparison detects a
            ' changed selection or a relist made while the dialog was open. CurrentRow also
            ' rechecks the settings.
            If CurrentRow() IsNot row Then Throw New QueueProblem("The selection changed. Review the conversation again.")
            ' History is reread from disk; the matched record's id and its collected receipt must
            ' be unchanged since confirmation.
            Dim latest = ReturnHistory.ReadAll(HistoryDirectory())
            If CStr(OwnRecord(row, latest).Attribute("id")) <> CStr(own.Attribute("id")) OrElse
               Not HasCollectedReceipt(latest, row.Reference, My.Settings.UTR, My.Settings.AORef,
                                       My.Settings.HMRCTaxOfficeNumber, My.Settings.HMRCTaxOfficeReference, row.Test) _
                Then Throw New QueueProblem("The saved receipt or active contractor changed. Review the conversation again.")
            Dim reply = ReadReply(row, "delete")
            Dim body = reply.Root.Element(HmrcQueue.Gov + "Body")
            ' Only a body with no elements and no non-blank text counts as a confirmed clear.
            If body.HasElements OrElse Not String.IsNullOrWhiteSpace(body.Value) Then _
                Throw New QueueProblem("HMRC returned an unexpected clear response. Refresh the queue to check its state.")
            ' The item is removed locally instead of relisting; the saved record and receipt are
            ' left untouched.
            ListView1.Items.Remove(ListView1.SelectedItems(0))
            outcome.Text = "HMRC confirmed that the selected conversation was cleared. The local receipt is retained."
        End Sub)
    End Sub

End Class
