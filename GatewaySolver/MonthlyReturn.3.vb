Imports System.Globalization
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports QuabeLio
Imports GatewaySolverAPI
Imports System.IO
Imports System.Xml
Imports System.Xml.Linq

Partial Public Class MonthlyReturn
    Inherits Form

    ''' <summary>
    ''' Builds the plain-text confirmation shown before sending. It reads the reviewed return, the
    ''' sender ID and the routing keys, and lays out the lines in a fixed order: optional warning,
    ''' contractor identity, destination, period and totals, declarations, then the optional
    ''' summary. It throws before producing any text when a nil return still carries subcontractor
    ''' rows.
    ''' </summary>
    Private Shared Function FilingConfirmation(ByVal reviewed As XElement, ByVal senderId As String, ByVal routingKeys As XElement) As String

        ' en-GB drives both the long date and the "C2" currency format, so 1250.5 prints as
        ' £1,250.50 whatever the machine's own culture is.
        Dim GB As CultureInfo = CultureInfo.GetCultureInfo("en-GB")
        Dim subcontractors = ReturnHistory.Rows(reviewed)
        Dim collection = ReturnHistory.One(ReturnHistory.BodyOf(reviewed), "CISreturn")
        Dim declarations = ReturnHistory.One(collection, "Declarations")
        Dim contractor = ReturnHistory.One(collection, "Contractor")
        ' Single throws unless exactly one Key of each Type is present, in the routing element's
        ' own namespace, so a missing or duplicated tax office key stops the confirmation.
        Dim taxOffice = routingKeys.Elements(routingKeys.Name.Namespace + "Key").Single(Function(key) CStr(key.Attribute("Type")) = "TaxOfficeNumber").Value
        Dim payeReference = routingKeys.Elements(routingKeys.Name.Namespace + "Key").Single(Function(key) CStr(key.Attribute("Type")) = "TaxOfficeReference").Value

        ' Only an exact "Yes" counts as a nil declaration here; with at least one subcontractor
        ' row the contradiction is refused rather than shown.
        If Declared(collection, "NilReturn") = "Yes" AndAlso subcontractors.Count > 0 Then _
           Throw New InvalidDataException("A nil return contains subcontractor payments. Check the return before sending.")

        ' The period attribute must be exactly yyyy-MM-dd, such as 2024-04-05; any other shape, or
        ' a missing attribute, makes ParseExact throw.
        Dim period = Date.ParseExact(CStr(reviewed.Attribute("period")), "yyyy-MM-dd",
                                     System.Globalization.CultureInfo.InvariantCulture)
        Dim lines As New List(Of String)

        ' The warning carries its own trailing newline, so after the join it is followed by a
        ' blank line and stands apart from the details.
        If LaunchOptions.PartialCisFilingWarning.Length > 0 Then _
           lines.Add(LaunchOptions.PartialCisFilingWarning & Environment.NewLine)
        lines.Add("Contractor: " & CStr(reviewed.Attribute("company")) & "  ·  UTR: " & ReturnHistory.Field(contractor, "UTR"))
        lines.Add("Accounts Office reference: " & ReturnHistory.Field(contractor, "AOref"))
        lines.Add("PAYE tax office number: " & taxOffice & "  ·  PAYE reference: " & payeReference)
        lines.Add("Government Gateway user ID: " & senderId)
        ' Any environment value other than exactly "Test", including a missing attribute, is shown
        ' as the live service.
        lines.Add("Destination: " & If(CStr(reviewed.Attribute("environment")) = "Test", "HMRC External Test Service", "HMRC LIVE"))
        lines.Add("Tax month ending " & period.ToString("d MMMM yyyy", GB) &
                  "  ·  Subcontractors: " & subcontractors.Count.ToString(GB))
        ' Each total adds up every row through XmlAmount, so empty fields count as zero; rows of
        ' 1000 and 250.50 give "£1,250.50".
        lines.Add("Payments " & subcontractors.Sum(Function(row) XmlAmount(row, "TotalPayments")).ToString("C2", GB) &
                  "  ·  Materials " & subcontractors.Sum(Function(row) XmlAmount(row, "CostOfMaterials")).ToString("C2", GB) &
                  "  ·  Deductions " & subcontractors.Sum(Function(row) XmlAmount(row, "TotalDeducted")).ToString("C2", GB))
        lines.Add("Payments and materials are reported in whole pounds, with any original pence dropped.")
        lines.Add("Nil return: " & Declared(collection, "NilReturn") &
                  "  ·  Inactivity: " & Declared(declarations, "Inactivity"))
        lines.Add("Employment status: " & Declared(declarations, "EmploymentStatus") &
                  "  ·  Subcontractor verification: " & Declared(declarations, "Verification"))
        lines.Add("Information correct: " & Declared(declarations, "InformationCorrect"))
        ' The summary line is added only when it is not empty, so no blank trailing line appears.
        Dim summary = LaunchOptions.Summary
        If summary.Length > 0 Then lines.Add(summary)

        Return String.Join(Environment.NewLine, lines)

    End Function

    ''' <summary>
    ''' Reads a numeric field in XML decimal form: dot separator and no grouping. An empty value
    ''' gives 0; VB string equality also treats Nothing as "". A value such as "1,000" makes
    ''' XmlConvert throw.
    ''' </summary>
    Private Shared Function XmlAmount(ByVal row As XElement, ByVal key As String) As Decimal
        Dim value = ReturnHistory.Field(row, key)
        Return If(value = "", 0D, XmlConvert.ToDecimal(value))
    End Function

    ''' <summary>
    ''' Refuses a reply whose GatewayTest marker disagrees with the expected environment. Only
    ''' direct children are checked, and taking two is enough to detect duplicates. No marker
    ''' passes. One marker must be in the details' namespace, have no child elements, and hold "1"
    ''' for test or "0" for live. For example, test=True with a value of "0" throws.
    ''' </summary>
    Private Shared Sub CheckReplyDestination(ByVal details As XElement, ByVal test As Boolean)
        Dim id = details.Elements.Where(Function(n) n.Name.LocalName = "GatewayTest").Take(2).ToArray
        If id.Length > 1 OrElse (id.Length = 1 AndAlso (id(0).Name <> details.Name.Namespace + "GatewayTest" OrElse
                                 id(0).HasElements OrElse id(0).Value <> If(test, "1", "0"))) Then _
           Throw New InvalidDataException("The reply identifies a different or ambiguous HMRC filing environment.")
    End Sub

    ''' <summary>
    ''' Returns False only when the response has no errors, and True otherwise so the caller stops.
    ''' The initial flag separates the first submission reply from a poll reply. For an initial
    ''' reply no stored correlation is passed, and the rejected correlation is read from the
    ''' response's own CorrelationID. For polls both come from the history record and
    ''' _correlationID.
    ''' </summary>
    Private Function GatewayError(ByVal response As XDocument,
                                  ByVal initial As Boolean, ByVal httpStatus As Integer) As Boolean
        If Not ReturnHistory.HasErrors(response) Then Return False
        Dim correlation = If(initial, "", CStr(_historyRecord.Attribute("correlation")))
        Dim code = ReturnHistory.ErrorCodes(response), reason = ReturnHistory.Rejection(response, initial, correlation, httpStatus)
        ' The default outcome is "unresolved"; it changes to a rejection only when Rejection
        ' returns a reason.
        Dim message = "The outcome is unresolved. Check CIS return history before attempting another submission."
        ' A record resumed through a recovered reference is never marked Rejected here; its user
        ' only sees the unresolved message.
        If reason <> "" AndAlso Not _recoveredReference Then
            Dim rejectedCorrelation = If(initial, ReturnHistory.Field(ReturnHistory.ResponseDetails(response, ""), "CorrelationID"), _correlationID)
            ReturnHistory.Update(_historyFolder, _historyRecord, "Rejected", rejectedCorrelation, Nothing, reason)
            message = "HMRC rejected this submission. The rejection code is saved in CIS return history."
        End If
        ' When Hmrc1046.ShowPending reports that it handled the reply for this message class, the
        ' generic message box is skipped, but True is still returned.
        If Hmrc1046.ShowPending(Me, "IR-CIS-CIS300MR") Then Return True
        MessageBox.Show(Me, message, "HMRC CIS response " & code, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Return True
    End Function

    ''' <summary>
    ''' Records the acceptance in history first, so the receipt is saved before any dialog can be
    ''' closed or fail. It then completes the three remaining progress items and shows the IRmark
    ''' receipt message. Clearing _historyRecord last leaves the form with no outstanding record.
    ''' </summary>
    Private Sub AcceptReceipt(ByVal receipt As XElement)
        ReturnHistory.Update(_historyFolder, _historyRecord, "Accepted", _correlationID, receipt, Nothing)
        sti3_SendingMessage.Status = StatusItem.CurrentStatus.Complete
        sti4_PollingForResponse.Status = StatusItem.CurrentStatus.Complete
        sti5_ReadingResponse.Status = StatusItem.CurrentStatus.Complete
        Dim irmark = ReturnHistory.One(ReturnHistory.One(receipt, "IRmarkReceipt"), "Message").Value
        Using success = New MonthlyReturnSuccess
            success.SetText(irmark)
            success.ShowDialog(Me)
        End Using
        _historyRecord = Nothing
    End Sub

    ''' <summary>
    ''' Sends a prepared XML file rather than the grid. The file is reviewed again only when its
    ''' path differs from the one last reviewed; the path comparison ignores case. The file is then
    ''' read into _ImportedXML. Read, access, argument and data errors clear the XML and stop; other
    ''' exceptions are not caught here.
    ''' </summary>
    Private Sub btnDoCIS300_EasyBuild_Click(sender As Object, e As EventArgs) Handles btnDoCIS300_EasyBuild.Click
        If ReadyToFile() = True Then
            'No need to perform a verification check now that we check once at launchpad
            If Globals.IsOnline() = False Then
                QuabeLio.ESS_Generic.ESSMessage(ESS_Generic.DialogType.OKOnly, "No internet connection detected", "You need to be online to send a CIS300 return. Please ensure that access to the internet is available and try again", ESS_Generic.DialogImage.W, "", "")
                Exit Sub
            End If

            'Perform an online authorisation check before starting to file...
            If UpdateCheck.OnlineAuthorisationCheck(Globals.MessageType.CIS300MR, False) = False Then Exit Sub

            Try
                If Not String.Equals(reviewedFilePath, InputXMLFilepath.Text, StringComparison.OrdinalIgnoreCase) AndAlso
                   Not ReviewPreparedFile(InputXMLFilepath.Text) Then Exit Sub
                ' DisableFormatting stores the document as one unindented string, with no
                ' whitespace added between elements.
                _ImportedXML = ReturnHistory.ReadPreparedFile(InputXMLFilepath.Text).ToString(SaveOptions.DisableFormatting)
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException OrElse
                 TypeOf ex Is ArgumentException OrElse TypeOf ex Is InvalidDataException
                ' Clearing the field stops XML from an earlier file from being sent after this
                ' read fails.
                _ImportedXML = String.Empty
                MessageBox.Show(Me, "Select a readable CIS300 XML file and try again.", "Open CIS300")
                Exit Sub
            End Try

            'Force the progress panel to expand as we start to display progress messages
            exPanel_Progress.Expanded = True

            'And set the 5 status items to their initial status for a new progress journey!
            sti1_Checkingdata.Status = StatusItem.CurrentStatus.Pending
            sti2_CreatingIRMark.Status = StatusItem.CurrentStatus.Pending
            sti3_SendingMessage.Status = StatusItem.CurrentStatus.Pending
            sti4_PollingForResponse.Status = StatusItem.CurrentStatus.Pending
            sti5_ReadingResponse.Status = StatusItem.CurrentStatus.Pending

            'Pick up the chosen return period from the Combo Box, and then GO!!!!
            GO(cboMonthlyReturnPeriod.Text)

        End If

    End Sub

    ''' <summary>
    ''' Enabling the timer schedules the first poll after the current Interval; no request is made
    ''' here.
    ''' </summary>
    Private Sub EasyBuild_InitiatePolling()
        LogLine("Polling initiated")
        Me.EasyBuild_timePoll.Enabled = True
    End Sub

    ''' <summary>
    ''' The timer is stopped at once and re-enabled only when another poll is due. Each tick
    ''' therefore sends at most one request, and the Finally block can read Enabled to tell whether
    ''' polling continues.
    ''' </summary>
    Private Sub EasyBuild_timePoll_Tick(sender As Object, e As EventArgs) Handles EasyBuild_timePoll.Tick
        EasyBuild_timePoll.Enabled = False

        Try
            If Not ReadyToFile() Then Exit Sub

            ' The outstanding record is checked against the current UTR, Accounts Office
            ' reference, PAYE office number and reference, sender ID and test mode before any
            ' request goes out.
            ReturnHistory.RequireScope(_historyRecord,
                My.Settings.UTR, My.Settings.AORef, My.Settings.HMRCTaxOfficeNumber,
                My.Settings.HMRCTaxOfficeReference, My.Settings.GATEWAYSenderID, My.Settings.TestMode)
            Dim delivery = CollectFilingPoll(_correlationID)
            ' Any delivery state other than Reply is handled by the Catch below, which reports the
            ' problem and leaves polling stopped.
            If delivery.State <> HmrcFilingState.Reply Then _
               Throw New InvalidDataException("HMRC did not return a confirmed filing result for this poll.")
            Dim response = ReturnHistory.Parse(delivery.Response)
            Dim details = ReturnHistory.ResponseDetails(response, _correlationID)
            ' The environment check comes before GatewayError, so a reply for the other
            ' environment throws before anything is written to history.
            CheckReplyDestination(details, My.Settings.TestMode)
            If GatewayError(response, False, delivery.HttpStatus) Then Exit Sub
            ' The receipt must match both the correlation and the IRmark stored when the return
            ' was sent; Nothing means HMRC has not finished, so another poll is scheduled.
            Dim receipt = ReturnHistory.ReceiptFor(response, _correlationID, _historyRecord.Attribute("irmark").Value)
            If receipt IsNot Nothing Then
                AcceptReceipt(receipt)
            Else
                ' The delay comes from the reply, with the configured interval passed in as well.
                ' History is rewritten only when the delay changes: a stored "10" with a new delay
                ' of 10 writes nothing, while a new delay of 20 stores 20 and saves the record as
                ' Acknowledged. Recovered references never write here.
                Dim delay = ReturnHistory.PollDelay(details, My.Settings.PollIntervalSeconds)
                If Not _recoveredReference AndAlso
                   CStr(_historyRecord.Attribute("pollSeconds")) <> delay.ToString(Globalization.CultureInfo.InvariantCulture) Then
                    _historyRecord.SetAttributeValue("pollSeconds", delay)
                    ReturnHistory.Update(_historyFolder, _historyRecord, "Acknowledged", _correlationID, Nothing, Nothing)
                End If
                ' The delay is in seconds and Interval in milliseconds, so 20 becomes 20000.
                EasyBuild_timePoll.Interval = delay * 1000
                ' Each unanswered poll uses one attempt; once none remain the timer stays off and
                ' the user is pointed to the history.
                _pollAttemptsLeft -= 1
                If _pollAttemptsLeft > 0 Then
                    EasyBuild_timePoll.Enabled = True
                Else
                    LogLine("Still awaiting HMRC. Open CIS return history to check again.")
                End If
            End If
        Catch ex As Exception
            ' Any failure ends polling, because the timer was already disabled, and the submission
            ' stays in history for a later check.
            MessageBox.Show(Me, "The receipt could not be confirmed. The existing submission is in CIS return history." &
                            Environment.NewLine & ex.Message, "Check HMRC receipt")
        Finally
            ' The send buttons stay disabled while a poll is pending and come back after success,
            ' failure, early exit or the last attempt.
            btnDoCIS300.Enabled = Not EasyBuild_timePoll.Enabled
            btnDoCIS300_EasyBuild.Enabled = Not EasyBuild_timePoll.Enabled
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the form to keep polling for an earlier submission. It covers an Acknowledged
    ''' record using its stored correlation, or an "Outcome unknown" record with a supplied
    ''' reference. Either way the reference must pass ValidReference and the record must hold a
    ''' non-blank IRmark, or InvalidOperationException is thrown before any field changes. The timer
    ''' is not started here; _resumePending only marks the work.
    ''' </summary>
    Friend Sub ResumeReceipt(ByVal record As XElement, Optional ByVal recoveredReference As String = Nothing)
        ReturnHistory.RequireScope(record,
            My.Settings.UTR, My.Settings.AORef, My.Settings.HMRCTaxOfficeNumber,
            My.Settings.HMRCTaxOfficeReference, My.Settings.GATEWAYSenderID, My.Settings.TestMode)
        Dim state = CStr(record.Attribute("state"))
        ' A supplied reference is used only for "Outcome unknown" records; for an Acknowledged
        ' record it is ignored and the stored correlation is used.
        _recoveredReference = state = "Outcome unknown" AndAlso recoveredReference IsNot Nothing
        _correlationID = If(_recoveredReference, recoveredReference, CStr(record.Attribute("correlation")))
        If ((state <> "Acknowledged" AndAlso Not _recoveredReference) OrElse
            Not ReturnHistory.ValidReference(_correlationID) OrElse
            String.IsNullOrWhiteSpace(CStr(record.Attribute("irmark")))) Then _
           Throw New InvalidOperationException("This record has no matching outstanding HMRC reference and IRmark.")
        _historyRecord = record
        _historyFolder = historyDirectory(My.Settings.UTR, My.Settings.TestMode)
        ' Every resume gets a fresh poll budget from MaxPollTimes.
        _pollAttemptsLeft = My.Settings.MaxPollTimes
        _resumePending = True
    End Sub

    ''' <summary>
    ''' Sends a return built from the grid. The checks run in order: at least one subcontractor or a
    ''' nil return, then the Information Correct tick, then grid validation unless nil, then
    ''' connectivity and authorisation. Only after all of them do the buttons lock, the progress
    ''' items reset and the XML get built and passed to GO. Any exception is shown as a warning.
    ''' </summary>
    Private Sub btnDoCIS300_Click(sender As Object, e As EventArgs) Handles btnDoCIS300.Click


        If ReadyToFile() = True Then
            'In EasyBuild mode, we need to do a check before attempting to build
            'the GovTalk Message !!!!

            'Check that we have at least ONE Subcontractor
            'OR that the Nil Return checkbox is ticked

            If dgvSubbies.Rows.Cast(Of DataGridViewRow).
                  Any(Function(row) Not row.IsNewRow) = False AndAlso
                    Not chkNil.Checked Then
                'No payments. And Nil Return NOT selected
                'Ask the user if they actually want to make a Nil return...
                Dim resp As DialogResult = QuabeLio.ESS_Generic.ESSMessage(QuabeLio.ESS_Generic.DialogType.YesNo, "Is this a Nil Return?", "No subcontractor payments are included. Do you wish to make a Nil Return?", QuabeLio.ESS_Generic.DialogImage.E, "", "")
                If resp = DialogResult.Yes Then
                    ' Answering Yes turns this into a nil return, which also skips grid validation
                    ' further down.
                    chkNil.Checked = True
                Else
                    'Explain that they need to include at least ONE subbie
                    QuabeLio.ESS_Generic.ESSMessage(QuabeLio.ESS_Generic.DialogType.YesNo, "Subcontractor Payments Required", "This is not a Nil Return, but no subcontractors have been entered. Please enter at least one subcontractor(s) payments and try again", QuabeLio.ESS_Generic.DialogImage.I, "", "")
                    Exit Sub
                End If
            End If

            'Also check that the Information Correct checkbox is ticked...
            If Not chkInformationCorrect.Checked Then
                QuabeLio.ESS_Generic.ESSMessage(QuabeLio.ESS_Generic.DialogType.OKOnly, "Information Correct Declaration must ticked", "You must select the Information Correct Declaration in order to continue sending a CIS300 Monthly Return", QuabeLio.ESS_Generic.DialogImage.I, "", "")
                Exit Sub
            End If

            ' A nil return never runs ValidateGrid, so leftover grid rows are not validated on
            ' this path.
            If chkNil.Checked OrElse ValidateGrid(False) Then
                Try
                    Me.Cursor = Cursors.WaitCursor

                    'Check for Internet Connectivity
                    If Globals.IsOnline() = False Then
                        QuabeLio.ESS_Generic.ESSMessage(ESS_Generic.DialogType.OKOnly, "No internet connection detected", "You need to be online to send a CIS300 return. Please ensure that access to the internet is available and try again", ESS_Generic.DialogImage.W, "", "")
                        ' Exit Sub inside the Try still runs Finally, restoring the cursor and the
                        ' send buttons.
                        Exit Sub
                    End If

                    'Perform an online authorisation check before starting to file...
                    If UpdateCheck.OnlineAuthorisationCheck(Globals.MessageType.CIS300MR, False) = False Then Exit Sub

                    SetSendButtons(False)

                    'And set the 5 status items to their initial status for a new progress journey!
                    sti1_Checkingdata.Status = StatusItem.CurrentStatus.Pending
                    sti2_CreatingIRMark.Status = StatusItem.CurrentStatus.Pending
                    sti3_SendingMessage.Status = StatusItem.CurrentStatus.Pending
                    sti4_PollingForResponse.Status = StatusItem.CurrentStatus.Pending
                    sti5_ReadingResponse.Status = StatusItem.CurrentStatus.Pending

                    'Force the progress panel to expand as we start to display progress messages
                    exPanel_Progress.Expanded = True

                    'Create the monthly return XML from the entries we've made in the gridview
                    _ImportedXML = BuildGridReturn()

                    'Pick up the chosen return period from the Combo Box, and then GO!!!!
                    GO(cboMonthlyReturnPeriod.Text)

                Catch ex As Exception
                    MessageBox.Show(Me, ex.Message, "Review CIS300", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Finally
                    ' The buttons stay locked if GO left the poll timer running.
                    SetSendButtons(Not EasyBuild_timePoll.Enabled)
                    Me.Cursor = Cursors.Default
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps a three-way declaration combo to a nullable Boolean: "Not declared" gives Nothing,
    ''' "Yes" True and "No" False. Any other item, or no selection, throws with the combo's
    ''' AccessibleName so the user knows which answer is missing.
    ''' </summary>
    Private Shared Function SelectedDeclaration(ByVal choice As ComboBox) As Boolean?
        Select Case CStr(choice.SelectedItem)
            Case "Not declared" : Return Nothing
            Case "Yes" : Return True
            Case "No" : Return False
            Case Else : Throw New IO.InvalidDataException("Select an answer for " & choice.AccessibleName & ".")
        End Select
    End Function

    Private Function BuildGridReturn() As String
        ' Rows.Count includes the new-row placeholder when the grid shows one.
        Dim xmlDoc As New CIS300(dgvSubbies.Rows.Count)
        xmlDoc.GatewayTest = My.Settings.TestMode
        xmlDoc.PeriodEnd = cboMonthlyReturnPeriod.Text

        'Add the contractor details
        xmlDoc.AddContractor(My.Settings.UTR, My.Settings.AORef)

        'Now add the subcontractor details
        For Each strRow As DataGridViewRow In dgvSubbies.Rows
            ' The placeholder is the last row of a DataGridView, so stopping there skips nothing
            ' entered.
            If strRow.IsNewRow Then Exit For
            ' Text fields use the formatted display value and amounts go through GridFilingAmount.
            ' The unmatched flag comes from comparing the status cell with "unmatched", and
            ' InternalRef uses Convert.ToString so an empty cell gives an empty string.
            xmlDoc.AddSubcontractor(CStr(strRow.Cells("FirstName").FormattedValue),
                                    CStr(strRow.Cells("SecondName").FormattedValue),
                                    CStr(strRow.Cells("SurName").FormattedValue),
                                    CStr(strRow.Cells("TradingName").FormattedValue),
                                    GridFilingAmount(strRow.Cells("DirectCostofMaterials")),
                                    CStr(strRow.Cells("CRN").FormattedValue),
                                    CStr(strRow.Cells("NINO").FormattedValue),
                                    GridFilingAmount(strRow.Cells("TotalAmountDeducted")),
                                    GridFilingAmount(strRow.Cells("TotalPaymentsMade")),
                                    strRow.Cells("TaxTreatmentStatus").Value = "unmatched",
                                    CStr(strRow.Cells("UTR").FormattedValue),
                                    CStr(strRow.Cells("VerificationNumber").FormattedValue),
                                    Convert.ToString(strRow.Cells("InternalRef").Value))
        Next

        ' Declarations are set after every subcontractor is added. The two combos may be
        ' undeclared, and the three check boxes are always passed as True or False.
        xmlDoc.SetReviewedDeclarations(SelectedDeclaration(cboVerificationDeclaration),
                                       chkInactivity.Checked, chkInformationCorrect.Checked,
                                       SelectedDeclaration(cboEmploymentDeclaration), chkNil.Checked)

        Return xmlDoc.ToXml()
    End Function

    Private Sub EasyBuild_cmdHelpButton_Click(sender As Object, e As EventArgs) Handles EasyBuild_cmdHelpButton.Click
        GatewayHelp.OpenArticle(Me, "file-a-cis300")
    End Sub

    ''' <summary>
    ''' The reference is validated before any XML is built, so no poll request is built from a
    ''' malformed reference. A Nothing resolver stops the document from loading external resources.
    ''' The Replace adds the GovTalk envelope namespace and only takes effect when the root is
    ''' written exactly as "&lt;GovTalkMessage&gt;" with no attributes.
    ''' </summary>
    Private Shared Function PollRequestXml(ByVal correlation As String) As String
        If Not ReturnHistory.ValidReference(correlation) Then
            Throw New InvalidDataException("The HMRC request reference is invalid.")
        End If

        Dim xmlDoc As New Xml.XmlDocument With {.XmlResolver = Nothing}
        Return XMLCreation.XMLCREATE_SubmitPoll(xmlDoc, "IR-CIS-CIS300MR", correlation,
                                                My.Settings.GATEWAYSenderID, "",
                                                My.Settings.GATEWAYAuthenticationValue,
                                                My.Settings.HMRCTaxOfficeNumber,
                                                My.Settings.HMRCTaxOfficeReference _
                                                ).OuterXml.Replace("<GovTalkMessage>", "<GovTalkMessage xmlns=""http://www.govtalk.gov.uk/CM/envelope"">")
    End Function

    Private Shared Function CollectFilingPoll(ByVal correlation As String) As HmrcFilingDelivery
        ' Test mode picks the HMRC CIS test endpoint; otherwise the live endpoint is used.
        Dim client As New Transmit(If(My.Settings.TestMode, Transmit.URLType.HMRCCISTest, Transmit.URLType.HMRCCIS))
        ' Returns the structured delivery, with state, body and HTTP status, that the poll timer
        ' checks.
        Return client.SendFilingMessage(PollRequestXml(correlation))
    End Function

    ''' <summary>
    ''' Sends the same poll request as CollectFilingPoll but returns the raw reply string from
    ''' sendMessage.
    ''' </summary>
    Public Function CheckPollMessage(ByVal CorrelationID As String, ByVal MessageType As VerifyOrCIS300MR) As String
        Dim netGateway As New Transmit(If(My.Settings.TestMode, Transmit.URLType.HMRCCISTest, Transmit.URLType.HMRCCIS))
        Return netGateway.sendMessage(PollRequestXml(CorrelationID))
    End Function

    ''' <summary>
    ''' Lays out the save, load, validate and send buttons and the prepared-file row for the current
    ''' width. Spacing is GroupPanel2's top offset, at least 1. If the panel is too narrow, the
    ''' buttons wrap below the taller of chkShowAll and GroupPanel1; otherwise validate and send
    ''' align right on GroupPanel1's row. For example, with spacing 6, GroupPanel1.Right 300 and
    ''' 80-pixel buttons, the minimum is 306 + 240 + 18 = 564, so a 500-pixel panel wraps.
    ''' </summary>
    Private Sub ArrangeFilingControls()
        Dim spacing = Math.Max(1, GroupPanel2.Top)
        Dim saveLeft = GroupPanel1.Right + spacing
        Dim minimumWidth = saveLeft + btnSave.Width + btnValidateGrid.Width + btnDoCIS300.Width + 3 * spacing
        Dim rowTop = GroupPanel1.Top
        Dim buttonLeft As Integer
        If Panel3.ClientSize.Width < minimumWidth Then
            saveLeft = GroupPanel2.Left
            rowTop = Math.Max(chkShowAll.Bottom, GroupPanel1.Bottom) + spacing
            buttonLeft = saveLeft + btnSave.Width + spacing
        Else
            buttonLeft = Panel3.ClientSize.Width - btnValidateGrid.Width - btnDoCIS300.Width - 2 * spacing
        End If
        btnSave.Location = New Point(saveLeft, rowTop)
        btnLoad.Location = New Point(saveLeft, btnSave.Bottom + spacing)
        btnValidateGrid.Location = New Point(buttonLeft, rowTop)
        btnDoCIS300.Location = New Point(btnValidateGrid.Right + spacing, rowTop)
        Dim panelBottom = Math.Max(Math.Max(chkShowAll.Bottom, GroupPanel1.Bottom),
                                    Math.Max(btnDoCIS300.Bottom, btnLoad.Bottom)) + spacing
        ' Height is set only when it changes, avoiding a needless relayout each time this runs.
        If Panel3.Height <> panelBottom Then Panel3.Height = panelBottom

        Dim prepareTop = Panel2.Bottom + spacing
        btnDoCIS300_EasyBuild.Top = prepareTop
        ' Centres the path box against the button: a 30-pixel button and a 20-pixel box give an
        ' offset of 5. A taller box is not shifted upward.
        InputXMLFilepath.Top = prepareTop + Math.Max(0, (btnDoCIS300_EasyBuild.Height - InputXMLFilepath.Height) \ 2)
        LabelX1.Top = InputXMLFilepath.Top   'Label
        btnOFD.Top = InputXMLFilepath.Top    'Open file
        preparedMonth.Top = btnDoCIS300_EasyBuild.Bottom + spacing
        ' The month control stretches to the panel's right edge less one spacing, and never drops
        ' below 1 pixel.
        preparedMonth.Width = Math.Max(1, TabControlPanel1.ClientSize.Width - preparedMonth.Left - spacing)
    End Sub

End Class
