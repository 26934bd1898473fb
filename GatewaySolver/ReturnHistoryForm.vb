Friend Class ReturnHistoryForm : Inherits Form

    Public Sub New()
        Me.New(ReturnHistory.Folder(My.Settings.UTR, My.Settings.TestMode), My.Settings.CompanyName,
               My.Settings.UTR, My.Settings.AORef, My.Settings.HMRCTaxOfficeNumber,
               My.Settings.HMRCTaxOfficeReference, My.Settings.TestMode)
    End Sub

    Friend Sub New(folder As String, company As String, utr As String, ao As String,
                   officeNumber As String, officeRef As String, test As Boolean)
        ' The five identity values are kept for the life of the form because every reload filters
        ' the history folder by UTR, AO reference, PAYE office number and reference, and test or
        ' live mode, so the grid only ever shows returns for this contractor and destination.
        directory = folder : contractorUtr = utr : contractorAo = ao : taxNumber = officeNumber
        taxReference = officeRef : isTest = test
        Text = "CIS return history" : StartPosition = FormStartPosition.CenterParent
        Size = New Drawing.Size(940, 480) : MinimumSize = New Drawing.Size(700, 320)
        Font = New Drawing.Font("Segoe UI", 10)

        Dim pageHeader = GatewayPageStyle.CreateHeader("CIS return history",
            company & "  ·  UTR " & utr & "  ·  PAYE " & officeNumber & "/" & officeRef &
            "  ·  " & If(test, "HMRC test service", "HMRC live"), "history")
        GatewayPageStyle.StyleButton(details, True)
        GatewayPageStyle.StyleButton(poll, False)
        GatewayPageStyle.StyleButton(amend, False)
        GatewayPageStyle.StyleButton(queue, False)
        GatewayPageStyle.StyleButton(exportReceiptButton, False)
        GatewayPageStyle.StyleButton(supportButton, False)
        GatewayPageStyle.StyleTable(records)

        ' The action bar is docked to the bottom and auto-sized, so its buttons wrap onto extra
        ' lines when the window is narrowed toward the 700-pixel minimum.
        Dim actions As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True,
            .Padding = New Padding(3)}
        actions.Controls.AddRange({details, poll, queue, exportReceiptButton, amend, supportButton})
        ' The fill-docked grid is added first so that the header and action bar, added after it,
        ' take their top and bottom edges during docking and the grid fills only the space left
        ' between them.
        Controls.Add(records) : Controls.Add(pageHeader) : Controls.Add(actions)
        Padding = New Padding(14)

        For Each caption In {"Tax month ending", "Status", "HMRC reference", "Recorded"}
            records.Columns.Add(caption, caption)
        Next
        ' Columns fill the grid width in proportion to their fill weights; raising this one from
        ' the default 100 to 145 gives the HMRC reference column more room than the period, status
        ' and time columns.
        records.Columns(2).FillWeight = 145
        AddHandler details.Click, Sub() OpenRecord()
        ' A double-click on the column header reports row index -1, so only clicks on real rows
        ' open a record.
        AddHandler records.CellDoubleClick, Sub(sender As Object, args As DataGridViewCellEventArgs)
                                                If args.RowIndex >= 0 Then OpenRecord()
                                            End Sub
        AddHandler poll.Click, Sub() CheckReceipt()
        AddHandler amend.Click, Sub() PrepareAmendment()
        AddHandler queue.Click, Sub() FindReceipt()
        AddHandler exportReceiptButton.Click, Sub() ExportSelectedReceipt()
        AddHandler supportButton.Click, Sub() ShowSupportDetails()
        ' Buttons are refreshed on both selection and current-cell changes because the enabled
        ' states depend on CurrentRow, which can change without a selection event, for example
        ' after the rows are rebuilt.
        AddHandler records.SelectionChanged, Sub() SetButtons()
        AddHandler records.CurrentCellChanged, Sub() SetButtons()
        ' Loading happens last, after the handlers are attached, so the SetButtons call at the end
        ' of LoadRecords sets the initial button states.
        LoadRecords()
    End Sub

    Private ReadOnly queue As New Button With {.Name = "FindCisReceipt",
        .Text = "Find receipt in HMRC &queue…", .AutoSize = True}
    Private ReadOnly exportReceiptButton As New Button With {.Name = "ExportCisReceipt",
        .Text = "&Export receipt…", .AutoSize = True}
    Private ReadOnly supportButton As New Button With {.Name = "CisRecoveryDetails",
        .Text = "&Support details…", .AutoSize = True}
    ''' <summary>
    ''' Set only when reading the history fails; it lets Support details stay enabled even though no
    ''' record row can be selected.
    ''' </summary>
    Private unreadable As Boolean
    Private ReadOnly records As New DataGridView With {.Dock = DockStyle.Fill,
        .ReadOnly = True, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False,
        .RowHeadersVisible = False, .MultiSelect = False,
        .SelectionMode = DataGridViewSelectionMode.FullRowSelect,
        .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Private ReadOnly directory, contractorUtr, contractorAo, taxNumber, taxReference As String
    Private ReadOnly isTest As Boolean
    Private ReadOnly details As New Button With {.Text = "Open record", .AutoSize = True}
    Private ReadOnly poll As New Button With {.Text = "Check HMRC receipt", .AutoSize = True}
    Private ReadOnly amend As New Button With {.Text = "Prepare amendment…", .AutoSize = True}
    ''' <summary>
    ''' Holds the in-scope history records for the current load; OpenRecord searches it for
    ''' originals, retries and amendment parents, so it must be refreshed together with the grid.
    ''' </summary>
    Private entries As New List(Of XElement)
    ''' <summary>
    ''' Fields, Captions and the grid columns built from them are parallel by index; Fields also
    ''' fixes the order in which Proposal writes subcontractor elements, and the first four entries
    ''' are the name parts that Proposal skips when writing the remaining fields.
    ''' </summary>
    Private Shared ReadOnly Fields As String() = {"Ttl", "Fore1", "Fore2", "Sur", "TradingName", "WorksRef",
        "UnmatchedRate", "UTR", "CRN", "NINO", "VerificationNumber", "TotalPayments",
        "CostOfMaterials", "TotalDeducted"}
    Private Shared ReadOnly Captions As String() = {"Title", "First name", "Second name", "Surname",
        "Trading name", "Works reference", "Higher rate (yes)", "UTR", "CRN",
        "National Insurance number", "Verification number", "Payments (£)",
        "Materials (£)", "Deducted (£)"}
    ''' <summary>
    ''' Declaration element names, in the same order as the four answers passed to Proposal and the
    ''' four labels and combo boxes built in PrepareAmendment.
    ''' </summary>
    Private Shared ReadOnly Declarations As String() = {"EmploymentStatus", "Verification",
        "InformationCorrect", "Inactivity"}

    ''' <summary>
    ''' Rebuilds the grid from the history folder, keeping only records that InScope accepts for
    ''' this contractor, and stores each record element in its row's Tag so that SelectedRecord can
    ''' find it.
    ''' </summary>
    Private Sub LoadRecords()
        records.Rows.Clear() : unreadable = False
        Try
            entries = ReturnHistory.ReadAll(directory).Where(
                Function(r) ReturnHistory.InScope(r, contractorUtr, contractorAo, taxNumber, taxReference, isTest)).ToList()
            For Each item In entries
                Dim row = records.Rows(records.Rows.Add(CType(item.Attribute("period"), String),
                    DisplayStatus(item), CType(item.Attribute("correlation"), String),
                    RecordedTime(item)))
                row.Tag = item
            Next
            ' The placeholder row has no Tag, so selecting it yields no record and every record
            ' button stays disabled.
            If entries.Count = 0 Then records.Rows.Add("", "No returns recorded yet", "", "")
        Catch ex As Exception
            records.Rows.Clear()
            records.Rows.Add("", "History unavailable", "", "")
            unreadable = True
            records.Rows(0).Cells(3).Value = "See Support details"
        End Try
        SetButtons()
    End Sub

    Private Function SelectedRecord() As XElement
        ' Returns Nothing for the placeholder and error rows as well as for an empty selection,
        ' because those rows carry no XElement in their Tag.
        Return If(records.CurrentRow Is Nothing, Nothing, TryCast(records.CurrentRow.Tag, XElement))
    End Function

    ''' <summary>
    ''' Derives every button state from the selected record's state attribute; with no record the
    ''' outcome is an empty string, so the AndAlso chains stop before they dereference item.
    ''' </summary>
    Private Sub SetButtons()
        Dim item = SelectedRecord()
        Dim outcome = If(item Is Nothing, "", CType(item.Attribute("state"), String))
        details.Enabled = item IsNot Nothing
        ' A record with an acknowledgement conflict blocks amendment, queue search and receipt
        ' polling, but it still allows export and Support details.
        Dim protectedEvidence = ReturnHistory.HasAcknowledgementConflict(item)
        amend.Enabled = outcome = "Accepted" AndAlso Not protectedEvidence
        ' Queue search and polling both need a stored senderHash, and they apply only to filings
        ' whose final receipt is still outstanding: Acknowledged or Outcome unknown.
        queue.Enabled = Not protectedEvidence AndAlso
            (outcome = "Outcome unknown" OrElse outcome = "Acknowledged") AndAlso item.Attribute("senderHash") IsNot Nothing
        exportReceiptButton.Enabled = outcome = "Accepted" AndAlso item.Element("Receipt") IsNot Nothing
        supportButton.Enabled = unreadable OrElse item IsNot Nothing
        poll.Enabled = Not protectedEvidence AndAlso
            (outcome = "Acknowledged" OrElse outcome = "Outcome unknown") AndAlso item.Attribute("senderHash") IsNot Nothing
        ' For Outcome unknown the button becomes a reference check, because CheckReceipt then asks
        ' for a recovered correlation ID before it resumes.
        poll.Text = If(outcome = "Outcome unknown", "Check a known &reference…", "Check HMRC &receipt")
    End Sub

    ''' <summary>
    ''' The conflict suffix is added only when no recordedState attribute is present; records that
    ''' keep their original state in recordedState show the plain state here, and ConflictDetails
    ''' reports that original state instead.
    ''' </summary>
    Private Shared Function DisplayStatus(item As XElement) As String
        Dim text = CType(item.Attribute("state"), String)
        If ReturnHistory.HasAcknowledgementConflict(item) AndAlso item.Attribute("recordedState") Is Nothing Then
            text &= " · check acknowledgement"
        End If
        Return text
    End Function

    ''' <summary>
    ''' Parses the stored created stamp with invariant culture and shows it in local time, so a
    ''' stamp ending in +00:00 appears one hour later during British Summer Time.
    ''' </summary>
    Private Shared Function RecordedTime(item As XElement) As String
        Return DateTimeOffset.Parse(CType(item.Attribute("created"), String),
            Globalization.CultureInfo.InvariantCulture).LocalDateTime.ToString("dd MMM yyyy HH:mm")
    End Function

    ''' <summary>
    ''' Accepts only the 32-hex-digit form with no hyphens, rejects the all-zero GUID, and requires
    ''' the text to round-trip when compared without regard to case, so braces, hyphens and other
    ''' layouts fail.
    ''' </summary>
    Private Shared Function ValidAttemptId(id As String) As Boolean
        Dim parsed As Guid
        Return Guid.TryParseExact(id, "N", parsed) AndAlso parsed <> Guid.Empty AndAlso String.Equals(id, parsed.ToString("N"), StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Gates records for retry linking: the id must be valid, and any retryOf must be a valid id
    ''' different from the record's own id; the period must be an exact yyyy-MM-dd date on the 5th
    ''' of a month, the record must not have a parent, and the state must be one of the seven filing
    ''' states.
    ''' </summary>
    Private Shared Function ValidAttempt(item As XElement) As Boolean
        Dim attemptId As String = CType(item.Attribute("id"), String)
        Dim retryOf As String = CType(item.Attribute("retryOf"), String)
        ' Because AndAlso binds tighter than OrElse, this reads as: bad id, or (retryOf present
        ' and (bad retryOf or retryOf equal to id)).
        If Not ValidAttemptId(attemptId) OrElse retryOf IsNot Nothing AndAlso
           (Not ValidAttemptId(retryOf) OrElse String.Equals(retryOf, attemptId, StringComparison.OrdinalIgnoreCase)) Then Return False
        Dim period As Date
        If Not Date.TryParseExact(CType(item.Attribute("period"), String), "yyyy-MM-dd",
            Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, period) OrElse period.Day <> 5 OrElse
           item.Attribute("parent") IsNot Nothing Then Return False
        Dim status = CType(item.Attribute("state"), String)
        Return status = "Not sent" OrElse status = "Retry authorised" OrElse
               status = "Outcome unknown" OrElse status = "Acknowledged" OrElse
               status = "Acknowledgement needs review" OrElse
               status = "Accepted" OrElse status = "Rejected"
    End Function

    ''' <summary>
    ''' Treats retry as a direct retry of original only when retry points at original's id, the two
    ''' ids differ, original does not point back at retry, both pass ValidAttempt, both share one
    ''' well-formed senderHash, the environment is Test or Live, the periods match exactly, and
    ''' retry is in scope for original's own contractor identity.
    ''' </summary>
    Private Shared Function IsDirectRetry(original As XElement, retry As XElement) As Boolean
        Dim originalId As String = CType(original.Attribute("id"), String)
        Dim retryId As String = CType(retry.Attribute("id"), String)
        ' The retryOf link is compared case-sensitively, so ids that differ only in letter case do
        ' not link, even though ValidAttemptId accepts either case.
        If Not String.Equals(CType(retry.Attribute("retryOf"), String), originalId, StringComparison.Ordinal) OrElse
           String.Equals(originalId, retryId, StringComparison.OrdinalIgnoreCase) OrElse
           String.Equals(CType(original.Attribute("retryOf"), String), retryId, StringComparison.Ordinal) OrElse
           Not ValidAttempt(original) OrElse Not ValidAttempt(retry) Then Return False
        Dim senderHash = CType(original.Attribute("senderHash"), String)
        If String.IsNullOrEmpty(senderHash) OrElse
           Not String.Equals(senderHash, CType(retry.Attribute("senderHash"), String), StringComparison.Ordinal) OrElse
           Not System.Text.RegularExpressions.Regex.IsMatch(senderHash, "\A[A-Za-z0-9+/]{43}=\z") Then Return False
        Dim environment = CType(original.Attribute("environment"), String)
        ' The scope check reuses original's stored UTR, AO and office details and derives the test
        ' flag from its environment, so a retry recorded for a different contractor or destination
        ' is not linked.
        Return (environment = "Test" OrElse environment = "Live") AndAlso
               String.Equals(CType(original.Attribute("period"), String), CType(retry.Attribute("period"), String), StringComparison.Ordinal) AndAlso
               ReturnHistory.InScope(retry, CType(original.Attribute("utr"), String),
                   CType(original.Attribute("ao"), String), CType(original.Attribute("officeNumber"), String),
                   CType(original.Attribute("officeRef"), String), environment = "Test")
    End Function

    Private Shared Function LinkedAttemptLine(label As String, item As XElement) As String
        Return label & ": " & CType(item.Attribute("id"), String) & "  ·  " &
               RecordedTime(item) & "  ·  " & DisplayStatus(item)
    End Function

    ''' <summary>
    ''' Builds a plain-text summary of the selected record in a list and shows it in a read-only
    ''' text box in a modal window; the sections are the header fields, conflict and retry links,
    ''' the transport and support notes, the rejection codes, and then either the amendment
    ''' comparison or the original rows and receipt.
    ''' </summary>
    Private Sub OpenRecord()
        Dim item = SelectedRecord()
        If item Is Nothing Then Return
        Dim lines As New List(Of String) From {
            CType(item.Attribute("company"), String), "UTR " & CType(item.Attribute("utr"), String),
            "Tax month ending " & CType(item.Attribute("period"), String),
            "Destination: " & CType(item.Attribute("environment"), String),
            "Status: " & CType(item.Attribute("state"), String),
            "HMRC reference: " & CType(item.Attribute("correlation"), String),
            "IRmark: " & CType(item.Attribute("irmark"), String)}
        If ReturnHistory.HasAcknowledgementConflict(item) Then lines.Add(ConflictDetails(item))
        If item.Attribute("retryOf") IsNot Nothing Then
            ' Take(2) is enough to tell one match from several; zero matches and two or more both
            ' produce the unmatched message, so an ambiguous chain is never shown as a single
            ' original.
            Dim relatedAttempts = entries.Where(Function(entry) IsDirectRetry(entry, item)).Take(2).ToArray()
            lines.Add(If(relatedAttempts.Length = 1, LinkedAttemptLine("Original attempt", relatedAttempts(0)),
                "The original attempt could not be matched in this filing history."))
        End If
        ' Every record in the loaded history that is a direct retry of this one is listed, in
        ' history order.
        For Each retry In entries.Where(Function(entry) IsDirectRetry(item, entry))
            lines.Add(LinkedAttemptLine("Linked retry", retry))
        Next
        If item.Attribute("transportReason") IsNot Nothing Then _
            lines.Add("No request body was sent. Connection check: " & CType(item.Attribute("transportReason"), String))
        Dim supportDecision = item.Element("SupportDecision")
        If supportDecision IsNot Nothing Then
            lines.Add("Support case " & CType(supportDecision.Attribute("case"), String) & " · " &
                CType(supportDecision.Attribute("adviser"), String) & " · " & CType(supportDecision.Attribute("utc"), String))
            lines.Add(CType(supportDecision.Attribute("source"), String) & " · " & CType(supportDecision.Element("Evidence"), String))
        End If
        If item.Attribute("reason") IsNot Nothing Then _
            lines.Add("HMRC rejection code(s): " & CType(item.Attribute("reason"), String))
        ' A parent attribute marks an amendment draft; its lines come from Compare against the
        ' accepted original in the loaded entries, found by id.
        Dim originalReference = CType(item.Attribute("parent"), String)
        If originalReference IsNot Nothing Then
            Dim original = entries.FirstOrDefault(Function(candidate) CType(candidate.Attribute("id"), String) = originalReference)
            If original Is Nothing Then
                lines.Add("The linked accepted original is unavailable.")
            Else
                lines.AddRange(Compare(original, item))
            End If
        Else
            ' Rows without a trading name fall back to the joined name parts, or to the word
            ' Subcontractor, through SubcontractorName.
            For Each row In ReturnHistory.Rows(item)
                lines.Add(SubcontractorName(row) & "  ·  Payments " &
                    ReturnHistory.Field(row, "TotalPayments") & "  ·  Materials " &
                    ReturnHistory.Field(row, "CostOfMaterials") & "  ·  Deducted " &
                    ReturnHistory.Field(row, "TotalDeducted"))
            Next
            Dim stored = item.Element("Receipt")
            If stored IsNot Nothing Then
                ' Reads the IRmark receipt message and the accepted time from the stored
                ' SuccessResponse; the accepted-time line is added only when that field is not
                ' empty.
                Dim receipt = ReturnHistory.One(stored, "SuccessResponse")
                lines.Add(ReturnHistory.Field(ReturnHistory.One(receipt, "IRmarkReceipt"), "Message"))
                If ReturnHistory.Field(receipt, "AcceptedTime") <> "" Then _
                    lines.Add("Accepted at " & ReturnHistory.Field(receipt, "AcceptedTime"))
            End If
        End If
        Using popup As New Form With {.Name = "CisReturnRecord", .Text = "CIS return record",
            .Size = New Drawing.Size(800, 480), .StartPosition = FormStartPosition.CenterParent}
            popup.Controls.Add(New TextBox With {.Multiline = True, .ReadOnly = True,
                .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill,
                .Text = String.Join(Environment.NewLine, lines), .Font = Font})
            popup.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' Opens the queue search dialog for the selected record, then reloads the grid so any history
    ''' written during the search is reflected.
    ''' </summary>
    Private Sub FindReceipt()
        Dim item = SelectedRecord()
        If item Is Nothing Then Return
        Using queueForm As New CisRecoveryQueueForm(item, directory, False, New CisRecoveryQueue(AddressOf HMRC_ListMessages.DeliverRequest, Function() ReleaseConfiguration.VendorId))
            queueForm.LoadList()
            queueForm.ShowDialog(Me)
        End Using
        LoadRecords()
    End Sub

    Private Sub ExportSelectedReceipt()
        Dim item = SelectedRecord()
        If item Is Nothing Then Return
        ' The suggested file name includes the period, for example CIS300-receipt-2024-05-05.xml.
        Using save As New SaveFileDialog With {
            .Title = "Save a copy of the accepted CIS receipt",
            .Filter = "Receipt XML (*.xml)|*.xml",
            .FileName = "CIS300-receipt-" & CType(item.Attribute("period"), String) & ".xml",
            .DefaultExt = "xml"}
            ' Cancelling the dialog exports nothing and shows no message.
            If save.ShowDialog(Me) <> DialogResult.OK Then Return
            Try
                ReturnHistory.ExportReceipt(directory, item, save.FileName)
                MessageBox.Show(Me, "The receipt copy includes contractor and filing details. Keep it with the contractor’s secure tax records.", "CIS receipt saved")
            Catch exportFailure As Exception
                MessageBox.Show(Me, "The receipt could not be exported. The original history is preserved. Check the destination folder and the saved receipt.",
                    "Export CIS receipt")
            End Try
        End Using
    End Sub

    Private Shared Function ConflictDetails(item As XElement) As String
        Dim originalOutcome As String = CType(item.Attribute("recordedState"), String)
        Dim details As String = "This filing is guarded. Its protected acknowledgement evidence needs Support review. Keep the complete CIS history folder and contact Support before another send."
        ' Both a missing attribute and an empty one fail the <> "" test, so the original status
        ' line appears only when a non-empty recordedState was stored.
        If originalOutcome <> "" Then details &= Environment.NewLine & "Original recorded status: " & originalOutcome
        Return details
    End Function

    ''' <summary>
    ''' Chooses one recovery message: the profile text when the history was unreadable, the conflict
    ''' text for a guarded record, and otherwise the attempt, period, environment and state of the
    ''' selected record with queue-search advice.
    ''' </summary>
    Private Sub ShowSupportDetails()
        Dim item = SelectedRecord()
        Dim message As String
        If unreadable Then
            message = "Windows could not read protected filing history in this profile. Keep the entire history folder and the original Windows profile. If the profile was restored or replaced, open the original profile or restore its protected backup. Give Support the application version and any separately exported receipt."
        ElseIf ReturnHistory.HasAcknowledgementConflict(item) Then
            message = "Tax month ending " & CType(item.Attribute("period"), String) & Environment.NewLine & ConflictDetails(item)
        ElseIf item Is Nothing Then
            Return
        Else
            message = "Attempt " & CType(item.Attribute("id"), String) & Environment.NewLine &
                "Tax month ending " & CType(item.Attribute("period"), String) & "  ·  HMRC " &
                CType(item.Attribute("environment"), String) & Environment.NewLine &
                "Status: " & CType(item.Attribute("state"), String) & Environment.NewLine &
                Environment.NewLine &
                "A queue search can find a receipt. If no matching receipt is available, check the contractor’s HMRC filing record and any other filing operator. Ask Support to review independent HMRC confirmation before authorising any further send."
        End If
        MessageBox.Show(Me, message, "CIS filing recovery", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Resumes the receipt check for the selected record in a MonthlyReturn dialog, then reloads
    ''' the history; any exception, including one from ResumeReceipt, is shown as a message and the
    ''' grid is not reloaded.
    ''' </summary>
    Private Sub CheckReceipt()
        Try
            Dim item = SelectedRecord()
            Dim expectedInput As String = Nothing
            If item Is Nothing Then Return
            If CType(item.Attribute("state"), String) = "Outcome unknown" Then
                ' InputBox returns an empty string on Cancel, so after trimming, both Cancel and a
                ' blank entry end the check before any dialog opens.
                expectedInput = InputBox("Enter the original HMRC correlation ID recovered from your filing records or message queue. Gateway Solver checks the final receipt against the stored IRmark.",
                    "Check recovered reference").Trim()
                If expectedInput = "" Then Return
            End If
            Using monthlyForm As New MonthlyReturn()
                monthlyForm.ResumeReceipt(item, expectedInput)
                monthlyForm.ShowDialog(Me)
            End Using
            LoadRecords()
        Catch receiptFailure As Exception
            MessageBox.Show(Me, receiptFailure.Message, "Check HMRC receipt")
        End Try
    End Sub

    ''' <summary>
    ''' Prefers a non-empty trading name; otherwise it joins the values of every child of Name with
    ''' spaces, so title, forenames and surname appear in document order.
    ''' </summary>
    Friend Shared Function SubcontractorName(row As XElement) As String
        Dim name As String = ReturnHistory.Field(row, "TradingName")
        Return If(name <> "", name,
            If(row.Element(row.Name.Namespace + "Name") Is Nothing, "Subcontractor",
               String.Join(" ", row.Element(row.Name.Namespace + "Name").Elements().Select(
                   Function(n) n.Value))))
    End Function

    ''' <summary>
    ''' Maps a Fields key to the row's value: title and surname come from the Name element, Fore1
    ''' and Fore2 are the first and second Fore children, and any other key is read directly from
    ''' the row.
    ''' </summary>
    Private Shared Function RowValue(row As XElement, key As String) As String
        Dim name = row.Element(row.Name.Namespace + "Name")
        Select Case key
            Case "Ttl", "Sur" : Return ReturnHistory.Field(name, key)
            Case "Fore1", "Fore2"
                If name Is Nothing Then Return ""
                ' Returns Nothing when the requested forename does not exist; VB string comparison
                ' treats Nothing and "" as equal, so Compare does not report a missing second
                ' forename as a change.
                Return name.Elements(row.Name.Namespace + "Fore") _
                    .Select(Function(n) n.Value).Skip(If(key = "Fore1", 0, 1)).FirstOrDefault()
            Case Else : Return ReturnHistory.Field(row, key)
        End Select
    End Function

    ''' <summary>
    ''' Builds an editable grid with one column per Fields entry, named by its key so that Proposal
    ''' can read cells by key, and one row per subcontractor in the original return.
    ''' </summary>
    Friend Shared Function CreateEditGrid(original As XElement) As DataGridView
        Dim grid As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = True,
            .AllowUserToDeleteRows = True, .MultiSelect = False,
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None,
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize}
        For column = 0 To Fields.Length - 1
            Dim index = grid.Columns.Add(Fields(column), Captions(column))
            grid.Columns(index).SortMode = DataGridViewColumnSortMode.NotSortable
            ' Automatic sizing is off, so widths are fixed: 180 pixels for trading name and 112
            ' for every other column.
            grid.Columns(index).Width = If(Fields(column) = "TradingName", 180, 112)
        Next
        Dim position As Integer = 0
        For Each row In ReturnHistory.Rows(original)
            ' Each loaded row is tagged with its 1-based position in the original; rows the user
            ' adds have no Tag, which Proposal records as original 0, meaning a new row.
            position += 1
            ' A copy of the loop variable is taken before the lambda that captures it.
            Dim captured = row
            Dim index = grid.Rows.Add(Fields.Select(Function(key) CType(RowValue(captured, key), Object)).ToArray())
            grid.Rows(index).Tag = position
        Next
        Return grid
    End Function

    Private Shared Sub AddValue(parent As XElement, key As String, value As String)
        ' Empty values are left out entirely rather than written as empty elements.
        If value <> "" Then parent.Add(New XElement(ReturnHistory.Cis + key, value))
    End Sub

    ''' <summary>
    ''' Builds the amended return as a deep copy of original: the CISreturn body is reduced to a
    ''' copy of its Contractor element and then refilled with an optional NilReturn, one
    ''' Subcontractor per grid row and the Declarations. The body is validated, and a RowMap records
    ''' which original row each new row came from.
    ''' </summary>
    Friend Shared Function Proposal(original As XElement, grid As DataGridView, nil As Boolean,
                                    employment As String, verification As String,
                                    correct As String, inactivity As String) As XElement
        ' Commits the cell being edited so its typed value is read; if the commit fails, the
        ' review stops with a message.
        If Not grid.EndEdit() Then Throw New System.IO.InvalidDataException("Finish editing the current cell before reviewing.")
        Dim proposed As New XElement(original)
        Dim body = ReturnHistory.One(ReturnHistory.BodyOf(proposed), "CISreturn")
        Dim [namespace] As XNamespace = ReturnHistory.Cis
        Dim rowMap As New XElement("RowMap")
        ' The Contractor element is copied before ReplaceNodes clears the body, so the copy
        ' becomes the body's first child.
        Dim contractor As New XElement(body.Element([namespace] + "Contractor"))
        body.ReplaceNodes(contractor)
        If nil Then AddValue(body, "NilReturn", "yes")
        For Each gridRow As DataGridViewRow In grid.Rows
            If gridRow.IsNewRow Then Continue For
            ' Convert.ToString turns an empty cell's Nothing into "", so blank cells become
            ' omitted elements after trimming.
            Dim values = Fields.ToDictionary(Function(key) key,
                Function(key) Convert.ToString(gridRow.Cells(key).Value).Trim())
            Dim row As New XElement([namespace] + "Subcontractor")
            Dim name As New XElement([namespace] + "Name")
            AddValue(name, "Ttl", values("Ttl"))
            AddValue(name, "Fore", values("Fore1"))
            AddValue(name, "Fore", values("Fore2"))
            AddValue(name, "Sur", values("Sur"))
            If name.HasElements Then row.Add(name)
            For Each field In Fields.Skip(4)
                Dim value = values(field)
                ' Money fields are parsed by FilingMoney and rewritten with exactly two decimals
                ' in invariant culture; payments and materials must be whole pounds, so 1200
                ' becomes 1200.00 while 1200.50 is rejected, but a deduction of 240.1 becomes
                ' 240.10.
                If value <> "" AndAlso {"TotalPayments", "CostOfMaterials", "TotalDeducted"}.Contains(field) Then
                    Dim amount = ReturnHistory.FilingMoney(value, False)
                    If field <> "TotalDeducted" AndAlso Decimal.Truncate(amount) <> amount Then
                        Throw New System.IO.InvalidDataException("Enter payments and materials in whole pounds on row " & (gridRow.Index + 1).ToString() & ".")
                    End If
                    value = amount.ToString("0.00", Globalization.CultureInfo.InvariantCulture)
                End If
                AddValue(row, field, value)
            Next
            ' This check runs after the row is built but before it is added, so a row with both a
            ' personal name and a trading name stops the whole proposal.
            If name.HasElements AndAlso values("TradingName") <> "" Then
                Throw New System.IO.InvalidDataException("Use either a personal name or a trading name on row " & (gridRow.Index + 1).ToString() & ".")
            End If
            ' The Subcontractor element and its RowMap entry are added in the same iteration, so
            ' the nth map entry always describes the nth proposed row, which Compare relies on.
            body.Add(row) : rowMap.Add(New XElement("Row", New XAttribute("original",
                                                                         If(gridRow.Tag Is Nothing, 0, CInt(gridRow.Tag)))))
        Next
        Dim declarationBlock As New XElement([namespace] + "Declarations")
        Dim answers As String() = {employment, verification, correct, inactivity}
        ' Answers are matched to Declarations by index; a blank answer leaves that declaration
        ' out.
        For value = 0 To Declarations.Length - 1 : AddValue(declarationBlock, Declarations(value), answers(value)) : Next
        body.Add(declarationBlock)
        ' The RowMap is attached only after validation and outside the body; any RowMap copied
        ' from the original is removed first, so the proposal carries only the map built here.
        ReturnHistory.ValidateBody(ReturnHistory.BodyOf(proposed))
        proposed.Elements("RowMap").Remove() : proposed.Add(rowMap)
        Return proposed
    End Function

    Private Shared Function DisplayValue(value As String) As String
        Return If(String.IsNullOrEmpty(value), "(empty)", value)
    End Function

    Private Shared Function Describe(row As XElement) As String
        Dim parts As New List(Of String)
        For value = 0 To Fields.Length - 1
            Dim text = RowValue(row, Fields(value))
            If text <> "" Then parts.Add(Captions(value) & " " & text)
        Next
        Return String.Join(" · ", parts)
    End Function

    ''' <summary>
    ''' Lists the differences between an original and a changed return as display lines: removed
    ''' rows, added rows, field-by-field edits to kept rows, the nil-return flag, and each
    ''' declaration.
    ''' </summary>
    Friend Shared Function Compare(original As XElement, changed As XElement) As List(Of String)
        Dim changes As New List(Of String)
        Dim originalRows = ReturnHistory.Rows(original)
        Dim proposedRows = ReturnHistory.Rows(changed)
        Dim map = changed.Element("RowMap")
        Dim corresponds As New List(Of Integer)
        ' Without a RowMap the rows can only be paired by position, which requires equal counts;
        ' row n is then compared with row n.
        If map Is Nothing Then
            If originalRows.Count <> proposedRows.Count Then _
                Throw New System.IO.InvalidDataException("This earlier draft does not identify the changed rows.")
            corresponds.AddRange(Enumerable.Range(1, originalRows.Count))
        Else
            For Each mapped In map.Elements("Row")
                Dim original_id As Integer
                ' NumberStyles.None rejects signs, spaces and separators; a value above the
                ' original count, or a nonzero position already used, is rejected, while 0,
                ' meaning an added row, may appear any number of times.
                If Not Integer.TryParse(CType(mapped.Attribute("original"), String),
                    Globalization.NumberStyles.None,
                    Globalization.CultureInfo.InvariantCulture, original_id) OrElse
                    original_id > originalRows.Count OrElse
                    (original_id > 0 AndAlso corresponds.Contains(original_id)) Then _
                    Throw New System.IO.InvalidDataException("The draft has an ambiguous original row.")
                corresponds.Add(original_id)
            Next
            ' Every proposed row needs exactly one map entry, because the comparison below looks
            ' up the source for each row by index.
            If corresponds.Count <> proposedRows.Count Then _
                Throw New System.IO.InvalidDataException("The draft's row references are incomplete.")
        End If
        ' For example, with three original rows and the map 1, 0, 3, row 2 is reported as removed,
        ' the second proposed row is reported as added, and rows 1 and 3 are compared field by
        ' field.
        For row = 0 To originalRows.Count - 1
            If Not corresponds.Contains(row + 1) Then _
                changes.Add("Removed row " & (row + 1).ToString() & " · " & Describe(originalRows(row)))
        Next
        For row = 0 To proposedRows.Count - 1
            Dim source = corresponds(row), proposed = proposedRows(row)
            If source = 0 Then
                changes.Add("Added row · " & Describe(proposed))
            Else
                For field = 0 To Fields.Length - 1
                    Dim before = RowValue(originalRows(source - 1), Fields(field))
                    Dim after = RowValue(proposed, Fields(field))
                    If before <> after Then
                        ' Each edit line names the original row number and its subcontractor, so a
                        ' row that moves keeps its original numbering in the review.
                        changes.Add("Row " & source.ToString() & " · " & SubcontractorName(originalRows(source - 1)) & " · " & Captions(field) & "  " &
                                    DisplayValue(before) & " → " & DisplayValue(after))
                    End If
                Next
            End If
        Next
        Dim before_return = ReturnHistory.One(ReturnHistory.BodyOf(original), "CISreturn")
        Dim after_return = ReturnHistory.One(ReturnHistory.BodyOf(changed), "CISreturn")
        If ReturnHistory.Field(before_return, "NilReturn") <> ReturnHistory.Field(after_return, "NilReturn") Then
            changes.Add("Nil return  " & DisplayValue(ReturnHistory.Field(before_return, "NilReturn")) & " → " & DisplayValue(ReturnHistory.Field(after_return, "NilReturn")))
        End If
        ' Declaration differences use the element names from Declarations, not the labels shown in
        ' the editor.
        For Each declaration In Declarations
            Dim before = ReturnHistory.Field(ReturnHistory.One(before_return, "Declarations"), declaration)
            Dim after = ReturnHistory.Field(ReturnHistory.One(after_return, "Declarations"), declaration)
            If before <> after Then
                changes.Add(declaration & "  " & DisplayValue(before) & " → " & DisplayValue(after))
            End If
        Next
        Return changes
    End Function

    ''' <summary>
    ''' Opens the amendment editor for an Accepted record; the grid, nil flag and declaration combos
    ''' start from the original return. Reviewing builds a proposal, shows its differences, and
    ''' saves the draft only after confirmation.
    ''' </summary>
    Private Sub PrepareAmendment()
        Dim item = SelectedRecord()
        If item IsNot Nothing AndAlso CType(item.Attribute("state"), String) = "Accepted" Then
            Using editor As New Form With {.Name = "CisAmendmentEditor",
                .Text = "Prepare CIS300 amendment · " & item.Attribute("period").Value,
                .Size = New Drawing.Size(1120, 540), .StartPosition = FormStartPosition.CenterParent,
                .Font = Font}
                Using grid = CreateEditGrid(item)
                    Dim pageHeader = GatewayPageStyle.CreateHeader("Prepare CIS300 amendment",
                        item.Attribute("company").Value & " · UTR " & item.Attribute("utr").Value & " · " & item.Attribute("period").Value &
                        Environment.NewLine &
                        "Edit the payments below. Use whole pounds for payments and materials and include pence for deductions.",
                        "history")
                    Dim originalBody = ReturnHistory.One(ReturnHistory.BodyOf(item), "CISreturn")
                    Dim declarationBlock = ReturnHistory.One(originalBody, "Declarations")
                    Dim controls As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
                    Dim nil As New CheckBox With {.Text = "Nil return", .AutoSize = True,
                        .Checked = ReturnHistory.Field(originalBody, "NilReturn") = "yes"}
                    controls.Controls.Add(nil)
                    Dim answers As New List(Of ComboBox)
                    Dim labels = {"Employment status", "Verification", "Information correct", "Inactivity"}
                    For index = 0 To Declarations.Length - 1
                        controls.Controls.Add(New Label With {
                            .Text = labels(index),
                            .AutoSize = True, .Margin = New Padding(10, 6, 0, 0)})
                        Dim combo As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList,
                            .Width = 60}
                        ' The first two declarations offer yes or no; the last two can only be set
                        ' to yes or left blank.
                        combo.Items.AddRange(If(index < 2, New Object() {"", "yes", "no"},
                            New Object() {"", "yes"}))
                        ' Preselects the stored answer; a stored value that is not in the list
                        ' leaves the combo without a matching selection.
                        combo.SelectedItem = ReturnHistory.Field(declarationBlock, Declarations(index))
                        controls.Controls.Add(combo) : answers.Add(combo)
                    Next
                    Dim actions As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True}
                    Dim guide As New Button With {.Name = "CisAmendmentGuidance", .AutoSize = True,
                        .Text = "HMRC correction guidance"}
                    AddHandler guide.Click, Sub()
                                                DesktopLinks.Open(editor, "https://www.gov.uk/government/publications/construction-industry-scheme-cis-340/construction-industry-scheme-a-guide-for-contractors-and-subcontractors-cis-340#410-amending-a-return", False)
                                            End Sub
                    Dim remove As New Button With {.AutoSize = True, .Text = "Delete selected row"}
                    Dim review As New Button With {.AutoSize = True,
                        .Text = "Review changes and save draft"}
                    AddHandler remove.Click, Sub()
                                                 ' The uncommitted new-row placeholder cannot be
                                                 ' removed, so only existing or newly added data rows
                                                 ' are deleted.
                                                 If grid.CurrentRow IsNot Nothing AndAlso Not grid.CurrentRow.IsNewRow Then _
                                                    grid.Rows.Remove(grid.CurrentRow)
                                             End Sub
                    AddHandler review.Click, Sub()
                                                 Try
                                                     ' Validation errors from Proposal and Compare are
                                                     ' InvalidDataException messages, shown by the catch
                                                     ' below while the editor stays open.
                                                     Dim proposedReturn = Proposal(item, grid, nil.Checked,
                                        answers(0).Text, answers(1).Text, answers(2).Text,
                                        answers(3).Text)
                                                     Dim differences = Compare(item, proposedReturn)
                                                     ' A proposal identical to the original is refused,
                                                     ' so drafts always carry at least one difference.
                                                     If differences.Count = 0 Then
                                                         Throw New System.IO.InvalidDataException("No changes to review.")
                                                     End If
                                                     Using review_form As New Form With {.Name = "CisAmendmentReview",
                                                         .Text = "Review amendment",
                                                         .Size = New Drawing.Size(850, 450),
                                                         .StartPosition = FormStartPosition.CenterParent,
                                                         .Font = Font}
                                                         Dim differenceBox As New TextBox With {.Multiline = True,
                                                             .ReadOnly = True, .Dock = DockStyle.Fill,
                                                             .ScrollBars = ScrollBars.Vertical,
                                                             .Text = String.Join(Environment.NewLine & Environment.NewLine, differences)}
                                                         Dim confirm As New Button With {.Dock = DockStyle.Bottom, .Height = 36, .Text = "Save local draft", .DialogResult = DialogResult.OK}
                                                         review_form.Controls.Add(differenceBox)
                                                         review_form.Controls.Add(confirm)
                                                         ' Closing the review without confirming returns from
                                                         ' the handler and leaves the editor open with its
                                                         ' edits intact.
                                                         If review_form.ShowDialog(editor) <> DialogResult.OK Then Return
                                                     End Using
                                                     ReturnHistory.SaveDraft(directory, item, proposedReturn)
                                                     MessageBox.Show(editor, "Your amendment draft has been saved in return history. Contact Northwind Labs with the contractor and period to arrange the correction. Keep the original receipt.",
                                        "Amendment draft saved", MessageBoxButtons.OK,
                                        MessageBoxIcon.Information)
                                                     ' Setting the editor's DialogResult closes it with
                                                     ' OK, which makes the caller reload the history so
                                                     ' the saved draft appears.
                                                     editor.DialogResult = DialogResult.OK
                                                 Catch ex As Exception
                                                     MessageBox.Show(editor, ex.Message, "Review amendment")
                                                 End Try
                                             End Sub
                    actions.Controls.AddRange({remove, review, guide})
                    editor.Padding = New Padding(10)
                    editor.Controls.Add(grid) : editor.Controls.Add(controls)
                    editor.Controls.Add(pageHeader) : editor.Controls.Add(actions)
                    ' The history is reloaded only when a draft was saved; closing the editor any
                    ' other way leaves the grid as it was.
                    If editor.ShowDialog(Me) = DialogResult.OK Then LoadRecords()
                End Using
            End Using
        End If
    End Sub

End Class
