#Region "Imports"
Imports System.IO
Imports System.IO.Compression
Imports QuabeLio.ESS_Generic
Imports QuabeLio

#End Region

''' <summary>
''' Main window of the filing tool: on load it hides the designer-built ribbon panel and builds a
''' tabbed home page, whose buttons either reuse the ribbon click handlers or open new dialogs
''' through OpenWindow. A header shows the company name, the last four characters of the UTR, a
''' live/test badge and a link to the effective settings. That header is refreshed on load, on every
''' activation and when system colours change. Button icons are loaded once per name into a shared
''' cache that the form disposes. A renewal reminder builds expiry messages from the global expiry
''' dates and shows them in a custom alert with Yes/No handling.
''' </summary>
Public Class MainMenu

    ''' <summary>
    ''' InitializeComponent builds the ribbon controls and their handlers; BuildHome later hides
    ''' that panel but still calls those same handlers.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Runs each time the window handle is created, so help is attached to a live window; Install
    ''' is called before Attach.
    ''' </summary>
    Private Sub InstallPageHelp(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleCreated
        GatewayHelp.Install()
        GatewayHelp.Attach(Me)
    End Sub

#Region "Renewal Reminder Code"

    'Declarations 

    Private WithEvents m_RenewalReminder As CustomAlert

    ''' <summary>
    ''' Each call replaces m_RenewalReminder with a new alert, so the Yes/No handlers below always
    ''' act on the most recent one. A failure is passed to ReportException instead of reaching the
    ''' caller.
    ''' </summary>
    Private Sub ShowRenewalAlert(ByVal AlertCaption As String, ByVal AlertText As String)
        Try
            '*** Show a custom alert
            m_RenewalReminder = New CustomAlert(AlertCaption, AlertText, True)

            m_RenewalReminder.Show(False)

        Catch ex As Exception
            ReportException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Yes opens the product website in the default browser and leaves the alert open.
    ''' </summary>
    Private Sub RenewalReminder_YesButtonClicked() Handles m_RenewalReminder.YesButtonClicked

        Process.Start("http://www.vendor.example")

    End Sub

    ''' <summary>
    ''' No closes the alert currently held in m_RenewalReminder.
    ''' </summary>
    Private Sub RenewalReminder_NoButtonClicked() Handles m_RenewalReminder.NoButtonClicked

        m_RenewalReminder.Close()

    End Sub
#End Region
#Region "Other Form Code"

    ''' <summary>
    ''' Builds one reminder text from the CIS, PAYE, VAT and CT expiry dates. For each product, a
    ''' date whose date part prints as 01/01/1900 is treated as unset and skipped. An expiry up to
    ''' 365 days in the past reports "expired N days ago", and 0 to 29 days ahead reports "expires
    ''' in N days". Example: 12 days ahead gives "expires in 12 days", 40 days ago gives "expired 40
    ''' days ago", and 400 days ago or 45 days ahead add nothing.
    ''' </summary>
    Private Sub CheckForProductsExpiringSoon()
        Dim strMessage As String = ""
        Dim intDays As Integer = 0

        Try

            '*** CIS
            If Not gExpiryDate_CIS.ToString.Split(" "c)(0) = "01/01/1900" Then
                ' DateDiff counts day boundaries from now to the expiry date, so the result turns
                ' negative once the expiry has passed.
                intDays = DateDiff(DateInterval.Day, Now(), gExpiryDate_CIS)
                'If fewer than 365 days (could have not renewed for ages!), allow for reminder; if renewed within the last 365 days.....
                If intDays >= -365 Then
                    'If expired, give message
                    If intDays < 0 Then
                        ' Multiplying by -1 turns the negative day count into a positive number
                        ' for the text, e.g. -40 becomes 40.
                        strMessage = "CIS subscription expired " & intDays * -1 & " days ago" & vbCrLf
                        'If expiring in the next 30 days, give message
                    ElseIf intDays < 30 Then
                        strMessage = "CIS subscription expires in " & intDays & " days" & vbCrLf
                    End If
                End If
            End If

            '*** P35
            If Not gExpiryDate_P35.ToString.Split(" "c)(0) = "01/01/1900" Then
                intDays = DateDiff(DateInterval.Day, Now(), gExpiryDate_P35)
                'If fewer than 365 days (could have not renewed for ages!), allow for reminder; ELSE if renewed within the last 365 days.....
                If intDays >= -365 Then
                    'If expired, give message
                    If intDays < 0 Then
                        strMessage = strMessage & "PAYE subscription expired " & intDays * -1 & " days ago" & vbCrLf
                        'If expiring in the next 30 days, give message
                    ElseIf intDays < 30 Then
                        strMessage = strMessage & "PAYE subscription expires in " & intDays & " days" & vbCrLf
                    End If
                End If
            End If

            '*** VAT
            If Not gExpiryDate_VAT.ToString.Split(" "c)(0) = "01/01/1900" Then
                intDays = DateDiff(DateInterval.Day, Now(), gExpiryDate_VAT)
                'If fewer than 365 days (could have not renewed for ages!), allow for reminder; ELSE if renewed within the last 365 days.....
                If intDays >= -365 Then
                    'If expired, give message
                    If intDays < 0 Then
                        strMessage = strMessage & "VAT subscription expired " & intDays * -1 & " days ago" & vbCrLf
                        'If expiring in the next 30 days, give message
                    ElseIf intDays < 30 Then
                        strMessage = strMessage & "VAT subscription expires in " & intDays & " days" & vbCrLf
                    End If
                End If
            End If

            '*** CT
            If Not gExpiryDate_CT.ToString.Split(" "c)(0) = "01/01/1900" Then
                intDays = DateDiff(DateInterval.Day, Now(), gExpiryDate_CT)
                'If fewer than 365 days (could have not renewed for ages!), allow for reminder; if renewed within the last 365 days.....
                If intDays >= -365 Then
                    'If expired, give message
                    If intDays < 0 Then
                        ' The CT lines get no trailing line break because they are the last lines
                        ' added.
                        strMessage = strMessage & "CT subscription expired " & intDays * -1 & " days ago"
                        'If expiring in the next 30 days, give message
                    ElseIf intDays < 30 Then
                        strMessage = strMessage & "CT subscription expires in " & intDays & " days"
                    End If
                End If
            End If

            ' The closing question is added only when at least one product line exists, so an
            ' empty result stays empty.
            If strMessage.Trim <> "" Then strMessage &= vbCrLf & vbCrLf & "Visit our website to purchase your renewal?"

        Catch ex As Exception
            ReportException(ex)
        Finally
            ' This sits in Finally, so if an exception occurs part-way, any lines already built
            ' are still shown; an empty message shows no alert.
            If strMessage <> "" Then
                ShowRenewalAlert("License Renewal Reminder", strMessage)
            End If
        End Try

    End Sub

#End Region
#Region "Form Code"
    Private NotificationShownFlag As Boolean = False
    ''' <summary>
    ''' The three profile controls are created by BuildHome and stay Nothing until Load runs, which
    ''' RefreshFilingProfile checks before using them.
    ''' </summary>
    Private profileCompany As Label
    Private profileEnvironment As Label
    Private profileOverrides As LinkLabel
    ''' <summary>
    ''' Holds one bitmap per icon name, shared by every button that uses that name. The form owns
    ''' these bitmaps and frees them in DisposeMenuIcons, so buttons must not dispose their images.
    ''' </summary>
    Private ReadOnly iconCache As New Dictionary(Of String, Image)

    ''' <summary>
    ''' The home-page buttons call these same handlers through AddressOf. The Using block disposes
    ''' each dialog once ShowDialog returns.
    ''' </summary>
    Private Sub btnVerifySubcontractors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVerifySubcontractors.Click
        Using frmVerify As New Verifications
            frmVerify.ShowDialog(Me)
        End Using
    End Sub
    Private Sub btnSendMonthlyReturn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendMonthlyReturn.Click
        Using frmMonthlyReturn As New MonthlyReturn
            frmMonthlyReturn.ShowDialog(Me)
        End Using
    End Sub

    Private Sub btnSendFeedback_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendFeedback.Click
        ' Opens a pre-addressed feedback mail through DesktopLinks, with this form as the owner.
        DesktopLinks.Open(Me, "mailto:support@vendor.example?subject=Gateway%20Solver%20feedback", False)
    End Sub

    Private Sub btnAboutAndRegistration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAboutAndRegistration.Click
        Using frmAbout As New About
            frmAbout.ShowDialog(Me)
        End Using
    End Sub

    Private Sub btnOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOptions.Click
        Using frmOptions As New Options
            frmOptions.ShowDialog(Me)
        End Using
        RefreshFilingProfile()
    End Sub

    ''' <summary>
    ''' The result comes entirely from LocalProfile.HasCisSettings; this form adds no checks of its
    ''' own.
    ''' </summary>
    Public Function CheckOnlineFilingSettings() As Boolean
        Return LocalProfile.HasCisSettings()
    End Function

    ''' <summary>
    ''' Re-reading the settings on every activation means changes made in a modal dialog such as
    ''' Options show up as soon as it closes.
    ''' </summary>
    Private Sub MainMenu_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        RefreshFilingProfile()
    End Sub

    ''' <summary>
    ''' BuildHome must run first because it creates the header controls that RefreshFilingProfile
    ''' fills; in the other order the refresh would return without doing anything.
    ''' </summary>
    Private Sub MainMenu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        BuildHome()
        RefreshFilingProfile()
    End Sub

    Private Sub btnViewHMRCMessageQueue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewHMRCMessageQueue.Click
        Using frmListmessages As New HMRC_ListMessages(AddressOf HMRC_ListMessages.DeliverRequest, Function() ReleaseConfiguration.VendorId, ReleaseConfiguration.IsPreview, Nothing, Nothing)
            frmListmessages.ShowDialog(Me)
        End Using
    End Sub

    Private Sub btnMyAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMyAccount.Click
        Using frmMyAccount As New MyAccount(ReleaseConfiguration.IsPreview, AddressOf LocalProfile.LicenceWorkstation, Function(code) Globals.OpenURL(LocalProfile.AccountLookupAddress(code)))
            frmMyAccount.ShowDialog(Me)
        End Using
    End Sub

    Private Sub btnGetHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetHelp.Click
        DesktopLinks.Open(Me, "https://help.vendor.example/hc/en-us/categories/200038786-Gateway-Solver-Knowledgebase", False)
    End Sub

    ''' <summary>
    ''' Starts the default mail handler with a sales address and a preset subject.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start("mailto:sales@vendor.example?subject=Our Gateway Solver Subscription")
    End Sub

    ''' <summary>
    ''' The PAYE mode selector opens modally with no owner window and is disposed when it closes.
    ''' </summary>
    Private Sub btnP35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnP35.Click
        Using frmMode As New PAYE_ModeSelector
            frmMode.ShowDialog()
        End Using
    End Sub

    Private Sub btnOnlineHelpdesk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOnlineHelpdesk.Click
        DesktopLinks.Open(Me, "https://help.vendor.example/hc/en-us/requests/new", False)
    End Sub

    ''' <summary>
    ''' The VAT101 button is hidden in the designer; a click only shows a coming-soon message
    ''' through ESS_Generic.ESSMessage.
    ''' </summary>
    Private Sub btnVAT101_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVAT101.Click
        ESS_Generic.ESSMessage(ESS_Generic.DialogType.MSG, "VAT101 form coming soon", "Coming Soon!", ESS_Generic.DialogImage.Information, "", "")
    End Sub

    Private Sub btnVAT100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVAT100.Click
        Using frmVAT100_Old As New VAT100_FromNovember
            frmVAT100_Old.ShowDialog()
        End Using
    End Sub

    Private Sub btnP45P46_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnP45P46.Click
        Using frmP45P46 As New P45P46BulkImporter
            frmP45P46.ShowDialog()
        End Using
    End Sub

    Private Sub btnP11D_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnP11D.Click
        Using frmP11d As New P11dBulkImportervb
            frmP11d.ShowDialog()
        End Using
    End Sub

    Private Sub lblTwitter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        System.Diagnostics.Process.Start("http://www.twitter.com/BrightlineLabs")
    End Sub

    Private Sub GetUserTimeLine(ByVal ScreenName As String)


    End Sub
    ''' <summary>
    ''' Reorders the first four space-separated tokens as 0, 2, 1, then the hour and minute from
    ''' token 3. For example, "A B C 14:07:33 D" becomes "A C B 14:07". Input with fewer than four
    ''' tokens, or a token 3 without a colon, raises IndexOutOfRangeException.
    ''' </summary>
    Private Function FromTwitterTimeToDisplayString(ByVal TwitterTime As String) As String
        Dim ReturnMe As String = ""

        ReturnMe = TwitterTime.Split(CType(" ", Char))(0)
        ReturnMe &= " " & TwitterTime.Split(CType(" ", Char))(2)
        ReturnMe &= " " & TwitterTime.Split(CType(" ", Char))(1)
        ReturnMe &= " " & TwitterTime.Split(CType(" ", Char))(3).Split(CType(":", Char))(0) & ":" & TwitterTime.Split(CType(" ", Char))(3).Split(CType(":", Char))(1)


        Return ReturnMe

    End Function
    Private Sub btnRTI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRTI.Click
        Using frmRTI As New PAYE_RTI
            frmRTI.ShowDialog()
        End Using

    End Sub

    Private Sub btnNVR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNVR.Click
        Using frmNVR As New NVR
            frmNVR.ShowDialog()
        End Using

    End Sub

    ''' <summary>
    ''' Replaces the fixed-size ribbon dialog with a resizable page: it reconfigures the form,
    ''' builds the header, then adds three tabs of action buttons. Layout is suspended for the whole
    ''' build and resumed once at the end.
    ''' </summary>
    Private Sub BuildHome()
        Me.SuspendLayout()
        PanelEx1.Visible = False
        Dim currentVersion = GetType(MainMenu).Assembly.GetName().Version
        Text = "Gateway Solver " & currentVersion.Major & "." & currentVersion.Minor
        FormBorderStyle = FormBorderStyle.Sizable
        MaximizeBox = True
        MinimumSize = New Size(630, 505)
        StartPosition = FormStartPosition.CenterScreen
        ' Fits the window inside the screen's working area with margins. A 800x600 working area
        ' gives a 755x520 client size, while larger screens are capped at 870x605.
        ClientSize = New Size(Math.Min(870, Screen.FromControl(Me).WorkingArea.Width - 45), _
            Math.Min(605, Screen.FromControl(Me).WorkingArea.Height - 80))
        Font = GatewayPageStyle.BodyFont
        BackColor = GatewayPageStyle.Canvas

        ' Row 0 sizes itself to the header and row 1 gives all remaining height to the tab
        ' control.
        Dim page As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 1, .RowCount = 2, .Padding = New Padding(12)}
        page.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        page.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        page.RowStyles.Add(New RowStyle(SizeType.Percent, 100))

        Dim header = CType(GatewayPageStyle.CreateHeader("Gateway Solver", "Current filing profile", "knowledge"), TableLayoutPanel)
        ' Relies on CreateHeader supplying a Label named PageInstructions, which is reused as the
        ' company and UTR line; Find(...)(0) throws if there is none.
        profileCompany = CType(header.Controls.Find("PageInstructions", True)(0), Label)
        profileCompany.AccessibleName = "Current filing profile"
        profileEnvironment = New Label() With {.Name = "HomeEnvironment", .AccessibleName = "Filing destination", .AutoSize = True, .Anchor = AnchorStyles.Right, .Font = GatewayPageStyle.EmphasisFont, .Margin = New Padding(6, 0, 14, 0), .Padding = New Padding(10, 5, 10, 5)}
        ' column holds the old column count, so the environment badge lands in the newly added
        ' last column of row 0.
        Dim column As Integer = header.ColumnCount
        header.ColumnCount += 1
        header.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        header.Controls.Add(profileEnvironment, column, 0)

        profileOverrides = New LinkLabel() With {.Name = "HomeOverrides", .AccessibleName = "Filing settings and startup overrides", .AutoSize = True, .TabStop = True, .Margin = New Padding(10, 0, 12, 9)}
        ' The override link goes in a new row 1, starting one column left of the badge and
        ' spanning two columns. The cell at 0,0 spans both rows so it sits beside both lines.
        Dim logicalColumn = column - 1
        header.RowCount = 2
        header.Controls.Add(profileOverrides, logicalColumn, 1)
        header.SetColumnSpan(profileOverrides, 2)
        header.SetRowSpan(header.GetControlFromPosition(0, 0), 2)
        header.Margin = New Padding(0, 0, 0, 9)
        AddHandler profileOverrides.LinkClicked, Sub() ShowProfileDetails()
        ' Refreshing on a system colour change lets the badge and link switch to or from
        ' high-contrast colours without a restart.
        AddHandler SystemColorsChanged, Sub() RefreshFilingProfile()
        page.Controls.Add(header, 0, 0)

        Dim tabs As New TabControl() With {.Dock = DockStyle.Fill, .Padding = New Point(12, 6), .AccessibleName = "Gateway Solver tasks", .TabIndex = 1}
        page.Controls.Add(tabs, 0, 1)

        ' Actions either pass an existing ribbon handler or use a lambda that builds a new form on
        ' each click. A fresh form is needed every time because OpenWindow disposes the form it is
        ' given.
        Dim filingActions = AddSection(tabs, "Construction Industry Scheme")
        AddAction(filingActions, "verify", "&Verify subcontractors", AddressOf btnVerifySubcontractors_Click)
        AddAction(filingActions, "return", "&Monthly return (CIS300)", AddressOf btnSendMonthlyReturn_Click)
        AddAction(filingActions, "history", "Return &history and amendments", Sub()
                                                                                   ' ReturnHistory.Folder refuses a profile without a ten-digit UTR; its message says what to enter.
                                                                                   Try
                                                                                       OpenWindow(New ReturnHistoryForm)
                                                                                   Catch ex As IO.InvalidDataException
                                                                                       MessageBox.Show(Me, ex.Message, "CIS return history", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                                                   End Try
                                                                               End Sub)
        AddAction(filingActions, "statements", "Payment and &deduction statements", Sub() OpenWindow(New PaymentStatementsForm))
        AddAction(filingActions, "workpapers", "Deductions &suffered (CIS132)", Sub() OpenWindow(New ReconciliationForm))
        AddAction(filingActions, "reports", "Prepare a &repayment claim pack", Sub() OpenWindow(New RepaymentPackForm))
        ' "verify" is requested a second time here, so this button reuses the cached bitmap
        ' instead of loading it again.
        AddAction(filingActions, "verify", "CIS &agent authorisation", Sub() OpenWindow(New CisAgentAuthorisationForm(AddressOf CisAgentAuthorisationForm.PostToEts, CisAgentCase.RecordFolder())))

        Dim reports = AddSection(tabs, "Reports and services")
        AddAction(reports, "intermediaries", "Employment &intermediaries", Sub() OpenWindow(New IntermediariesReportForm))
        AddAction(reports, "reports", "Employment Related &Securities", Sub() OpenWindow(New ErsReturnForm))
        AddAction(reports, "reports", "Companies &House annual accounts", Sub() OpenWindow(New CompaniesHouseAccountsForm))
        AddAction(reports, "reports", "EC sales &list (VAT101)", Sub() OpenWindow(New EcSalesListForm))
        AddAction(reports, "vat", "&VAT Solver Pro", Sub() VatLauncher.OpenProduct(Me))
        AddAction(reports, "notices", "HMRC &message queue", AddressOf btnViewHMRCMessageQueue_Click)
        AddAction(reports, "nvr", "National Insurance &verification status", Sub() ShowNvrStatus())

        Dim settings = AddSection(tabs, "Settings and help")
        AddAction(settings, "settings", "&Options and settings", AddressOf btnOptions_Click)
        AddAction(settings, "account", "My &account", AddressOf btnMyAccount_Click)
        AddAction(settings, "knowledge", "&Knowledgebase", AddressOf btnGetHelp_Click)
        AddAction(settings, "support", "Contact the &helpdesk", AddressOf btnOnlineHelpdesk_Click)
        AddAction(settings, "notices", "Notices and &Reminders Service help", Sub() OpenNarsHelp())
        AddAction(settings, "feedback", "Send &feedback", AddressOf btnSendFeedback_Click)
        ' The lambda runs on each click, so the 1046 report captures the current test-mode setting
        ' and UTC time at the moment of clicking, not at menu build.
        AddAction(settings, "support", "Troubleshoot HMRC &1046", Sub() OpenWindow(New Hmrc1046Form(Hmrc1046Report.Capture("IR-CIS-CIS300MR", "manual", My.Settings.TestMode, "", DateTime.UtcNow), False)))
        AddAction(settings, "about", "A&bout Gateway Solver", AddressOf btnAboutAndRegistration_Click)

        Controls.Add(page)
        ' Bringing the page to the front orders it ahead of the hidden ribbon panel for docking
        ' and painting.
        page.BringToFront()
        Me.ResumeLayout(True)
    End Sub

    ''' <summary>
    ''' Each tab holds a two-column grid that starts with no rows; AddAction adds rows as it goes.
    ''' The grid is docked to the top with AutoSize, so it grows downward and the tab's AutoScroll
    ''' handles overflow.
    ''' </summary>
    Private Function AddSection(ByVal tabs As TabControl, ByVal caption As String) As TableLayoutPanel
        Dim tab As New TabPage(caption) With {.BackColor = GatewayPageStyle.Surface, .Padding = New Padding(8), .AutoScroll = True}
        AddHandler tab.SystemColorsChanged, Sub() tab.BackColor = GatewayPageStyle.Surface
        Dim grid As New TableLayoutPanel() With {.ColumnCount = 2, .RowCount = 0, .AutoSize = True, .Dock = DockStyle.Top, .GrowStyle = TableLayoutPanelGrowStyle.AddRows}
        grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
        grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
        tab.Controls.Add(grid)
        tabs.TabPages.Add(tab)
        Return grid
    End Function

    Private Sub AddAction(ByVal grid As TableLayoutPanel, ByVal iconName As String, ByVal caption As String, ByVal action As EventHandler)
        ' AccessibleName drops the & mnemonic markers so screen readers announce the plain
        ' caption.
        Dim button As New Button() With {.Text = caption, .TextAlign = ContentAlignment.MiddleLeft, .Dock = DockStyle.Fill, .AutoSize = True, .Margin = New Padding(4), .TextImageRelation = TextImageRelation.ImageBeforeText, .ImageAlign = ContentAlignment.MiddleLeft, .AccessibleName = caption.Replace("&", "")}
        GatewayPageStyle.StyleButton(button, False)
        ' MinimumSize and Padding are set after StyleButton, so these values win over whatever the
        ' style sets for them.
        button.MinimumSize = New Size(0, 65)
        button.Padding = New Padding(9, 4, 9, 4)
        ' The icon is loaded only on the first use of its name; the name must match an embedded
        ' GatewaySolver.Menu.<name>.png resource or the load fails. It is copied into a new Bitmap
        ' because an image from FromStream needs its stream open, and the Using block closes that
        ' stream.
        If Not iconCache.ContainsKey(iconName) Then
            Using stream = GetType(MainMenu).Assembly.GetManifestResourceStream("GatewaySolver.Menu." & iconName & ".png")
                Using source = Image.FromStream(stream)
                    iconCache.Add(iconName, New Bitmap(source))
                End Using
            End Using
        End If
        button.Image = iconCache(iconName)
        AddHandler button.Click, action
        ' Buttons fill left then right. For example, index 0 goes to column 0, row 0 and adds a
        ' row; index 1 goes to column 1, row 0; index 2 goes to column 0, row 1 and adds another
        ' row. Tab order follows the order of addition.
        Dim next_index As Integer = grid.Controls.Count
        button.TabIndex = next_index
        If (next_index Mod 2) = 0 Then
            grid.RowCount += 1
            grid.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        End If
        grid.Controls.Add(button, next_index Mod 2, next_index \ 2)
    End Sub

    ''' <summary>
    ''' Friend, so other code can call it at any time; before BuildHome has run it does nothing.
    ''' </summary>
    Friend Sub RefreshFilingProfile()
        If profileCompany Is Nothing Then
            Return
        End If
        Dim company = If(String.IsNullOrWhiteSpace(My.Settings.CompanyName), "Company name not entered", My.Settings.CompanyName)
        ' If turns a Nothing UTR into an empty string so Trim cannot fail.
        Dim reference = If(My.Settings.UTR, "").Trim()
        ' Only the last four characters are shown, e.g. "1234567890" gives "Contractor UTR ending
        ' 7890"; fewer than four characters count as not entered.
        profileCompany.Text = company & "  ·  " & If(reference.Length < 4, "Contractor UTR not entered", "Contractor UTR ending " & reference.Substring(reference.Length - 4))
        profileEnvironment.Text = If(My.Settings.TestMode, "HMRC TEST", "HMRC LIVE")
        ' High contrast mode uses the system highlight colours; otherwise two fixed colours tell
        ' test apart from live at a glance.
        profileEnvironment.BackColor = If(SystemInformation.HighContrast, SystemColors.Highlight, If(My.Settings.TestMode, Color.FromArgb(32, 108, 109), Color.FromArgb(134, 67, 29)))
        profileEnvironment.ForeColor = If(SystemInformation.HighContrast, SystemColors.HighlightText, Color.White)
        profileOverrides.LinkColor = If(SystemInformation.HighContrast, SystemColors.HotTrack, GatewayPageStyle.Accent)
        profileOverrides.ActiveLinkColor = profileOverrides.LinkColor
        profileOverrides.VisitedLinkColor = profileOverrides.LinkColor
        BackColor = GatewayPageStyle.Canvas
        ' An empty LaunchOptions summary means no startup overrides are active, so the link offers
        ' the plain settings view.
        profileOverrides.Text = If(LaunchOptions.Summary().Length = 0, "View filing settings for this Windows user", "Startup overrides active — view settings supplied by the shortcut or launcher")
    End Sub

    ''' <summary>
    ''' Shows the override summary, or a default sentence when there is none, followed by
    ''' LocalProfile.FilingDiagnostic after a blank line.
    ''' </summary>
    Private Sub ShowProfileDetails()
        Dim overrideSummary = LaunchOptions.Summary()
        If overrideSummary.Length = 0 Then
            overrideSummary = "This session is using the saved settings for this Windows user."
        End If
        MessageBox.Show(Me, overrideSummary & Environment.NewLine & Environment.NewLine & LocalProfile.FilingDiagnostic(), "Effective filing settings")
    End Sub

    ''' <summary>
    ''' Takes ownership of the form: it is disposed once the modal dialog closes, so callers must
    ''' pass a new instance on every call.
    ''' </summary>
    Private Sub OpenWindow(ByVal window As Form)
        Using window
            window.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' Opens the help article with this key through GatewayHelp, with this form as the owner.
    ''' </summary>
    Private Sub OpenNarsHelp()
        GatewayHelp.OpenArticle(Me, "receiving-paye-notices")
    End Sub

    ''' <summary>
    ''' Opens the guidance page only when the user answers Yes; No does nothing.
    ''' </summary>
    Private Sub ShowNvrStatus()
        Dim url = "https://www.gov.uk/hmrc-internal-manuals/paye-manual/paye55030"
        Dim message = "HMRC withdrew employer National Insurance number verification requests on 3 February 2025 until further notice. Open HMRC’s current guidance?"
        If MessageBox.Show(Me, message, "National Insurance verification", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
            OpenSupportPage(url)
        End If
    End Sub

    Private Sub OpenSupportPage(ByVal address As String)
        DesktopLinks.Open(Me, address, False)
    End Sub

    ''' <summary>
    ''' Frees each cached icon once, when the form itself is disposed; the buttons only reference
    ''' these bitmaps and do not own them.
    ''' </summary>
    Private Sub DisposeMenuIcons(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Disposed
        For Each cachedIcon In iconCache.Values
            cachedIcon.Dispose()
        Next
    End Sub

#End Region
End Class
