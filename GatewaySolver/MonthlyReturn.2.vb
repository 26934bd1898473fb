Imports System.Globalization
Imports System.Security
Imports System.Xml

Partial Public Class MonthlyReturn
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A replaceable gate called after the IRmark is set and the history folder is resolved, but
    ''' before the attempt is recorded or sent; returning False ends GO with nothing written. By
    ''' default it delegates to CisRecoveryQueueForm.BeforeSend with this form as owner.
    ''' </summary>
    Friend FilingQueueCheck As Func(Of XElement, String, Boolean) =
        Function(record, directory) CisRecoveryQueueForm.BeforeSend(Me, record, directory)

    ''' <summary>
    ''' The prepared return text that GO parses; GO empties it in its Finally block and a failed
    ''' review empties it too, so every send needs it set again.
    ''' </summary>
    Private _ImportedXML As String = ""
    Private ReadOnly preparedMonth As New Label With {
        .Name = "PreparedCisMonth",
        .AccessibleName = "Reviewed file tax month"
    }
    ''' <summary>
    ''' HMRC's reference from the first reply; GO clears it before each send so an error message
    ''' never quotes a previous attempt's reference.
    ''' </summary>
    Private _correlationID As String = ""
    ''' <summary>
    ''' Remaining poll ticks for the current submission, reloaded from settings each time GO sends.
    ''' </summary>
    Private _pollAttemptsLeft As Integer = My.Settings.MaxPollTimes
    Private FormLoaded As Boolean = False

    ''' <summary>
    ''' The public constructor takes history folders from ReturnHistory.Folder.
    ''' </summary>
    Public Sub New()
        Me.New(AddressOf ReturnHistory.Folder)
    End Sub

    ''' <summary>
    ''' Rejects a missing folder provider before any control is built, then replaces the designer
    ''' headers, styles the grid and buttons, and applies the theme.
    ''' </summary>
    Friend Sub New(historyPath As Func(Of String, Boolean, String))
        If historyPath Is Nothing Then
            Throw New ArgumentNullException(NameOf(historyPath))
        End If
        historyDirectory = historyPath
        ' This call is required by the designer.
        InitializeComponent()
        ' Each designer header panel gets a generated header with a distinct name, so the two
        ' tabs' headers can be told apart by name.
        PrepareTabHeader(Panel1, Label2, lblSubtitle, PictureBox2, cmdHelpOnline, "PageHeader")
        PrepareTabHeader(Panel2, Label1, LabelX3, PictureBox1, EasyBuild_cmdHelpButton, "PreparedReturnHeader")
        CisGridLayout.StyleEntryGrid(dgvSubbies, {GroupPanel1, GroupPanel2})
        btnDoCIS300.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        btnDoCIS300_EasyBuild.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground

        ' Runs once now and again whenever system colours change, so the surfaces, the progress
        ' list and the month label follow theme or high-contrast switches.
        Dim applyTheme = Sub()
            Panel3.BackColor = GatewayPageStyle.Surface
            TabControlPanel1.Style.BackColor1.Color = GatewayPageStyle.Surface
            TabControlPanel1.Style.BackColor2.Color = GatewayPageStyle.Surface
            lvwProgress.BackColor = GatewayPageStyle.Surface
            lvwProgress.ForeColor = GatewayPageStyle.Ink
            preparedMonth.ForeColor = GatewayPageStyle.HeaderText
        End Sub
        AddHandler SystemColorsChanged, Sub(sender, e) applyTheme()
        applyTheme()
    End Sub

    ''' <summary>
    ''' Builds a themed header from the designer caption and description, hides those originals but
    ''' keeps them as the text source through TextChanged handlers, moves the help button into a new
    ''' auto-sized right-hand column and sizes the host panel to the header's preferred height.
    ''' </summary>
    Private Sub PrepareTabHeader(host As Panel,
                                caption As Control,
                                description As Control,
                                oldArtwork As Control,
                                help As Control,
                                headerName As String)
        Dim header = CType(GatewayPageStyle.CreateHeader(caption.Text, description.Text, "return"), TableLayoutPanel)
        header.Name = headerName
        header.Font = GatewayPageStyle.BodyFont
        ' Indexing (0) requires CreateHeader to produce controls named PageTitle and
        ' PageInstructions; if either is absent the lookup throws.
        Dim title = CType(header.Controls.Find("PageTitle", True)(0), Label)
        Dim instructions = CType(header.Controls.Find("PageInstructions", True)(0), Label)
        AddHandler caption.TextChanged, Sub(sender, e) title.Text = caption.Text
        AddHandler description.TextChanged, Sub(sender, e) instructions.Text = description.Text
        caption.Visible = False
        description.Visible = False
        oldArtwork.Visible = False
        ' The column is added before the help control is placed, so ColumnCount - 1 is the new
        ' column: a two-column header becomes three and help goes into column 2, row 0.
        header.ColumnCount += 1
        header.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        help.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        help.Margin = New Padding(3, 9, 12, 0)
        header.Controls.Add(help, header.ColumnCount - 1, 0)
        host.Controls.Add(header)
        ' Recalculates the host height whenever the header resizes, for example when wrapped
        ' instructions gain a line; Math.Max keeps the measuring width at least 1.
        AddHandler header.SizeChanged,
            Sub(sizeSender, sizeArgs) host.Height = header.GetPreferredSize(New Size(Math.Max(1, host.ClientSize.Width), 0)).Height
        host.Height = header.GetPreferredSize(New Size(Math.Max(1, host.ClientSize.Width), 0)).Height
    End Sub

    Private Sub MonthlyReturn_KeyDown(sender As Object, e As KeyEventArgs) _
        Handles Me.KeyDown

        Select Case e.KeyCode
            ' F1 opens the filing help article and marks the key handled.
            Case Keys.F1
                e.Handled = True
                GatewayHelp.OpenArticle(Me, "file-a-cis300")
        End Select

    End Sub

    ''' <summary>
    ''' Adds a row stamped with the current time to the progress list and writes the same text to
    ''' the global log; text containing "error" in any letter case, such as "Gateway Error 1046", is
    ''' shown red in both columns, and the newest row is scrolled into view.
    ''' </summary>
    Private Sub LogLine(Text As String)
        Dim oLvi As New System.Windows.Forms.ListViewItem(CStr(Now))
        oLvi.SubItems.Add(Text)

        If Text.ToUpper.Contains("ERROR") Then
            oLvi.ForeColor = System.Drawing.Color.Red
            oLvi.SubItems(1).ForeColor = System.Drawing.Color.Red
        End If
        lvwProgress.Items.Add(oLvi)
        oLvi = Nothing
        lvwProgress.Items(lvwProgress.Items.Count - 1).EnsureVisible()
        Globals.LogThis(Text)

    End Sub

    ''' <summary>
    ''' Only a file the user accepts is passed on for review; cancelling leaves the path and review
    ''' state unchanged.
    ''' </summary>
    Private Sub btnOFD_Click(sender As Object, e As EventArgs) Handles btnOFD.Click
        Using dialog As New OpenFileDialog With {
            .Filter = "EasyBuild CIS300 XML files (*.xml)|*.xml",
            .CheckFileExists = True,
            .RestoreDirectory = True}
            If dialog.ShowDialog(Me) = DialogResult.OK Then ReviewPreparedFile(dialog.FileName)
        End Using
    End Sub

    ''' <summary>
    ''' Reads the file and reviews it against the contractor settings with no expected period, then
    ''' takes the period attribute from the review and asks the user to confirm it in a read-only
    ''' picker. Path and month label are recorded only after confirmation, and only then is True
    ''' returned.
    ''' </summary>
    Private Function ReviewPreparedFile(path As String) As Boolean
        Try
            Dim review As XElement = ReturnHistory.Review(
                ReturnHistory.ReadPreparedFile(path),
                My.Settings.CompanyName,
                My.Settings.UTR,
                My.Settings.AORef,
                My.Settings.HMRCTaxOfficeNumber,
                My.Settings.HMRCTaxOfficeReference,
                My.Settings.GATEWAYSenderID,
                My.Settings.TestMode,
                Nothing)
            ' The period is read in yyyy-MM-dd form, for example "2024-05-05" for the month ending
            ' 5 May 2024.
            Dim fileMonth = Date.ParseExact(review.Attribute("period").Value,
                                            "yyyy-MM-dd",
                                            CultureInfo.InvariantCulture)
            ' An invalid month makes ConfirmPeriod throw InvalidDataException, whose message the
            ' Catch block shows; cancelling returns False and leaves the earlier state alone.
            If Not ConfirmPeriod(fileMonth, True) Then Return False
            ' Setting the text first lets PreparedPathChanged reset the review state, and the next
            ' two lines then restore it for this path.
            InputXMLFilepath.Text = path
            reviewedFilePath = path
            preparedMonth.Text = "Reviewed file tax month ending " & fileMonth.ToString("d MMMM yyyy", CultureInfo.GetCultureInfo("en-GB"))
            Return True
        Catch readError As Exception When TypeOf readError Is IO.InvalidDataException OrElse
                TypeOf readError Is IO.IOException OrElse TypeOf readError Is UnauthorizedAccessException OrElse
                TypeOf readError Is ArgumentException OrElse TypeOf readError Is SecurityException
            ' On any of the listed read failures all review state is cleared; only an
            ' InvalidDataException message is shown as written, and other failures get the generic
            ' prompt.
            reviewedFilePath = Nothing
            _ImportedXML = String.Empty
            InputXMLFilepath.Clear()
            preparedMonth.Text = "Select a readable CIS300 file for the current contractor and filing destination."
            MessageBox.Show(Me, If(TypeOf readError Is IO.InvalidDataException, readError.Message, preparedMonth.Text), "Review EasyBuild CIS300", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End Try
    End Function

    Private Sub PreparedPathChanged(sender As Object, e As EventArgs) Handles InputXMLFilepath.TextChanged
        ' A path that differs only in letter case still counts as reviewed; any other change drops
        ' the review and restores the prompt.
        If Not String.Equals(InputXMLFilepath.Text, reviewedFilePath, StringComparison.OrdinalIgnoreCase) Then
            reviewedFilePath = Nothing
            preparedMonth.Text = "Choose or confirm the prepared file to review its tax month."
        End If
    End Sub

    ''' <summary>
    ''' Accepts periods from 5 May 2007 up to the period for today plus three months, and shows a
    ''' modal dialog whose picker is disabled when the month comes from a file, so the user can only
    ''' confirm or cancel. The chosen month always becomes day 5 and is selected in the period combo
    ''' box.
    ''' </summary>
    Private Function ConfirmPeriod(initial As Date, fromFile As Boolean) As Boolean
        Dim earliest As New Date(2007, 5, 5)
        Dim latest = Date.ParseExact(Globals.CurrentIRPeriod(Date.Today.AddMonths(3)),
                                     "yyyy-MM-dd",
                                     CultureInfo.InvariantCulture)
        ' For example, 2024-04-06 fails because its day is not 5, and 2007-04-05 fails because it
        ' falls before the earliest period.
        If initial.Day <> 5 OrElse initial < earliest OrElse initial > latest Then
            Throw New IO.InvalidDataException("Choose a CIS tax month ending on the fifth, from May 2007 through the currently available filing periods.")
        End If
        Using dialog As New Form With {
            .Name = "CisEarlierMonth",
            .Text = If(fromFile, "Review the file's CIS tax month", "Choose an earlier CIS tax month"),
            .FormBorderStyle = FormBorderStyle.FixedDialog,
            .MinimizeBox = False,
            .MaximizeBox = False,
            .StartPosition = FormStartPosition.CenterParent,
            .ClientSize = New Size(450, 169)}
            Dim explanation As New Label With {
                .AutoSize = False,
                .Text = If(fromFile,
                           "The selected CIS300 file specifies the tax month shown below. Confirm it before reviewing the contractor and totals.",
                           "Choose the month and year in which this CIS tax period ends. The period ends on the fifth. Check return history before filing an earlier period.")}
            explanation.SetBounds(14, 12, 419, 48)
            Dim month As New DateTimePicker With {
                .Name = "EarlierCisMonth",
                .AccessibleName = "CIS tax month ending on the fifth",
                .Format = DateTimePickerFormat.Custom,
                .CustomFormat = "'5' MMMM yyyy",
                .ShowUpDown = True,
                .MinDate = New Date(earliest.Year, earliest.Month, 1),
                .MaxDate = latest,
                .Value = initial,
                .Enabled = Not fromFile}
            month.SetBounds(14, 65, 230, 29)
            Dim use As New Button With {
                .Name = "UseEarlierCisMonth",
                .Text = "Use this &month",
                .DialogResult = DialogResult.OK}
            Dim cancel As New Button With {
                .Name = "CancelEarlierCisMonth",
                .Text = "&Cancel",
                .DialogResult = DialogResult.Cancel}
            use.SetBounds(201, 115, 128, 32)
            cancel.SetBounds(337, 115, 92, 32)
            dialog.Controls.AddRange({explanation, month, use, cancel})
            dialog.AcceptButton = use
            dialog.CancelButton = cancel
            ' Cancel, Escape or closing the dialog returns False without touching the combo box.
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Return False
            ' Only the picker's year and month are kept: June 2024 becomes "2024-06-05", which is
            ' added to the combo box if it is not listed and then selected.
            Dim selected = New Date(month.Value.Year, month.Value.Month, 5)
            Dim value = selected.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
            selectingReviewedMonth = True
            Try
                If Not cboMonthlyReturnPeriod.Items.Contains(value) Then cboMonthlyReturnPeriod.Items.Add(value)
                cboMonthlyReturnPeriod.SelectedItem = value
            Finally
                selectingReviewedMonth = False
            End Try
        End Using
        Return True
    End Function

    ''' <summary>
    ''' Stops before any parsing or network call unless the local profile holds the CIS settings,
    ''' and tells the user where to complete them.
    ''' </summary>
    Private Function ReadyToFile() As Boolean
        If LocalProfile.HasCisSettings() Then Return True
        MessageBox.Show(Me,
                        "Open Options & Settings and complete the contractor details, PAYE reference and Gateway sign-in before contacting HMRC.",
                        "CIS filing settings",
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Information)
        Return False
    End Function

    ''' <summary>
    ''' Files one return in a fixed order: review the prepared XML against settings and the expected
    ''' period, replace the clear-text authentication value, get the user's confirmation, calculate
    ''' and store the IRmark, pass the queue check, record the attempt, send, then either accept a
    ''' receipt, hand an error to GatewayError, or start polling.
    ''' </summary>
    Private Sub GO(Optional expectedPeriod As String = Nothing)
        'GOING
        If EasyBuild_timePoll.Enabled Then Exit Sub
        If Not ReadyToFile() Then Exit Sub
        ' Per-attempt state is reset so the Catch block describes only this attempt.
        _historyRecord = Nothing
        _recoveredReference = False
        Try
            'INITIAL PROC
            Dim prepared As XDocument = ReturnHistory.Parse(_ImportedXML)
            Dim stored As XElement = ReturnHistory.Review(
                prepared,
                My.Settings.CompanyName,
                My.Settings.UTR,
                My.Settings.AORef,
                My.Settings.HMRCTaxOfficeNumber,
                My.Settings.HMRCTaxOfficeReference,
                My.Settings.GATEWAYSenderID,
                My.Settings.TestMode,
                expectedPeriod)
            Dim idAuthentication = ReturnHistory.One(ReturnHistory.One(ReturnHistory.One(prepared.Root, "Header"), "SenderDetails"), "IDAuthentication")
            Dim authentication = ReturnHistory.One(idAuthentication, "Authentication")
            ' Only the "clear" authentication method is accepted; any other value stops the send
            ' before the user is asked.
            If ReturnHistory.One(authentication, "Method").Value <> "clear" Then
                Throw New IO.InvalidDataException("The imported authentication method is unsupported for this CIS return.")
            End If
            ' The authentication value from settings always overwrites whatever the prepared file
            ' holds.
            ReturnHistory.One(authentication, "Value").Value = My.Settings.GATEWAYAuthenticationValue
            Dim govTalkKeys As XElement = ReturnHistory.One(ReturnHistory.One(prepared.Root, "GovTalkDetails"), "Keys")

            Dim confirmation = FilingConfirmation(stored,
                                                  ReturnHistory.One(idAuthentication, "SenderID").Value,
                                                  govTalkKeys)
            ' Both send buttons are disabled before the question appears; if the user declines,
            ' Exit Sub still runs Finally, which re-enables them because the timer is off.
            SetSendButtons(False)
            ' Button2 makes No the default answer, so pressing Enter does not send.
            If MessageBox.Show(Me,
                               confirmation.TrimEnd() & Environment.NewLine & Environment.NewLine &
                               "If anyone else files for this contractor, check who is filing this month. History is held separately on each PC and Windows account." & Environment.NewLine &
                               "Send this CIS300 now?",
                               "Confirm contractor and tax month",
                               MessageBoxButtons.YesNo,
                               MessageBoxIcon.Question,
                               MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub

            Cursor = Cursors.WaitCursor
            ' With XmlResolver set to Nothing, loading resolves no external DTDs or entities; the
            ' text is serialized without formatting whitespace.
            _oXML = New XmlDocument With {.XmlResolver = Nothing}
            _oXML.LoadXml(prepared.ToString(SaveOptions.DisableFormatting))
            sti1_Checkingdata.Status = StatusItem.CurrentStatus.Complete

            'START IRMARK
            Dim mark As String = ReturnHistory.Mark(_oXML)
            ' A blank mark ends the attempt before anything is recorded or sent.
            If String.IsNullOrWhiteSpace(mark) Then
                Throw New IO.InvalidDataException("Gateway Solver could not calculate the IRmark. The return has not been sent.")
            End If
            ' The mark is stored as a record attribute and in the IRheader/IRmark element of the
            ' record's body.
            stored.SetAttributeValue("irmark", mark)
            ReturnHistory.One(ReturnHistory.One(ReturnHistory.BodyOf(stored), "IRheader"), "IRmark").Value = mark
            sti2_CreatingIRMark.Status = StatusItem.CurrentStatus.Complete

            _historyFolder = historyDirectory(My.Settings.UTR, My.Settings.TestMode)
            If Not FilingQueueCheck(stored, _historyFolder) Then Exit Sub
            ' Because the attempt is recorded before sending, history holds it even if the send or
            ' the reply handling throws.
            ReturnHistory.BeginAttempt(_historyFolder, stored)
            _historyRecord = stored
            ' The reference and poll budget are reset only once this attempt is recorded.
            _correlationID = ""
            _pollAttemptsLeft = My.Settings.MaxPollTimes
            ' Only an environment attribute equal to "Test" in any letter case selects the test
            ' gateway; any other value, including a missing attribute, selects live.
            Dim testMode = String.Equals(CStr(stored.Attribute("environment")), "Test", StringComparison.OrdinalIgnoreCase)
            Dim oTransmit As New Transmit(If(testMode, Transmit.URLType.GATEWAYTESTURL, Transmit.URLType.GATEWAYLIVEURL))
            Dim delivery = oTransmit.SendFilingMessage(_oXML.OuterXml)
            ' NotSent means the body never left, so the record is marked Not sent with the reason
            ' and the user may retry; an undelivered body has an unknown outcome and goes through
            ' the Catch block's history advice instead.
            If delivery.State = HmrcFilingState.NotSent Then
                ReturnHistory.MarkNotSent(_historyFolder, _historyRecord, delivery.Reason)
                MessageBox.Show(Me,
                                "The return body was not sent. CIS return history records this attempt as Not sent." &
                                    Environment.NewLine &
                                    "Check the connection and filing settings, then review and send again.",
                                "CIS300 submission", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If delivery.State = HmrcFilingState.Undelivered Then
                ' With HttpStatus 503 the message starts "HTTP 503. "; a status of 0 omits that
                ' prefix.
                Throw New IO.InvalidDataException(
                    If(delivery.HttpStatus > 0,
                       "HTTP " & delivery.HttpStatus.ToString(CultureInfo.InvariantCulture) & ". ",
                       "") &
                    "Gateway Solver could not confirm whether HMRC received this return.")
            End If

            Dim oResponse As XDocument = ReturnHistory.Parse(delivery.Response)
            Dim responseDetails As XElement = ReturnHistory.ResponseDetails(oResponse, "")
            ' The reply's destination is checked against test mode before its qualifier is used.
            CheckReplyDestination(responseDetails, testMode)

            Select Case ReturnHistory.Field(responseDetails, "Qualifier")
                Case "error"
                    ' A True result from GatewayError means the error outcome was handled; any
                    ' other result is treated as an unconfirmed outcome.
                    If GatewayError(oResponse, True, delivery.HttpStatus) Then Exit Sub
                    Throw New IO.InvalidDataException("HMRC returned an error without a confirmed outcome.")
                Case "response"
                    _correlationID = ReturnHistory.Field(responseDetails, "CorrelationID")
                    ' The reference is saved before the reply is checked for errors, so even a
                    ' conflicting reply leaves it in history, and the Catch block then points the
                    ' user there.
                    ReturnHistory.PersistInitialAcknowledgement(_historyFolder, _historyRecord, _correlationID)
                    If ReturnHistory.HasErrors(oResponse) Then Throw New IO.InvalidDataException("HMRC returned conflicting acknowledgement and error details.")
                    AcceptReceipt(ReturnHistory.ReceiptFor(oResponse, _correlationID, mark))
                Case Else
                    _correlationID = ReturnHistory.Field(responseDetails, "CorrelationID")
                    ReturnHistory.PersistInitialAcknowledgement(_historyFolder, _historyRecord, _correlationID)
                    If ReturnHistory.HasErrors(oResponse) Then Throw New IO.InvalidDataException("HMRC returned conflicting acknowledgement and error details.")
                    ' An acknowledgement must not already carry a receipt; only the "response"
                    ' qualifier delivers one directly.
                    If ReturnHistory.ReceiptFor(oResponse, _correlationID, mark) IsNot Nothing Then Throw New IO.InvalidDataException("Expected the HMRC acknowledgement.")
                    ' The delay comes from the reply, with the configured interval as fallback; it
                    ' is kept on the record and turned into milliseconds, so 10 seconds gives a
                    ' 10000 ms interval.
                    Dim delay = ReturnHistory.PollDelay(responseDetails, My.Settings.PollIntervalSeconds)
                    _historyRecord.SetAttributeValue("pollSeconds", delay)
                    ReturnHistory.Update(_historyFolder, _historyRecord, "Acknowledged", _correlationID, Nothing, Nothing)
                    EasyBuild_timePoll.Interval = delay * 1000

                    sti3_SendingMessage.Status = StatusItem.CurrentStatus.Complete
                    sti4_PollingForResponse.Status = StatusItem.CurrentStatus.Running

                    LogLine("Acknowledged. Waiting for HMRC’s filing receipt.")

                    ' The timer is enabled last, and while it runs the Finally block keeps both
                    ' send buttons disabled.
                    EasyBuild_timePoll.Enabled = True
            End Select

        Catch ex As Exception
            ' The advice grows with what history holds: none before the attempt is recorded, a
            ' check-history note afterwards, a pointer to the saved reference when the record
            ' holds the same valid reference, or otherwise the reference itself so the user can
            ' keep it.
            Dim follow = ""
            If _historyRecord IsNot Nothing Then follow = Environment.NewLine & "Check CIS return history before attempting another submission."
            If _historyRecord IsNot Nothing AndAlso ReturnHistory.ValidReference(_correlationID) Then
                If String.Equals(CStr(_historyRecord.Attribute("correlation")), _correlationID, StringComparison.Ordinal) Then
                    follow = Environment.NewLine & "HMRC's reference is saved in CIS return history. Open the acknowledged return to check its receipt."
                Else
                    follow &= Environment.NewLine & "Keep this HMRC reference for receipt recovery: " & _correlationID
                End If
            End If
            MessageBox.Show(Me, ex.Message & follow, "CIS300 submission", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            ' Buttons return only when no polling started; the XML is cleared on every exit, so
            ' another send needs the prepared return loaded again.
            btnDoCIS300.Enabled = Not EasyBuild_timePoll.Enabled
            btnDoCIS300_EasyBuild.Enabled = Not EasyBuild_timePoll.Enabled

            _oXML = Nothing
            _ImportedXML = ""
            Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Enables or disables both send buttons together.
    ''' </summary>
    Private Sub SetSendButtons(available As Boolean)
        btnDoCIS300.Enabled = available
        btnDoCIS300_EasyBuild.Enabled = available
    End Sub

    ''' <summary>
    ''' Turns a "yes" or "no" field into "Yes" or "No" for display; any other value gives "Not
    ''' included".
    ''' </summary>
    Private Shared Function Declared(parent As XElement, name As String) As String
        Select Case ReturnHistory.Field(parent, name)
            Case "yes" : Return "Yes"
            Case "no" : Return "No"
            Case Else : Return "Not included"
        End Select
    End Function
End Class
