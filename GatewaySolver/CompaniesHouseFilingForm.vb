Imports System.Configuration
Imports System.Drawing
Imports System.Globalization
Imports System.IO
Imports System.Net.Http
Imports System.Windows.Forms
Imports System.Xml.Linq

Public Class CompaniesHouseFilingForm

    ''' <summary>
    ''' Shared by every instance, so all section headings reuse one font object instead of each
    ''' creating its own.
    ''' </summary>
    Private Shared ReadOnly SectionFont As New Font("Segoe UI Semibold", 10.5!)

    Private ReadOnly store As CompaniesHouseFilingHistory
    Private ReadOnly historyView As Boolean
    Private ReadOnly companyNumber, basis As String
    Private ReadOnly checkedFile As Byte()
    Private ReadOnly reviewedName As String
    Private ReadOnly approved As Date?
    Private ReadOnly eligible As Boolean
    Private ReadOnly first, last As Date
    Private ReadOnly practiceOnly As Boolean
    ''' <summary>
    ''' These flags are written by the send/check flow, history loading and status updates, and
    ''' UpdateActions reads the first three to decide which buttons are enabled.
    ''' </summary>
    Private busy, submitted, historyIncomplete, statusNeedsAttention As Boolean

    ''' <summary>
    ''' The parameterless constructor opens in history-only, practice-only mode with no reviewed
    ''' accounts, so eligible is False and sending can never be enabled.
    ''' </summary>
    Public Sub New()
        Me.New("00000000", Nothing, Nothing, Date.Today, Date.Today, "", True, True, Nothing)
    End Sub

    ''' <summary>
    ''' The reviewed accounts, the file bytes and the period are captured once here, and the send
    ''' flow reuses them unchanged.
    ''' </summary>
    Friend Sub New(number As String, reviewed As AccountsReview, original As Byte(),
                   periodStart As Date, periodEnd As Date, accountingBasis As String,
                   offline As Boolean, historyOnly As Boolean, Optional folder As String = Nothing)
        historyView = historyOnly
        companyNumber = number
        reviewedName = If(reviewed IsNot Nothing, reviewed.CompanyName, "")
        approved = reviewed?.ApprovalDate
        ' Sending is allowed only for a passed review with an approval date and a non-blank
        ' company name, and never in the history view; a failure on any test keeps the send button
        ' disabled for the life of the form.
        eligible = Not historyOnly AndAlso reviewed IsNot Nothing AndAlso
                   reviewed.Passed AndAlso approved.HasValue AndAlso
                   Not String.IsNullOrWhiteSpace(reviewedName)
        ' Clone gives the form its own byte array, so later changes by the caller don't alter what
        ' is validated and sent, and the zeroing on FormClosed touches only this copy.
        checkedFile = If(original Is Nothing, Nothing, CType(original.Clone(), Byte()))
        first = periodStart
        last = periodEnd
        basis = accountingBasis
        ' When ReleaseConfiguration.IsPreview is true, the form behaves as if offline and offers
        ' only the practice service.
        practiceOnly = offline OrElse ReleaseConfiguration.IsPreview
        ' Without a folder argument, the history is read from
        ' CompaniesHouseFilingHistory.DefaultFolder().
        store = New CompaniesHouseFilingHistory(If(folder, CompaniesHouseFilingHistory.DefaultFolder()))
        Text = If(historyOnly, "Companies House filing history", "File annual accounts with Companies House")
        Font = New Font("Segoe UI", 9.5!)
        AutoScaleMode = AutoScaleMode.Font
        StartPosition = FormStartPosition.CenterParent
        MinimumSize = New Size(674, 620)
        Dim area = Screen.FromControl(Me).WorkingArea
        ' The window fits the screen's working area minus 16 pixels, up to 852 by 730; on a 1366
        ' by 728 working area this gives 852 by 712. MinimumSize still applies.
        Size = New Size(Math.Min(852, area.Width - 16), Math.Min(730, area.Height - 16))
        BackColor = GatewayPageStyle.Canvas
        ForeColor = GatewayPageStyle.Ink

        Dim page As New TableLayoutPanel With {
            .Name = "FilingPage", .ColumnCount = 1, .RowCount = 3, .Dock = DockStyle.Fill,
            .BackColor = GatewayPageStyle.Canvas, .Margin = Padding.Empty}
        page.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        page.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        page.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        page.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        Controls.Add(page)
        page.Controls.Add(GatewayPageStyle.CreateHeader(
            If(historyOnly, "Filing history", "File annual accounts"),
            If(historyOnly, "Choose a filing to read its receipt or check its status with Companies House.",
               "Choose the service for these reviewed accounts and keep the filing receipt."), "reports"), 0, 0)

        Dim work As New TableLayoutPanel With {
            .ColumnCount = 1, .RowCount = 5, .Dock = DockStyle.Fill, .Margin = Padding.Empty,
            .Padding = New Padding(18, 12, 18, 10)}
        work.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        work.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        work.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        work.RowStyles.Add(New RowStyle(SizeType.Percent, 50))
        work.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        work.RowStyles.Add(New RowStyle(SizeType.Percent, 50))
        page.Controls.Add(work, 0, 1)
        Dim review As New TableLayoutPanel With {
            .Name = "FilingReviewSection", .Dock = DockStyle.Top, .AutoSize = True,
            .ColumnCount = 1, .RowCount = 5, .Padding = New Padding(12, 8, 12, 7), .Margin = Padding.Empty}
        review.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        work.Controls.Add(review, 0, 0)
        Dim reviewHeading = SectionHeading(
            If(reviewed Is Nothing, "Company", "Reviewed accounts"), "FilingReviewHeading")
        reviewHeading.Margin = New Padding(0, 0, 0, 3)
        review.Controls.Add(reviewHeading, 0, 0)
        Dim companySummary = "Company number  " & number
        If reviewed IsNot Nothing Then
            companySummary =
                reviewedName & "  (" & number & ")" & Environment.NewLine &
                periodStart.ToString("dd MMMM yyyy") & " to " & periodEnd.ToString("dd MMMM yyyy") &
                "   ·   " & basis & Environment.NewLine & "Approved " &
                If(approved Is Nothing, "date missing", approved.Value.ToString("dd MMMM yyyy")) &
                "   ·   Companies House public register"
        End If
        Dim companySummaryLabel As New Label With {
            .Name = "FilingCompanySummary", .AutoSize = True, .Text = companySummary,
            .UseMnemonic = False, .Margin = New Padding(0, 0, 0, 6)}
        review.Controls.Add(companySummaryLabel, 0, 1)

        Dim serviceLayout As New TableLayoutPanel With {
            .Dock = DockStyle.Top, .AutoSize = True, .ColumnCount = 2, .Margin = Padding.Empty}
        Dim formFields As System.Action(Of TableLayoutPanel, String, Control, Integer) =
            Sub(container, caption, field, row)
                container.Controls.Add(
                    New Label With {.Text = caption, .AutoSize = True, .Anchor = AnchorStyles.Left, .Margin = New Padding(0, 2, 12, 2)}, 0, row)
                field.Dock = DockStyle.Fill
                field.Margin = New Padding(0, 2, 0, 2)
                container.Controls.Add(field, 1, row)
            End Sub
        credentials.Margin = Padding.Empty
        ' Both grids get the same label column: the wider of 172 pixels and the longest caption
        ' plus 18. This keeps the service box and the credential boxes lined up.
        For Each layout As TableLayoutPanel In {serviceLayout, credentials}
            layout.ColumnStyles.Add(New ColumnStyle(
                SizeType.Absolute, Math.Max(172, TextRenderer.MeasureText(
                    "Presenter authentication code", Font).Width + 18)))
            layout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        Next
        ' Items are added in the order practice, test, live. Mode relies on that order, and live
        ' is only ever added after test, so index 2 is always the live service.
        formFields(serviceLayout, "&Filing service", service, 0)
        service.Items.Add("Practice on this PC")
        If Not practiceOnly Then
            service.Items.Add("Companies House test service")
            ' In the history view, any qualified basis unlocks the live entry; otherwise the
            ' current accounting basis must itself be listed.
            If LiveEnabled(basis, historyOnly) Then service.Items.Add("Companies House live service")
        End If
        ' Selecting index 0 fires SelectedIndexChanged before its handler is attached, so the
        ' constructor calls ShowService itself at the end.
        service.SelectedIndex = 0
        review.Controls.Add(serviceLayout, 0, 2)
        formFields(credentials, "&Presenter ID", presenter, 0)
        formFields(credentials, "Presenter authentication &code", presenterCode, 1)
        ' formFields puts this caption at column 0, row 2 of credentials, which the visibility
        ' line below depends on.
        formFields(credentials, "Company &authentication code", companyCode, 2)
        review.Controls.Add(credentials, 0, 3)
        confirm.Margin = New Padding(0, 6, 0, 1)
        review.Controls.Add(confirm, 0, 4)

        work.Controls.Add(SectionHeading("Filing history", "FilingHistoryHeading"), 0, 1)
        With history
            .BorderStyle = BorderStyle.FixedSingle
            .HeaderStyle = ColumnHeaderStyle.Nonclickable
            .Margin = Padding.Empty
            .Columns.Add("Reference", 110)
            .Columns.Add("Period ending", 145)
            .Columns.Add("Status", 194)
            .Columns.Add("Created (UTC)", 165)
        End With
        work.Controls.Add(history, 0, 2)

        work.Controls.Add(SectionHeading("Selected filing receipt", "FilingReceiptHeading"), 0, 3)
        Dim receipt As New Panel With {
            .Name = "FilingReceiptSurface", .Dock = DockStyle.Fill,
            .BorderStyle = BorderStyle.FixedSingle, .Margin = Padding.Empty,
            .Padding = New Padding(9, 6, 8, 6)}
        details.BorderStyle = BorderStyle.None
        receipt.Controls.Add(details)
        work.Controls.Add(receipt, 0, 4)

        Dim actions As New TableLayoutPanel With {
            .Name = "FilingActions", .Dock = DockStyle.Fill, .AutoSize = True, .ColumnCount = 1, .RowCount = 2,
            .Margin = Padding.Empty, .Padding = New Padding(18, 9, 18, 10)}
        actions.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        status.Margin = New Padding(0, 0, 0, 7)
        status.UseMnemonic = False
        actions.Controls.Add(status, 0, 0)
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .AutoSize = True,
            .Margin = Padding.Empty, .WrapContents = True}
        GatewayPageStyle.StyleButton(send, Not historyOnly)
        GatewayPageStyle.StyleButton(poll, historyOnly)
        GatewayPageStyle.StyleButton(closeButton, False)
        For Each button In {send, poll, closeButton}
            button.Margin = New Padding(0, 0, 8, 0)
            buttons.Controls.Add(button)
        Next
        actions.Controls.Add(buttons, 0, 1)
        page.Controls.Add(actions, 0, 2)
        ' History view hides the send controls and the company code row. Checking status needs
        ' only the presenter credentials.
        confirm.Visible = Not historyOnly
        send.Visible = Not historyOnly
        companyCode.Visible = Not historyOnly
        ' This hides the caption label that formFields added beside the company code box.
        credentials.GetControlFromPosition(0, 2).Visible = Not historyOnly

        ' Colours are applied now and again on SystemColorsChanged, so a theme or contrast change
        ' recolours the surfaces and the status text.
        Dim applyFilingColours As System.Action =
            Sub()
                BackColor = GatewayPageStyle.Canvas
                ForeColor = GatewayPageStyle.Ink
                page.BackColor = BackColor
                review.BackColor = GatewayPageStyle.Surface
                actions.BackColor = GatewayPageStyle.Surface
                receipt.BackColor = GatewayPageStyle.Surface
                history.BackColor = GatewayPageStyle.Surface
                history.ForeColor = GatewayPageStyle.Ink
                details.BackColor = GatewayPageStyle.Surface
                details.ForeColor = GatewayPageStyle.Ink
                ApplyStatusColour()
            End Sub
        applyFilingColours.Invoke()
        AddHandler SystemColorsChanged, Sub() applyFilingColours.Invoke()
        ' Limiting the maximum width lets auto-sized labels wrap inside the page rather than
        ' growing past its edge.
        AddHandler page.SizeChanged,
            Sub()
                Dim pageWidth = Math.Max(1, page.ClientSize.Width - work.Padding.Horizontal - review.Padding.Horizontal)
                companySummaryLabel.MaximumSize = New Size(pageWidth, 0)
                confirm.MaximumSize = New Size(pageWidth, 0)
                status.MaximumSize = New Size(Math.Max(1, page.ClientSize.Width - actions.Padding.Horizontal), 0)
            End Sub
        ' Columns share the usable width at 18%, 22% and 32%, and the last takes the rest. Each
        ' has a floor. With a usable width of 680, the columns come to 122, 150, 218 and 190.
        AddHandler history.ClientSizeChanged, Sub()
                                                  Dim width = Math.Max(1, history.ClientSize.Width -
                                                                      SystemInformation.VerticalScrollBarWidth - 3)
                                                  history.Columns(0).Width = Math.Max(85, CInt(width * 0.18))
                                                  history.Columns(1).Width = Math.Max(105, CInt(width * 0.22))
                                                  history.Columns(2).Width = Math.Max(160, CInt(width * 0.32))
                                                  history.Columns(3).Width = Math.Max(144, width -
                                                                                    history.Columns(0).Width -
                                                                                    history.Columns(1).Width -
                                                                                    history.Columns(2).Width)
                                              End Sub

        ' Changing the service clears the confirmation, the submitted flag and both codes, so
        ' nothing confirmed or typed for one service carries over to another. ShowService then
        ' reloads the history for the new mode.
        AddHandler service.SelectedIndexChanged, Sub()
                                                     confirm.Checked = False
                                                     submitted = False
                                                     presenterCode.Clear()
                                                     companyCode.Clear()
                                                     ShowService()
                                                 End Sub
        AddHandler presenter.TextChanged, Sub() UpdateActions()
        AddHandler presenterCode.TextChanged, Sub() UpdateActions()
        AddHandler companyCode.TextChanged, Sub() UpdateActions()
        AddHandler confirm.CheckedChanged, Sub() UpdateActions()
        AddHandler history.SelectedIndexChanged, Sub() ShowRecord()
        AddHandler send.Click, Sub() SendOrCheck(True)
        AddHandler poll.Click, Sub() SendOrCheck(False)
        AddHandler closeButton.Click, Sub() Close()
        CancelButton = closeButton
        ' Closing is refused while a gateway call is in progress, so the awaited reply can still
        ' be saved against its reserved reference.
        AddHandler FormClosing,
            Sub(sender, args)
                If busy Then
                    args.Cancel = True
                    SetFilingStatus("Waiting for the gateway. The filing reference is saved on this computer.")
                End If
            End Sub
        ' On close, the code boxes are emptied and the form's copy of the accounts file is zeroed.
        AddHandler FormClosed, Sub()
                                   presenterCode.Clear()
                                   companyCode.Clear()
                                   If checkedFile IsNot Nothing Then Array.Clear(checkedFile, 0, checkedFile.Length)
                               End Sub
        ShowService()
    End Sub

    Private Shared Function SectionHeading(text As String, name As String) As Label
        Dim heading As New Label With {
            .Name = name, .Text = text, .AutoSize = True, .UseMnemonic = False,
            .AccessibleRole = AccessibleRole.StaticText, .Font = SectionFont,
            .ForeColor = GatewayPageStyle.HeaderText, .Margin = New Padding(0, 8, 0, 3)}
        AddHandler heading.SystemColorsChanged,
            Sub() heading.ForeColor = GatewayPageStyle.HeaderText
        Return heading
    End Function

    ''' <summary>
    ''' High contrast always uses WindowText. Otherwise, messages flagged for attention use a fixed
    ''' dark red-brown and other messages use the page ink.
    ''' </summary>
    Private Sub ApplyStatusColour()
        status.ForeColor = If(SystemInformation.HighContrast,
            SystemColors.WindowText,
            If(statusNeedsAttention, Color.FromArgb(123, 48, 30), GatewayPageStyle.Ink))
    End Sub

    ''' <summary>
    ''' Every status message goes through here, so the attention colour always matches the latest
    ''' message.
    ''' </summary>
    Private Sub SetFilingStatus(message As String, Optional attention As Boolean = False)
        statusNeedsAttention = attention
        status.Text = message
        ApplyStatusColour()
    End Sub

    ''' <summary>
    ''' Stored days must be in yyyy-MM-dd form. They are shown as day, short month name and year in
    ''' the invariant culture.
    ''' </summary>
    Private Shared Function DisplayDay(value As String) As String
        Return Date.ParseExact(value, "yyyy-MM-dd", CultureInfo.InvariantCulture).ToString(
            "d MMM yyyy", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Live filing needs the CompaniesHouseLivePackage setting to be 1 to 32 letters or digits and
    ''' not "0012". A missing setting becomes empty and fails the pattern. It also needs the
    ''' pipe-separated CompaniesHouseQualifiedAccounts setting to list one of the two recognised
    ''' bases; outside the history view, that listed entry must equal the current basis.
    ''' </summary>
    Private Shared Function LiveEnabled(basis As String, historyOnly As Boolean) As Boolean
        Dim manifest = ConfigurationManager.AppSettings("CompaniesHouseLivePackage")
        Dim qualified = If(ConfigurationManager.AppSettings("CompaniesHouseQualifiedAccounts"), "").Split("|"c)
        Return manifest <> "0012" AndAlso System.Text.RegularExpressions.Regex.IsMatch(
            If(manifest, ""), "\A[A-Za-z0-9]{1,32}\z") AndAlso qualified.Any(
                Function(s) {"FRS 105 micro-entity", "FRS 102 single-company accounts"}.Contains(s) AndAlso
                           (historyOnly OrElse s = basis))
    End Function

    ''' <summary>
    ''' The mode comes from the selected index. Any index other than 1 or 2 counts as practice.
    ''' </summary>
    Private Function Mode() As String
        Select Case service.SelectedIndex
            Case 1
                Return "Test"
            Case 2
                Return "Live"
            Case Else
                Return "Practice"
        End Select
    End Function

    ''' <summary>
    ''' This identity is stored with reserved filings and checked when polling. Practice records
    ''' always use the fixed "local-practice" name, so they ignore the presenter box.
    ''' </summary>
    Private Function Who() As String
        Return If(Mode() = "Practice", "local-practice", presenter.Text.Trim())
    End Function

    ''' <summary>
    ''' A new gateway is built for each send or check, using the credentials as they are typed at
    ''' that moment. SendOrCheck disposes it when the call ends.
    ''' </summary>
    Private Function OpenGateway() As CompaniesHouseGateway
        Select Case Mode()
            Case "Test"
                Return CompaniesHouseGateway.ForTest(presenter.Text.Trim(), presenterCode.Text, "")
            Case "Live"
                Return CompaniesHouseGateway.ForLive(
                    presenter.Text.Trim(), presenterCode.Text,
                    ConfigurationManager.AppSettings("CompaniesHouseLivePackage"),
                    LiveEnabled(basis, Not eligible), "")
            Case Else
                Return CompaniesHouseGateway.Practice()
        End Select
    End Function

    ''' <summary>
    ''' A row counts as picked only when exactly one item is selected and its Tag holds the saved
    ''' XElement record.
    ''' </summary>
    Private Function Picked() As XElement
        Return If(history.SelectedItems.Count = 1, TryCast(history.SelectedItems(0).Tag, XElement), Nothing)
    End Function

    ''' <summary>
    ''' Send needs: idle, complete history, nothing sent yet, eligible accounts, the file, the
    ''' confirmation tick and credentials; outside practice, a company code too. Check needs: idle,
    ''' credentials, a picked row owned by the current presenter, a state that is not final, and no
    ''' stop-polling marker.
    ''' </summary>
    Private Sub UpdateActions()
        Dim practice = Mode() = "Practice", row = Picked()
        Dim haveCredentials = practice OrElse
            (Not String.IsNullOrWhiteSpace(presenter.Text) AndAlso presenterCode.Text.Length > 0)
        send.Enabled = Not busy AndAlso Not historyIncomplete AndAlso Not submitted AndAlso eligible AndAlso
                       checkedFile IsNot Nothing AndAlso confirm.Checked AndAlso haveCredentials AndAlso
                       (practice OrElse companyCode.Text.Length > 0)
        poll.Enabled = Not busy AndAlso haveCredentials AndAlso row IsNot Nothing AndAlso
                       CompaniesHouseFilingHistory.MatchesPresenter(row, Who()) AndAlso
                       Not {"Accepted", "Rejected", "Conflicting decisions",
                            "Presenter not authenticated"}.Contains(CStr(row.Attribute("state"))) AndAlso
                       CStr(row.Attribute("pollAfter")) <> "0"
        ' While busy, every input is disabled, so the mode, the credentials and the selection
        ' can't change under an awaited call.
        service.Enabled = Not busy
        credentials.Enabled = Not busy
        confirm.Enabled = Not busy AndAlso Not submitted
        history.Enabled = Not busy
        closeButton.Enabled = Not busy
    End Sub

    ''' <summary>
    ''' Each switch sets the button caption and the warning for the service, then reloads history,
    ''' because records are read per mode.
    ''' </summary>
    Private Sub ShowService()
        Dim practice = Mode() = "Practice"
        credentials.Visible = Not practice
        send.Text = If(practice, "&Practise filing",
                       If(Mode() = "Test", "Send &test filing", "&File with Companies House"))
        SetFilingStatus(
            If(practice,
               "Practice uses a local example response. No accounts leave this computer.",
               If(Mode() = "Test",
                  "This filing will go to the Companies House developer test service.",
                  "Sending will deliver these accounts to Companies House for the public register.")))
        ReloadHistory()
    End Sub

    ''' <summary>
    ''' The list is rebuilt from the store for the current mode and company. When a reference is
    ''' given, that row is selected again, for example the filing just sent or checked.
    ''' </summary>
    Private Sub ReloadHistory(Optional reference As String = Nothing)
        history.Items.Clear()
        historyIncomplete = False
        Try
            ' Rows already added stay in the list if a later read fails, so the records that can
            ' be read remain usable for status checks.
            For Each row In store.ReadAvailable(Mode(), companyNumber, historyIncomplete)
                Dim item As New ListViewItem(CStr(row.Attribute("reference")))
                item.SubItems.Add(DisplayDay(CStr(row.Attribute("periodEnd"))))
                item.SubItems.Add(CStr(row.Attribute("state")))
                Dim created = Date.ParseExact(
                    CStr(row.Attribute("created")), "o", CultureInfo.InvariantCulture,
                    DateTimeStyles.RoundtripKind)
                item.SubItems.Add(created.ToString("d MMM yyyy HH:mm", CultureInfo.InvariantCulture))
                item.Tag = row
                history.Items.Add(item)
                If reference = CStr(row.Attribute("reference")) Then item.Selected = True
            Next
        Catch ex As Exception When HistoryFailure(ex)
            historyIncomplete = True
        End Try
        ' While history is incomplete, UpdateActions keeps sending disabled, so a new filing can't
        ' be reserved over records that couldn't be read.
        If historyIncomplete Then SetFilingStatus(
            "Part of the filing history cannot be read. You can check the available records. Restore the missing or damaged history before sending again.",
            True)
        ShowRecord()
    End Sub

    ''' <summary>
    ''' The receipt shows the company and period lines first, then the transaction and every stored
    ''' reply with its codes, and last any notes for the saved state. It ends by refreshing the
    ''' buttons, because the selection drives the check button.
    ''' </summary>
    Private Sub ShowRecord()
        Dim row = Picked()
        ' With no selection, the text explains whether the list is empty or only waiting for a
        ' choice, and the read-only box leaves the tab order.
        If row Is Nothing Then
            details.Text = If(history.Items.Count = 0,
                              If(historyView,
                                 "There are no saved filings for this company and service on this computer.",
                                 "The filing receipt will appear here after submission."),
                              "Select a filing above to read its receipt.")
            details.TabStop = False
            UpdateActions()
            Return
        End If
        details.TabStop = True
        Dim lines As New List(Of String) From {
            CStr(row.Attribute("companyName")) & "  (" & CStr(row.Attribute("company")) & ")",
            CStr(row.Attribute("basis")) & "   ·   " & DisplayDay(CStr(row.Attribute("periodStart"))) &
            " to " & DisplayDay(CStr(row.Attribute("periodEnd"))),
            Mode() & " reference  " & CStr(row.Attribute("reference")) & "   ·   " &
            CStr(row.Attribute("state"))}
        Try
            Dim replies = store.Replies(row)
            Dim submitTransaction As String = CStr(row.Attribute("transaction"))
            If Not String.IsNullOrEmpty(submitTransaction) Then
                ' The first transaction is labelled as the submission only if a Submit-stage reply
                ' carries the same transaction id.
                Dim hasSubmitReply = replies.Any(Function(e) _
                    CStr(e.Attribute("stage")) = "Submit" AndAlso
                    CStr(e.Attribute("transaction")) = submitTransaction)
                lines.Add(If(hasSubmitReply,
                    "Submission transaction  " & submitTransaction,
                    "First recorded transaction  " & submitTransaction))
            End If
            ' Replies are listed in the reverse of the order store.Replies returns them.
            For Each [event] In replies.Reverse()
                lines.Add(CStr([event].Attribute("outcome")) & "   " & CStr([event].Element("Message")))
                If [event].Attribute("gatewayTime") IsNot Nothing Then
                    Dim recordedAt = Date.ParseExact(
                        CStr([event].Attribute("gatewayTime")), "o", CultureInfo.InvariantCulture,
                        DateTimeStyles.RoundtripKind)
                    ' The gateway time is stored as a round-trip string and shown in UTC, labelled
                    ' by the current mode.
                    lines.Add(If(Mode() = "Practice",
                        "Practice gateway time (UTC)  ", "Companies House gateway time (UTC)  ") &
                        recordedAt.ToString("dd MMM yyyy HH:mm:ss", CultureInfo.InvariantCulture))
                End If
                ' A missing companyConfirmed attribute adds no line. Only the literal values
                ' "true" and "false" add a note.
                Select Case CStr([event].Attribute("companyConfirmed"))
                    Case "true"
                        lines.Add("Confirmed company number  " & CStr(row.Attribute("company")))
                    Case "false"
                        lines.Add("The status matched the submission reference. Companies House omitted the optional company number.")
                End Select
                If CStr([event].Attribute("stage")) = "Status" Then
                    lines.Add("Status transaction  " & CStr([event].Attribute("transaction")))
                End If
                For Each response In [event].Elements("Code")
                    lines.Add("Code  " & response.Value)
                Next
                For Each warning In [event].Elements("WarningCode")
                    lines.Add("Warning code  " & warning.Value)
                Next
            Next
            If CStr(row.Attribute("pollAfter")) = "0" Then
                lines.Add("The gateway has asked for polling to stop.")
            End If
            If CStr(row.Attribute("state")) = "Presenter not authenticated" Then
                lines.Add("The gateway declined the presenter credentials before it accepted these accounts. Reopen the reviewed accounts to send with corrected credentials and a new reference.")
            End If
            If CStr(row.Attribute("state")) = "Conflicting decisions" Then
                lines.Add("Companies House returned conflicting decisions. Contact Companies House with this reference before filing again.")
            End If
        Catch ex As Exception When HistoryFailure(ex)
            historyIncomplete = True
            SetFilingStatus(
                "The selected receipt could not be read. Restore its protected filing history before sending again.", True)
        End Try
        details.Lines = lines.ToArray()
        UpdateActions()
    End Sub

    ''' <summary>
    ''' This is the exception filter for history problems. Exceptions of other types are not caught
    ''' by the Catch blocks that use it.
    ''' </summary>
    Private Shared Function HistoryFailure(ex As Exception) As Boolean
        Return TypeOf ex Is InvalidDataException OrElse TypeOf ex Is IOException OrElse
               TypeOf ex Is UnauthorizedAccessException OrElse
               TypeOf ex Is Security.Cryptography.CryptographicException OrElse
               TypeOf ex Is Xml.XmlException OrElse
               TypeOf ex Is Security.SecurityException
    End Function

    Private Async Sub SendOrCheck(isSending As Boolean)
        ' Clicks are ignored while a call runs or when the button's enabled rules don't hold, so a
        ' second click can't start a parallel send.
        If busy OrElse If(isSending, Not send.Enabled, Not poll.Enabled) Then Return
        ' The mode and identity are captured before any await, and every later step uses these
        ' copies.
        Dim row = If(isSending, Nothing, Picked()), reviewer = Who(), selectedMode = Mode()
        ' Setting busy and then calling UpdateActions locks the form and blocks closing until
        ' Finally clears the flag.
        busy = True
        UpdateActions()
        Try
            Try
                ' The Using block disposes the gateway on every path, including the early Returns
                ' below.
                Using gateway = OpenGateway()
                    Dim reply As CompaniesHouseReply
                    If isSending Then
                        ' Validation runs before Reserve, so input it rejects throws before any
                        ' history record or reference is created.
                        gateway.ValidateAccounts(companyNumber, reviewedName,
                            If(selectedMode = "Practice", "ABC123", companyCode.Text), last, checkedFile, approved)
                        ' The reference is saved before the network call, so if the send fails
                        ' partway it can still be checked later. The file digest is stored with
                        ' it.
                        row = store.Reserve(selectedMode, reviewer, companyNumber, reviewedName, first, last,
                            basis, CompaniesHouseFilingHistory.Digest(checkedFile))
                        ' Setting submitted right after reserving keeps send disabled even if the
                        ' reply never arrives, until the service is changed.
                        submitted = True
                        SetFilingStatus("Reference " & CStr(row.Attribute("reference")) & " saved. Waiting for the gateway.")
                        reply = Await gateway.SubmitAsync(
                            CStr(row.Attribute("reference")), companyNumber, reviewedName,
                            If(selectedMode = "Practice", "ABC123", companyCode.Text), last, checkedFile, approved)
                    Else
                        ' The saved record is refreshed for this presenter before deciding,
                        ' because its state may have changed since the list was loaded.
                        row = store.Current(row, reviewer)
                        Dim current = CStr(row.Attribute("state"))
                        ' These four states are final. They are reported from the saved record
                        ' without contacting the gateway, matching the rule that disables the
                        ' check button.
                        If {"Accepted", "Rejected", "Conflicting decisions",
                            "Presenter not authenticated"}.Contains(current) Then
                            SetFilingStatus("The saved filing state is " & current.ToLowerInvariant() &
                                            ". Open the recorded receipt for details.")
                            Return
                        End If
                        If CStr(row.Attribute("pollAfter")) = "0" Then
                            SetFilingStatus(
                                "The gateway has asked for polling to stop. The last reply is in the history.")
                            Return
                        End If
                        Dim nextCheck As Date
                        ' A saved nextCheck time that is still in the future stops the call and
                        ' shows when to try again. A missing or unparseable value lets the check
                        ' go ahead.
                        If Date.TryParse(CStr(row.Attribute("nextCheck")), CultureInfo.InvariantCulture,
                                DateTimeStyles.RoundtripKind, nextCheck) AndAlso Date.UtcNow < nextCheck.ToUniversalTime() Then
                            SetFilingStatus("Check again from " & nextCheck.ToLocalTime().ToString("dd MMM yyyy HH:mm:ss") & " local time.")
                            Return
                        End If
                        SetFilingStatus("Checking the saved reference with the selected service.")
                        reply = Await gateway.StatusAsync(CStr(row.Attribute("reference")), companyNumber)
                    End If
                    ' The reply is stored against the record, and the returned row supplies the
                    ' state used for the message below.
                    row = store.SaveOutcome(row, reviewer, reply, isSending)
                    Select Case CStr(row.Attribute("state"))
                        Case "Conflicting decisions"
                            SetFilingStatus(
                                "Companies House returned conflicting decisions. Keep the reference and" &
                                " contact Companies House before filing again.", True)
                        Case "Accepted", "Rejected"
                            ' When the saved decision differs from this reply's outcome, the saved
                            ' state is reported and the reply message is not shown.
                            If CStr(row.Attribute("state")) <> reply.Outcome Then
                                SetFilingStatus("The saved filing decision is " &
                                                CStr(row.Attribute("state")).ToLowerInvariant() &
                                                ". Open the recorded receipt for details.")
                                Return
                            End If
                            ' The message is flagged for attention when the outcome is Rejected,
                            ' InternalFailure, Parked, GatewayError or Unknown, or when warning
                            ' codes are present.
                            SetFilingStatus(
                                (If(selectedMode = "Practice", "Practice result. ", "")) &
                                reply.Message,
                                {"Rejected", "InternalFailure", "Parked", "GatewayError",
                                 "Unknown"}.Contains(reply.Outcome) OrElse
                                reply.WarningCodes.Length > 0)
                        Case Else
                            SetFilingStatus(
                                (If(selectedMode = "Practice", "Practice result. ", "")) &
                                reply.Message,
                                {"Rejected", "InternalFailure", "Parked", "GatewayError",
                                 "Unknown"}.Contains(reply.Outcome) OrElse
                                reply.WarningCodes.Length > 0)
                    End Select
                End Using
            Catch ex As Exception When HistoryFailure(ex) OrElse
                                           TypeOf ex Is InvalidOperationException OrElse
                                           TypeOf ex Is ArgumentException OrElse
                                           TypeOf ex Is HttpRequestException OrElse
                                           TypeOf ex Is OperationCanceledException
                ' A row exists when checking, or when sending has reached Reserve. In that case
                ' the user is told to keep the reference, because the outcome may still be
                ' recorded by the gateway.
                If row IsNot Nothing Then
                    SetFilingStatus(
                        "The filing outcome could not be confirmed. Keep reference " &
                        CStr(row.Attribute("reference")) &
                        " and use Check status before sending again.",
                        True)
                ElseIf TypeOf ex Is ArgumentException OrElse
                       TypeOf ex Is InvalidOperationException OrElse
                       TypeOf ex Is InvalidDataException Then
                    ' Before a reference exists, argument, invalid-operation and invalid-data
                    ' errors show their own message. Other caught failures are reported as a
                    ' history access problem.
                    SetFilingStatus(If(isSending, "Cannot submit. ", "Cannot check status. ") &
                                    ex.Message, True)
                Else
                    SetFilingStatus(
                        "Gateway Solver could not open the filing history. Check access under this" &
                        " Windows account.", True)
                End If
            End Try
        Finally
            ' Finally runs after early Returns too. It always frees the form and rebuilds the list
            ' with the worked row selected.
            busy = False
            ReloadHistory(If(row Is Nothing, Nothing, CStr(row.Attribute("reference"))))
        End Try
    End Sub

End Class
