Imports System.IO
Imports System.Xml
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports QuabeLio.ESS_Generic

''' <summary>
''' One verification batch at a time runs through this form. PrepareVerification builds the request
''' and the batch, the Get Verifications click sends it, timePoll_Tick polls until results arrive
''' and writes them into the submitted rows, and SaveCollectedResults exports a CSV before asking
''' HMRC to clear its copy. _busy covers the whole send-and-poll span. _awaitingResultSave covers
''' the span after results reach the grid but before they are saved. Most handlers return early
''' while either flag is set.
''' </summary>
Public Class Verifications
    Dim _verificatonLogError = False
    Private _FormLoading = True ' Mark form as loading, so events during the form loading do not run
    ''' <summary>
    ''' Built from the CISrequest element when the request is prepared; it carries the correlation
    ''' ID, the poll interval and the saved state. EndVerification keeps it while results still
    ''' await saving.
    ''' </summary>
    Private _batch As VerificationBatch
    ''' <summary>
    ''' Set when Get Verifications starts and cleared only by EndVerification. The poll timer
    ''' switches itself off if it ticks while this is False.
    ''' </summary>
    Private _busy As Boolean
    ''' <summary>
    ''' Set once results are written into the grid. It locks editing and import, and sends the
    ''' export button to SaveCollectedResults instead of a plain export, until the batch reports its
    ''' results saved.
    ''' </summary>
    Private _awaitingResultSave As Boolean
    ''' <summary>
    ''' Copied from TestMode at submission, so polls and the delete request go to the same service
    ''' as the request even if the setting changes mid-batch.
    ''' </summary>
    Private _submittedToTest As Boolean
    ''' <summary>
    ''' Poll and delete messages are built from settings when the request is prepared; SendFollowUp
    ''' writes the current correlation ID into them before every send.
    ''' </summary>
    Private _pollTemplate As XmlNode
    Private _deleteTemplate As XmlNode
    ''' <summary>
    ''' Polls left before the user is asked whether to keep waiting; always reset to at least one
    ''' from MaxPollTimes.
    ''' </summary>
    Private _pollAttemptsLeft As Integer
    ''' <summary>
    ''' Filled in the same order as the Subcontractor elements are added to the request, so HMRC's
    ''' results can be mapped back by position, and the snapshots show whether a row changed while
    ''' waiting.
    ''' </summary>
    Private ReadOnly _submittedRows As New List(Of KeyValuePair(Of DataGridViewRow, String())) ' Row plus UI snapshot.

    Public Sub New()
        InitializeComponent()
        ' The page header is added after the designer layout. WinForms docks children from the
        ' highest index down, so moving it to the last index lets it claim its edge before
        ' PanelEx1 fills the rest.
        Dim header = GatewayPageStyle.CreateHeader( _
            "Verify subcontractors", _
            "Choose a match or verification for each subcontractor and review HMRC’s results.", _
            "verify")
        header.Font = GatewayPageStyle.BodyFont
        Me.Controls.Add(header)
        Me.Controls.SetChildIndex(header, Me.Controls.Count - 1)
        ' The caption is replaced only while it still holds the designer text.
        If LabelX1.Text = "Online Verifications" Then LabelX1.Text = "Subcontractor choices"
        btnGetVerifications.ColorTable = eButtonColor.Flat
        CisGridLayout.StyleEntryGrid(dgvSubbies, GroupPanel1)
        ' Colours are reapplied whenever system colours change, so the page follows a theme or
        ' contrast switch; the call below applies them once for the initial state.
        Dim applyColors As Action = Sub()
                                        Panel1.BackColor = GatewayPageStyle.Surface
                                        Panel2.BackColor = GatewayPageStyle.Canvas
                                        LabelX1.ForeColor = GatewayPageStyle.HeaderText
                                    End Sub
        AddHandler Me.SystemColorsChanged, Sub(s, e2) applyColors()
        applyColors()
        ' The form grows by the header's preferred height at the current client width, capped at
        ' the screen's working area less 16 pixels. For example, a working area of 1040 gives a
        ' cap of 1024, so a 500-high form with an 80-high header becomes 580. A form already at or
        ' above the cap is left alone.
        Dim maxHeight = Screen.FromControl(Me).WorkingArea.Height - 16
        If Me.Height < maxHeight Then _
            Me.Height = Math.Min(maxHeight, Me.Height + header.GetPreferredSize(New Size(Me.ClientSize.Width, 0)).Height)
    End Sub

    Private Function ValidateGrid() As Boolean
        Try
            LogThis("ValidateGrid() IN")

            LogThis("Temp Flag A1")
            LogThis("ValidateGrid() about to return true")
            ValidateGrid = True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Checkbox cells only raise CellValueChanged once committed. Committing on every dirty change
    ''' lets ActionChanged clear the opposite box the moment one is ticked, not when the cell loses
    ''' focus.
    ''' </summary>
    Private Sub CommitActionChange(sender As Object, e As EventArgs) Handles dgvSubbies.CurrentCellDirtyStateChanged
        If Not dgvSubbies.ReadOnly AndAlso dgvSubbies.IsCurrentCellDirty AndAlso
                TypeOf dgvSubbies.CurrentCell Is VerificationActionCell Then
            ' Exactly one action is represented by the radio-style checkbox state.
            dgvSubbies.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    ''' <summary>
    ''' Keeps Match and Verify exclusive within a row: ticking one clears the other. Unticking,
    ''' header cells and changes during a batch are ignored. Setting the opposite cell to False
    ''' raises this event again, but that call stops at the True check.
    ''' </summary>
    Private Sub ActionChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvSubbies.CellValueChanged
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse _busy OrElse _awaitingResultSave Then Return
        Dim row = dgvSubbies.Rows(e.RowIndex)
        Dim changedCell = row.Cells(e.ColumnIndex)
        If Not TypeOf changedCell Is VerificationActionCell OrElse Not Object.Equals(changedCell.Value, True) Then Return
        Dim oppositeCell = row.Cells(If(changedCell.OwningColumn.Name = "chkMatch", "chkVerify", "chkMatch"))
        If Object.Equals(oppositeCell.Value, True) Then oppositeCell.Value = False
    End Sub

    ''' <summary>
    ''' Returns "match", "verify" or "" for a row. FormattedValue is read so that an unset cell
    ''' takes the column's NullValue of False and counts as unticked. Both ticked raises
    ''' InvalidDataException, which aborts the count or the request build, and its message reaches
    ''' the user.
    ''' </summary>
    Friend Shared Function SelectedAction(row As DataGridViewRow) As String
        If row.IsNewRow Then Return ""
        Dim match = Object.Equals(row.Cells("chkMatch").FormattedValue, True)
        Dim verify = Object.Equals(row.Cells("chkVerify").FormattedValue, True)
        If match AndAlso verify Then _
            Throw New InvalidDataException("Choose either Match or Verify for each selected subcontractor.")
        Return If(match, "match", If(verify, "verify", ""))
    End Function
    Private Sub btnImportCSV_Click(sender As Object, e As EventArgs) Handles btnImportCSV.Click
        ' Import is refused during a batch and while results await saving, so collected results
        ' cannot be overwritten by new rows.
        If _busy OrElse _awaitingResultSave Then Return
        Using dlg As New OpenFileDialog
            'Create CSV file open dialog
            With dlg
                .Title = "Import verification CSV"
                .Filter = "CSV files (*.csv)|*.csv"

            End With
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Return

            Try
                'Import the CSV into the grid
                ImportCSV(dlg.FileName)

                ' The internal reference column is shown only after an import completes without an
                ' exception.
                dgvSubbies.Columns("InternalRef").Visible = True
            Catch ex As Exception
                ESSMessage(DialogType.Information,
                           "Unable to import verification CSV",
                           ex.Message,
                           DialogImage.Error,
                           "",
                           "")

            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Buttons are disabled for the import and re-enabled in Finally even when the import throws;
    ''' the exception still reaches the caller for its message.
    ''' </summary>
    Private Sub ImportCSV(ByVal CSVfileName As String)
        Me.Cursor = Cursors.WaitCursor
        EnableOrDisableButtons(False)
        Try
            CisCsv.ImportVerification(dgvSubbies,
                                      CSVfileName,
                                      My.Settings.StripFirstLine,
                                      My.Settings.StripQuotes,
                                      My.Settings.AutoBusinessType,
                                      My.Settings.EasyBuild_TradingNameHack,
                                      My.Settings.EasyBuild_SwapNames,
                                      My.Settings.DefaultVerificationSetting)
        Finally
            EnableOrDisableButtons(True)
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Same guard as ImportCSV: controls return in Finally and exceptions go to the caller.
    ''' </summary>
    Private Sub ExportCSV(ByVal CSVfileName As String)
        Me.Cursor = Cursors.WaitCursor
        EnableOrDisableButtons(False)
        Try
            CisCsv.ExportVerification(dgvSubbies, CSVfileName)
        Finally
            EnableOrDisableButtons(True)
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' While results await saving, export becomes the save-then-clear path. Any exception on the
    ''' plain export path is reported as an unwritable location.
    ''' </summary>
    Private Sub btnExportCSV_Click(sender As Object, e As EventArgs) Handles btnExportCSV.Click
        If _busy Then Return
        If _awaitingResultSave Then
            SaveCollectedResults()
        Else
            Try
                ChooseAndExportCsv(False)
            Catch ex As Exception
                ESSMessage(DialogType.Information,
                           "Unable to export verification CSV",
                           "The CSV could not be saved. Choose a writable location and try again.",
                           DialogImage.Error, "", "")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns False when the user cancels the dialog, so SaveBeforeDelete can tell a cancelled
    ''' save from a finished one. Exceptions from ExportCSV pass through. Collected results get a
    ''' default name stamped with the current time in yyyyMMdd-HHmmss form.
    ''' </summary>
    Private Function ChooseAndExportCsv(ByVal collected As Boolean) As Boolean
        Using dlg As New SaveFileDialog
            dlg.Title = If(collected,
                           "Save verification results before clearing HMRC's copy",
                           "Export verification CSV")
            dlg.Filter = "CSV files (*.csv)|*.csv"
            dlg.AddExtension = True
            dlg.OverwritePrompt = True
            dlg.FileName = If(collected,
                             "CIS-verification-" & DateTime.Now.ToString("yyyyMMdd-HHmmss") & ".csv",
                             "Gateway_Solver_Export.csv")
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Return False
            ExportCSV(dlg.FileName)
            Return True
        End Using
    End Function

    ''' <summary>
    ''' The batch is handed two steps: writing the CSV, and sending the delete request to the filing
    ''' service the request used. Afterwards the batch's ResultsSaved decides whether the grid stays
    ''' locked. Returns True only when the results count as saved, which FormClosing uses to allow
    ''' the close.
    ''' </summary>
    Private Function SaveCollectedResults() As Boolean
        If Not _awaitingResultSave OrElse _batch Is Nothing Then Return False
        _busy = True
        EnableOrDisableButtons(False)
        Try
            ' The delete request goes to the filing endpoint, test or live as at submission, not
            ' to the status endpoint that polling uses.
            Dim destination = If(_submittedToTest, Transmit.URLType.FilingTest, Transmit.URLType.Filing)
            If _batch.SaveBeforeDelete(Function() ChooseAndExportCsv(True),
                                       Function() SendFollowUp(_deleteTemplate, destination)) Then
                lblStatus.ForeColor = Color.Black
                lblStatus.Text = "Verification results saved. HMRC confirmed collection of the result." & ReferenceLine()
            Else
                lblStatus.Text = "The results are still in this grid. Choose Save / Export Data. " &
                                 "HMRC's copy has not been cleared." & ReferenceLine()
            End If
        Catch ex As Exception
            ' An exception can arrive after the CSV was written, for example from the delete send,
            ' so the message depends on whether the batch reports the results saved.
            lblStatus.ForeColor = Color.DarkOrange
            If _batch.ResultsSaved Then
                lblStatus.Text = "Verification results saved. HMRC did not confirm collection. " &
                                 "Keep the saved CSV and reference." & ReferenceLine()
            Else
                lblStatus.Text = "The results could not be saved. Choose Save / Export Data and a writable location. " &
                                 "HMRC's copy has not been cleared." & ReferenceLine()
            End If
        Finally
            ' The flag is recomputed from the batch, so a cancelled or failed save keeps the grid
            ' locked and keeps export on this path. Because the flag is still set, EndVerification
            ' then keeps the batch and the delete template for a later attempt.
            _awaitingResultSave = Not _batch.ResultsSaved
            EndVerification()
        End Try
        Return Not _awaitingResultSave
    End Function

    ''' <summary>
    ''' Steps run in order. Setting _busy first makes repeat clicks bail out. Pending edits are
    ''' committed, and selected rows counted (a row with both ticked throws here). Settings are
    ''' checked. The request is built before the confirmation, so build errors appear before
    ''' anything is sent. Then connectivity and authorisation are checked, and the request is sent,
    ''' acknowledged and polled. Every early Return or exception leaves the timer off, so Finally
    ''' ends the batch and clears _busy.
    ''' </summary>
    Private Sub btnGetVerifications_Click(sender As Object, e As EventArgs) Handles btnGetVerifications.Click
        'Check for valid data
        If _busy OrElse _awaitingResultSave Then Return
        _busy = True
        Try
            If Not dgvSubbies.EndEdit Then Throw New InvalidDataException("Finish editing the current cell first.")
            Dim selectedCount = dgvSubbies.Rows.Cast(Of DataGridViewRow)().Count(Function(row) SelectedAction(row) <> "")
            If selectedCount = 0 Then _
                Throw New InvalidDataException("Select Match or Verify for at least one subcontractor.")
            If Not ValidateGrid() Then Return
            If Not LocalProfile.HasCisSettings() Then _
                Throw New InvalidDataException("Enter the contractor and Gateway details in Options and settings before verifying.")
            ' Captured before PrepareVerification so the request, polls and delete all use one
            ' service.
            _submittedToTest = My.Settings.TestMode
            ' Also replaces _batch and the follow-up templates; declining the confirmation ends
            ' the batch through Finally.
            Dim request = PrepareVerification()
            Dim reviewText = My.Settings.CompanyName & " — UTR " & My.Settings.UTR & Environment.NewLine &
                              If(My.Settings.TestMode, "HMRC TEST service", "HMRC LIVE service") & Environment.NewLine &
                              "Selected subcontractors: " & selectedCount & Environment.NewLine &
                              LaunchOptions.Summary()
            If MessageBox.Show(Me,
                               reviewText.TrimEnd() & Environment.NewLine &
                               Environment.NewLine & "Send this verification request?",
                               "Review verification",
                               MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                               MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Return
            EnableOrDisableButtons(False)
            Me.Cursor = Cursors.WaitCursor
            barTotal.Value = 0
            lblStatus.ForeColor = Color.Black
            lblStatus.Text = "Preparing the verification request..."
            If Not IsOnline() Then _
                Throw New InvalidDataException("An internet connection is needed. The request was not sent.")
            ' A False result returns without sending; Finally still ends the batch.
            If Not UpdateCheck.OnlineAuthorisationCheck(Globals.MessageType.Verify, False) Then Return
            Dim objResponse = SendPreparedVerification(request)
            ' The acknowledgement response is handed to the batch, which holds the correlation ID
            ' that later polls and the delete request use.
            _batch.Acknowledge(objResponse)
            ' barTotal runs from 0 to the designer maximum of 3: it reaches 1 after
            ' acknowledgement and its maximum once results are written.
            barTotal.Value = 1
            lblStatus.Text = "HMRC acknowledged the request. Waiting for verification results."
            ' A batch may return a later interval than our configured preference.
            _pollAttemptsLeft = Math.Max(1, My.Settings.MaxPollTimes)
            ' A running timer is what tells Finally that the batch is still live and must not be
            ' ended.
            StartPollTimer()
        Catch ex As Exception
            ShowVerificationProblem(ex)
        Finally
            If Not timePoll.Enabled Then EndVerification()
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Snapshot of the action and identity fields in a fixed order. Convert.ToString turns a
    ''' Nothing cell into "", so an empty cell and a cleared one compare equal under SequenceEqual.
    ''' </summary>
    Private Shared Function RowSnapshot(row As DataGridViewRow) As String()
        Return (From field In {"chkMatch", "chkVerify", "InternalRef", "BusinessType", "UTR", "CRN", _
                                "NINO", "PartnershipUTR", "PartnershipName", "TradingName", "FirstName", _
                                "SecondName", "Surname"}
                Select Convert.ToString(row.Cells(field).Value)).ToArray()
    End Function

    Private Sub LogThisVerification(ByVal SubcontractorRow As String)
        If _verificatonLogError = False Then
        End If
        Try
            If My.Settings.VerificationLogFilePath.Length <> 0 And
                File.Exists(My.Settings.VerificationLogFilePath) = True Then
            End If

        Catch ex As Exception
            ReportException(ex)
        End Try
    End Sub

    Private Function BuildAndSendVerification() As String
        Return SendPreparedVerification(PrepareVerification())
    End Function

    ''' <summary>
    ''' Builds the GovTalk envelope with one Subcontractor element per row that has an action,
    ''' records each row in _submittedRows, computes the IRmark over the assembled document, then
    ''' adds namespaces as text. It also replaces _batch, _pollTemplate and _deleteTemplate, so it
    ''' must run before sending and polling.
    ''' </summary>
    Private Function PrepareVerification() As String

        Dim xmlDoc As New XmlDocument
        Dim XmlNodeGovTalkMessage As XmlNode
        Dim XmlNodeEnvelopeVersion As XmlNode
        Dim XmlNodeHeader As XmlNode
        Dim XmlNodeGovTalkDetails As XmlNode
        Dim XmlNodeBody As XmlNode
        Dim XmlNodeIRenvelope As XmlNode
        Dim XmlNodeIRheader As XmlNode
        Dim XmlNodeCisRequest As XmlNode
        Dim XmlNodeDeclaration As XmlNode
        Dim XmlNodeIRmark As XmlNode

        XmlNodeGovTalkMessage = xmlDoc.CreateElement("GovTalkMessage")

        XmlNodeEnvelopeVersion = xmlDoc.CreateElement("EnvelopeVersion")
        XmlNodeEnvelopeVersion.InnerText = "2.0"
        XmlNodeHeader = XMLCreation.XMLCREATE_Header(xmlDoc, "IR-CIS-VERIFY", "request", "submit")

        XmlNodeGovTalkDetails =
            XMLCreation.XMLCREATE_GovTalkDetails(xmlDoc,
                    My.Settings.HMRCTaxOfficeNumber,
                    My.Settings.HMRCTaxOfficeReference,
                    "IR", "Gateway Solver", ReleaseConfiguration.VendorId
                    )

        XmlNodeBody = xmlDoc.CreateElement("Body")
        XmlNodeIRenvelope = xmlDoc.CreateElement("IRenvelope")
        XmlNodeIRheader = XMLCreation.XMLCREATE_IRheader(xmlDoc,
                    My.Settings.HMRCTaxOfficeNumber, My.Settings.HMRCTaxOfficeReference, "IR",
                    Globals.CurrentIRPeriod(Now()), "GBP", "Employer"
                    )
        XmlNodeCisRequest = xmlDoc.CreateElement("CISrequest")

        ' The contractor element comes first, subcontractors follow in grid order, and the
        ' Declaration is appended last.
        XmlNodeCisRequest.AppendChild(XMLCreation.XMLCREATE_Contractor(xmlDoc, My.Settings.UTR, My.Settings.AORef))


        Dim row As DataGridViewRow
        For Each row In dgvSubbies.Rows
            If row.IsNewRow Then Continue For
            Dim action = SelectedAction(row)
            ' Rows with no action are left out of both the request and _submittedRows.
            If action = "" Then Continue For
            Dim businessTypeValue = ""
            Dim FirstName = ""
            Dim SecondName = ""
            Dim Surname = ""
            Dim TradingName = ""
            Dim InternalRef = ""
            Dim UTR = ""
            Dim CRN = ""
            Dim NINO = ""
            Dim AddressL1 As String
            Dim AddressL2 As String
            Dim AddressL3 As String
            Dim AddressL4 As String
            Dim Postcode = ""
            Dim Telephone = ""
            Dim Country = ""


            If action = "match" Or action = "verify" Then

                businessTypeValue = MNS(row.Cells("BusinessType").Value)
                FirstName = MNS(row.Cells("FirstName").Value)
                SecondName = MNS(row.Cells("SecondName").Value)
                Surname = MNS(row.Cells("Surname").Value)
                TradingName = MNS(row.Cells("TradingName").Value)
                InternalRef = MNS(row.Cells("InternalRef").Value)
                UTR = MNS(row.Cells("UTR").Value)
                CRN = MNS(row.Cells("CRN").Value)
                NINO = MNS(row.Cells("NINO").Value)

                AddressL1 = MNS(row.Cells("Address1").Value)
                AddressL2 = MNS(row.Cells("Address2").Value)
                AddressL3 = MNS(row.Cells("Address3").Value)
                AddressL4 = MNS(row.Cells("Address4").Value)
                Postcode = MNS(row.Cells("Postcode").Value)
                Country = MNS(row.Cells("Country").Value)
                Telephone = MNS(row.Cells("DefaultPhone").Value)
                Dim XmlNodeAddress As XmlNode = _
                    XMLCreation.XMLCREATE_Address(xmlDoc, AddressL1, AddressL2, AddressL3, AddressL4, Postcode, Country)

                Try
                    ' A partnership element is attached only when the partnership name is
                    ' non-blank; a partnership UTR alone is not sent.
                    If MNS(row.Cells("PartnershipName").Value).Trim = "" Then
                        XmlNodeCisRequest.AppendChild(
                           XMLCreation.XMLCREATE_Subcontractor(xmlDoc, action, businessTypeValue, FirstName, SecondName,
                                                   Surname, TradingName, InternalRef, UTR, CRN, NINO, XmlNodeAddress,
                                                   Telephone, Nothing)
                           )
                    Else

                        XmlNodeCisRequest.AppendChild(
                           XMLCreation.XMLCREATE_Subcontractor(xmlDoc, action, businessTypeValue, FirstName, SecondName,
                                                   Surname, TradingName, InternalRef, UTR, CRN, NINO, XmlNodeAddress,
                                                   Telephone,
                                                   XMLCreation.XMLCREATE_Partnership(xmlDoc, MNS(row.Cells("PartnershipName").Value),
                                                                                     MNS(row.Cells("PartnershipUTR").Value)
                                                                                     )
                                                  )
                           )
                    End If
                    ' Recorded only after its element was appended, so position i in
                    ' _submittedRows matches the i-th Subcontractor in the request.
                    _submittedRows.Add(New KeyValuePair(Of DataGridViewRow, String())(row, RowSnapshot(row)))
                Catch ex As Exception
                    ' Any failure stops the whole request and reports a 1-based row number: grid
                    ' index 2 is reported as row 3.
                    Throw New InvalidDataException(
                        "Could not prepare subcontractor row " & CStr(row.Index + 1) &
                        ". The verification was not sent.", ex)

                End Try
            End If
        Next

        XmlNodeDeclaration = xmlDoc.CreateElement("Declaration")
        XmlNodeDeclaration.InnerText = "yes"
        XmlNodeCisRequest.AppendChild(XmlNodeDeclaration)

        XmlNodeIRenvelope.AppendChild(XmlNodeIRheader)
        XmlNodeIRenvelope.AppendChild(XmlNodeCisRequest)
        XmlNodeBody.AppendChild(XmlNodeIRenvelope)

        XmlNodeGovTalkMessage.AppendChild(XmlNodeEnvelopeVersion)
        XmlNodeGovTalkMessage.AppendChild(XmlNodeHeader)
        XmlNodeGovTalkMessage.AppendChild(XmlNodeGovTalkDetails)
        XmlNodeGovTalkMessage.AppendChild(XmlNodeBody)
        xmlDoc.AppendChild(XmlNodeGovTalkMessage)
        ' The IRmark is computed from the document as it stands here, before the IRmark element
        ' exists and before the namespaces are added; it then goes in just before the IRheader's
        ' last child.
        XmlNodeIRmark = xmlDoc.CreateElement("IRmark")
        XmlNodeIRmark.InnerText = XMLCreation.GenerateIRMark(Globals.MessageType.CISSubcontractor, xmlDoc.OuterXml)
        XmlNodeIRheader.InsertBefore(XmlNodeIRmark, XmlNodeIRheader.LastChild)

        Dim strXML As String = xmlDoc.OuterXml
        ' The elements were created without namespace URIs, so namespaces are added by replacing
        ' the bare opening tags; the replacements match only tags written with no attributes.
        strXML = strXML.Replace("<GovTalkMessage>",
                                "<GovTalkMessage xmlns=""http://www.govtalk.gov.uk/CM/envelope"">")
        strXML = strXML.Replace("<IRenvelope>",
                                "<IRenvelope xmlns=""http://www.govtalk.gov.uk/taxation/CISrequest"">")
        strXML = strXML.Replace("<IRmark>", "<IRmark Type=""generic"">")
        strXML = "<?xml version=""1.0"" encoding=""UTF-8""?>" & strXML

        ' The batch is seeded with the CISrequest element alone, not the whole envelope.
        _batch = New VerificationBatch(XElement.Parse(XmlNodeCisRequest.OuterXml))
        ' Both templates belong to one scratch document; each is sent through its own OuterXml.
        Dim templateDocument As New XmlDocument
        _pollTemplate = XMLCreation.XMLCREATE_SubmitPoll(
            templateDocument, "IR-CIS-VERIFY", "", My.Settings.GATEWAYSenderID, "",
            My.Settings.GATEWAYAuthenticationValue, My.Settings.HMRCTaxOfficeNumber,
            My.Settings.HMRCTaxOfficeReference)
        _deleteTemplate = XMLCreation.XMLCREATE_DELETEREQUEST(
            templateDocument, "IR-CIS-VERIFY", "", My.Settings.GATEWAYSenderID,
            My.Settings.HMRCTaxOfficeNumber, My.Settings.HMRCTaxOfficeReference,
            ReleaseConfiguration.VendorId)
        Return strXML
    End Function

    Private Function SendPreparedVerification(request As String) As String
        Dim tfm As New Transmit(If(_submittedToTest, Transmit.URLType.FilingTest, Transmit.URLType.Filing))
        Return tfm.sendMessage(request)
    End Function

    ''' <summary>
    ''' The countdown length is the larger of the configured interval and the batch's interval, and
    ''' at least 1. With 1000 ms ticks each bar step is one second, so a setting of 10 and a batch
    ''' interval of 30 gives 30 ticks before the poll.
    ''' </summary>
    Private Sub StartPollTimer()
        barPollTime.Value = 0
        barPollTime.Maximum = Math.Max(1,
            Math.Max(My.Settings.PollIntervalSeconds, _batch.PollIntervalSeconds))
        timePoll.Interval = 1000
        timePoll.Enabled = True
    End Sub

    ''' <summary>
    ''' Gives three states. Idle enables everything. Awaiting save leaves the grid enabled but
    ''' read-only, with only export available. Busy, or a False argument, disables everything. The
    ''' result columns are set read-only again whenever editing is allowed, so they stay locked
    ''' after the grid is reopened.
    ''' </summary>
    Private Sub EnableOrDisableButtons(ByVal EnableButtons As Boolean)
        'Enable / Disable these Buttons
        Dim actionsAvailable = EnableButtons AndAlso Not _busy
        Dim editingAllowed = actionsAvailable AndAlso Not _awaitingResultSave
        dgvSubbies.Enabled = actionsAvailable
        dgvSubbies.ReadOnly = Not editingAllowed
        If editingAllowed Then
            For Each lockedColumn In {"InternalRef", "TaxTreatment", "ReferenceNumber"}
                dgvSubbies.Columns(lockedColumn).ReadOnly = True
            Next
        End If
        btnGetVerifications.Enabled = editingAllowed
        btnImport.Enabled = editingAllowed
        btnImportCSV.Enabled = editingAllowed
        ButtonX1.Enabled = actionsAvailable
        btnExportCSV.Enabled = actionsAvailable
        ClearGrid.Enabled = editingAllowed
        SelectAllVerify.Enabled = editingAllowed
        SelectAllMatch.Enabled = editingAllowed
        ButtonX2.Enabled = editingAllowed
    End Sub

    ''' <summary>
    ''' Stops polling and drops the submitted rows and poll template. The batch and delete template
    ''' survive while results await saving, because SaveCollectedResults still needs them.
    ''' </summary>
    Private Sub EndVerification()
        timePoll.Enabled = False
        _submittedRows.Clear()
        _pollTemplate = Nothing
        If Not _awaitingResultSave Then
            _batch = Nothing
            _deleteTemplate = Nothing
        End If
        _busy = False
        EnableOrDisableButtons(True)
    End Sub

    Private Sub Verifications_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Shutdown and Task Manager closes go through without prompts.
        If e.CloseReason = CloseReason.WindowsShutDown OrElse e.CloseReason = CloseReason.TaskManagerClosing Then Return
        If _awaitingResultSave Then
            ' A close during a save in progress is always refused.
            If _busy Then
                e.Cancel = True
                Return
            End If
            Dim answer = MessageBox.Show(
                Me,
                "These verification results have not been saved. Choose Yes to save them, No to close without a local copy, " &
                "or Cancel to keep the grid." & ReferenceLine(),
                "Save verification results?",
                MessageBoxButtons.YesNoCancel,
                MessageBoxIcon.Warning,
                MessageBoxDefaultButton.Button3)
            If answer = DialogResult.Yes Then
                ' Yes closes only if the save succeeds. No drops the lock and ends the batch
                ' without a local copy. Cancel keeps the form open.
                e.Cancel = Not SaveCollectedResults()
            ElseIf answer = DialogResult.No Then
                _awaitingResultSave = False
                EndVerification()
            Else
                e.Cancel = True
            End If
        ElseIf _busy AndAlso e.CloseReason = CloseReason.UserClosing Then
            Dim timerWasRunning = timePoll.Enabled
            timePoll.Enabled = False
            If MessageBox.Show(
                    Me,
                    "Closing this window stops checking for the result. Keep the request reference before you close." & ReferenceLine(),
                    "Stop waiting for verification?", MessageBoxButtons.YesNo,
                    MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                EndVerification()
            Else
                e.Cancel = True
                timePoll.Enabled = timerWasRunning
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handling DataError replaces the grid's default error dialog with this message.
    ''' </summary>
    Private Sub dgvSubbies_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvSubbies.DataError
        ESSMessage(DialogType.Information, "Data Error", "The cell value could not be used. Check the selected row and field.", DialogImage.Bug, "", "")
    End Sub

    Private Sub dgvSubbies_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvSubbies.KeyDown
        ' The delete key clears the value without deleting the row.
        If e.KeyCode = Keys.Delete Then
            ' The key is suppressed even during a batch, so Delete never removes rows; only
            ' editable cells outside the new row are cleared.
            e.SuppressKeyPress = True
            If _busy OrElse _awaitingResultSave Then Return
            For Each cell As DataGridViewCell In dgvSubbies.SelectedCells
                If Not cell.ReadOnly AndAlso Not cell.OwningRow.IsNewRow Then _
                    cell.Value = Nothing
            Next
        End If

    End Sub

    ''' <summary>
    ''' Each tick moves the countdown one step. At the maximum the timer stops and a poll goes to
    ''' the status endpoint. ReadPoll returning Nothing means no results yet: one attempt is spent,
    ''' and when none remain the user picks keep waiting (attempts reset) or stop. Stopping returns
    ''' with the timer off, so Finally ends the batch.
    ''' </summary>
    Private Sub timePoll_Tick(sender As Object, e As EventArgs) Handles timePoll.Tick
        'We are not running the timer now
        If Not _busy OrElse _batch Is Nothing Then
            timePoll.Enabled = False
            Return
        End If
        If barPollTime.Value < barPollTime.Maximum Then barPollTime.Value += 1
        If barPollTime.Value >= barPollTime.Maximum Then
            timePoll.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Try
                Dim destination = If(_submittedToTest, Transmit.URLType.StatusTest, Transmit.URLType.Status)
                Dim results = _batch.ReadPoll(SendFollowUp(_pollTemplate, destination))
                If results Is Nothing Then
                    _pollAttemptsLeft -= 1
                    If _pollAttemptsLeft <= 0 Then
                        If MessageBox.Show(Me,
                                "HMRC is still processing this request. Keep checking for a result?" & ReferenceLine(),
                                "Waiting for HMRC", MessageBoxButtons.YesNo,
                                MessageBoxIcon.Question) <> DialogResult.Yes Then
                            lblStatus.Text = "Stopped waiting for HMRC." & ReferenceLine()
                            Return
                        End If
                        _pollAttemptsLeft = Math.Max(1, My.Settings.MaxPollTimes)
                    End If
                    StartPollTimer()
                    Return
                End If
                ' Every submitted row must still belong to this grid and match its snapshot. A
                ' removed or altered row aborts before any result is written.
                For Each submitted In _submittedRows
                    If submitted.Key.DataGridView IsNot dgvSubbies OrElse
                            Not submitted.Value.SequenceEqual(RowSnapshot(submitted.Key)) Then
                        Throw New InvalidDataException("A submitted row changed while HMRC was processing the request.")
                    End If
                Next


                ' results(i) goes to the i-th submitted row, the same order as the Subcontractor
                ' elements in the request.
                For row = 0 To results.Length - 1
                    Dim gridRow = _submittedRows(row).Key
                    gridRow.Cells("TaxTreatment").Value = results(row).Treatment
                    gridRow.Cells("ReferenceNumber").Value = results(row).ReferenceNumber
                    FilingResultAppearance.ApplyVerification(gridRow, results(row).Unmatched)
                Next
                barTotal.Value = barTotal.Maximum
                ' The flag is set before the save so SaveCollectedResults proceeds. If the user
                ' cancels the save dialog, the grid stays locked until Save / Export Data
                ' succeeds. The message then shows whatever status text the save left.
                _awaitingResultSave = True
                SaveCollectedResults()
                ESSMessage(DialogType.Information, "Verification results", lblStatus.Text,
                           DialogImage.Success, "", "")
            Catch ex As Exception
                ShowVerificationProblem(ex)
            Finally
                If Not timePoll.Enabled Then EndVerification()
                Me.Cursor = Cursors.Default
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Writes the batch's correlation ID into the template before each send. The template must
    ''' therefore already exist, and the batch must have an ID from the acknowledgement.
    ''' </summary>
    Private Function SendFollowUp(template As XmlNode, destination As Transmit.URLType) As String
        template.SelectSingleNode("Header/MessageDetails/CorrelationID").InnerText = _batch.CorrelationID
        Dim followUp As New Transmit(destination)
        Return followUp.sendMessage(template.OuterXml)
    End Function

    Private Function ReferenceLine() As String
        ' Empty until a correlation ID exists, so messages before the send show no reference.
        Return If(_batch Is Nothing OrElse String.IsNullOrEmpty(_batch.CorrelationID),
                  "", Environment.NewLine & "HMRC request reference: " & _batch.CorrelationID)
    End Function

    Private Sub ShowVerificationProblem(problem As Exception)
        ' Only InvalidDataException messages are shown as they stand; other exceptions get generic
        ' text. Once a batch exists, a warning to check the outcome before resending is added.
        Dim message = If(TypeOf problem Is InvalidDataException, problem.Message,
                         "Gateway Solver could not complete the request.")
        If _batch IsNot Nothing Then
            message &= " No new verification results were applied. " &
                       "Check the outcome before sending again." & ReferenceLine()
        End If
        lblStatus.ForeColor = Color.DarkRed
        lblStatus.Text = message
        ' The message box appears only when ShowPending returns False.
        If Not Hmrc1046.ShowPending(Me, "IR-CIS-VERIFY") Then _
            ESSMessage(DialogType.Information, "Verification needs attention", message, DialogImage.Bug, "", "")
    End Sub

    Private Sub Verifications_Load(sender As Object, e As EventArgs) Handles Me.Load
        Using screenGraphics = Me.CreateGraphics()
            ' Scales from the 96 DPI design baseline; at 144 DPI the factor is 1.5.
            Me.Scale(screenGraphics.DpiX / 96.0F)
        End Using
        CisGridLayout.SetReadableColumnWidths(dgvSubbies)
        AddHandler Panel1.Resize, Sub(s, e2) ArrangeVerificationHeader()
        AddHandler Me.Layout, Sub(s, e2) If Not _FormLoading Then ArrangeVerificationHeader()
        ArrangeVerificationHeader()
        ' Raises CheckedChanged, which is skipped while _FormLoading is True; the explicit
        ' ApplyColumnVisibility below applies the state once.
        chkShowAll.Checked = My.Settings.ShowAllVerificationFields
        barPollTime.Maximum = Math.Max(1, My.Settings.PollIntervalSeconds)
        _FormLoading = False 'Form is now fully loaded and visible
        ApplyColumnVisibility() 'Set initial column show/hide state
    End Sub

    ''' <summary>
    ''' The button gap (ClearGrid.Left minus SelectAllVerify.Right, designer 368 − 362 = 6) sets the
    ''' spacing. The status group starts at the larger of ClearGrid.Right plus two gaps (448 + 12 =
    ''' 460) or 54% of the panel width (CInt(1184 × 0.54) = 639), so 639, and is 1184 − 639 − 6 =
    ''' 539 wide. The labels stop one gap before it: 639 − 10 − 6 = 623.
    ''' </summary>
    Private Sub ArrangeVerificationHeader()
        Dim gap = Math.Max(1, ClearGrid.Left - SelectAllVerify.Right)
        Dim statusLeft = Math.Max(ClearGrid.Right + 2 * gap, CInt(Panel1.ClientSize.Width * 0.54))
        GroupPanel1.SetBounds(statusLeft, GroupPanel1.Top,
                              Math.Max(1, Panel1.ClientSize.Width - statusLeft - gap),
                              GroupPanel1.Height)
        For Each label In New Control() {LabelX1, LabelX2, LabelX3, LabelX4}
            label.Width = statusLeft - label.Left - gap
        Next
        lblStatus.Width = Math.Max(1, GroupPanel1.ClientSize.Width - lblStatus.Left - gap)
        lblStatus.Height = Math.Max(1, GroupPanel1.ClientSize.Height - lblStatus.Top - gap)
    End Sub

    Private Sub chkShowAll_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowAll.CheckedChanged
        'Only complete the code if form is loaded
        If Not _FormLoading Then ApplyColumnVisibility()
    End Sub

    ''' <summary>
    ''' The listed optional columns follow the checkbox; AORef is hidden in both states.
    ''' </summary>
    Private Sub ApplyColumnVisibility()

        Dim bShowAll As Boolean = chkShowAll.Checked

        'Set column visibility based on chkShowAll checkbox state
        For Each colName In New String() {"InternalRef", "SecondName", "Address3", "Address4", "County",
                                         "Country", "DefaultPhone"}
            dgvSubbies.Columns(colName).Visible = bShowAll
        Next

        'AOref is not used
        dgvSubbies.Columns("AORef").Visible = False


    End Sub

    Private Sub cmdHelpOnline_Click(sender As Object, e As EventArgs) Handles cmdHelpOnline.Click
        GatewayHelp.OpenArticle(Me, GatewayHelp.TopicFor(Me))
    End Sub

    Private Sub Verifications_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F1
                e.Handled = True
                e.SuppressKeyPress = True
                GatewayHelp.OpenArticle(Me, GatewayHelp.TopicFor(Me))
        End Select
    End Sub

    ''' <summary>
    ''' Both action flags are cleared on every row except the new-row placeholder.
    ''' </summary>
    Private Sub ButtonX2_Click(sender As Object, e As EventArgs) Handles ButtonX2.Click
        'Clear all choices in the Match and Verify columns
        If _busy OrElse _awaitingResultSave OrElse dgvSubbies.ReadOnly Then Return
        For Each row As DataGridViewRow In dgvSubbies.Rows
            If row.IsNewRow Then Continue For
            row.Cells("chkMatch").Value = False
            row.Cells("chkVerify").Value = False
        Next

    End Sub

    Private Sub ClearGrid_Click(sender As Object, e As EventArgs) Handles ClearGrid.Click
        If _busy OrElse _awaitingResultSave Then Return
        ' The confirmation is asked only when real rows exist; a grid holding just the new-row
        ' placeholder is cleared without asking.
        If Not dgvSubbies.Rows.Cast(Of DataGridViewRow)().Any(Function(row) Not row.IsNewRow) OrElse
                MessageBox.Show(Me, "Clear all rows in this verification grid?", "Clear verification grid",
                                MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            dgvSubbies.Rows.Clear()
        End If
    End Sub

    Private Sub SelectAllVerify_Click(sender As Object, e As EventArgs) Handles SelectAllVerify.Click
        'Set Verify on and Match off for every row
        If _busy OrElse _awaitingResultSave OrElse dgvSubbies.ReadOnly Then Return
        Try
            Dim i = 0
            ' The loop stops before the last row, which is the new-row placeholder while the grid
            ' allows adding rows. Ticking Verify also makes ActionChanged clear Match.
            For i = 0 To dgvSubbies.Rows.Count - 2
                dgvSubbies.Rows(i).Cells("chkVerify").Value = True
                dgvSubbies.Rows(i).Cells("chkMatch").Value = False
            Next
            Exit Sub
        Catch ex As Exception
            ReportException(ex)
        End Try
    End Sub

    Private Sub SelectAllMatch_Click(sender As Object, e As EventArgs) Handles SelectAllMatch.Click
        If _busy OrElse _awaitingResultSave OrElse dgvSubbies.ReadOnly Then Return
        'Set Match on and Verify off for every row
        Try
            Dim i = 0
            ' Same bound as SelectAllVerify: the last row, the new-row placeholder, is left out.
            For i = 0 To dgvSubbies.Rows.Count - 2
                dgvSubbies.Rows(i).Cells("chkMatch").Value = True
                dgvSubbies.Rows(i).Cells("chkVerify").Value = False
            Next
            Exit Sub
        Catch ex As Exception
            ReportException(ex)
        End Try

    End Sub
End Class
