Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports Gateway_Solver

''' <summary>
''' The start (MyApplication), the Options form and the home page's jobs VAT Solver Pro, links, help, account and
''' About, 1046 support and the update and second-launch checks, run as MainMenu joins them, with the service
''' stand-in running and stubs/Shell (the xdg-open stand-in) on PATH. Settings are restored after each test.
''' </summary>
Public Class ShellTests
    Implements IDisposable

    ''' <summary>
    ''' Root climbs five folder levels up from the test binary's folder, so that the stub programs
    ''' can be found by a path relative to it. This only holds while the build output sits exactly
    ''' that deep.
    ''' </summary>
    Private Shared ReadOnly Root As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../.."))
    ''' <summary>
    ''' Holds every setting's value as it was before the test changed anything. Dispose writes each
    ''' one back and saves, so the user settings store ends as it began even when a test fails.
    ''' </summary>
    Private ReadOnly saved As Dictionary(Of String, Object)
    ''' <summary>
    ''' This is a fresh temporary file that the opener program appends each opened address to. Lines
    ''' reads it to learn what was opened, and Dispose deletes it.
    ''' </summary>
    Private ReadOnly openLog As String = Path.GetTempFileName()

    Private Shared ReadOnly Property Settings As Gateway_Solver.My.MySettings
        Get
            ' All tests and the program under test share this one default instance, so values
            ' written on either side are seen by the other without a reload.
            Return Gateway_Solver.My.MySettings.Default
        End Get
    End Property

    Public Sub New()
        ' The snapshot must be taken before the assignments below. Otherwise Dispose would restore
        ' the test's values rather than the user's. Reading Settings(p.Name) loads each current
        ' value from the store.
        saved = Settings.Properties.Cast(Of System.Configuration.SettingsProperty)().ToDictionary(Function(p) p.Name, Function(p) Settings(p.Name))
        ' Environment variables are process-wide and inherited by child processes, so any opener
        ' the program starts during this test logs into this test's file.
        Environment.SetEnvironmentVariable("STANDIN_OPEN_LOG", openLog)
        ' These values feed the home header check: the UTR "1234567890" gives "ending 7890" (its
        ' last four digits), and TestMode True gives the "HMRC TEST" label.
        Settings.CompanyName = "Fenwick Joinery Ltd"
        Settings.UTR = "1234567890"
        Settings.TestMode = True
        ' Saving matters because some tests call Settings.Reload, which would otherwise bring back
        ' the stored values instead of these.
        Settings.Save()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each item In saved
            ' The indexer assigns by setting name, so each property gets back exactly the value
            ' captured in the constructor.
            Settings(item.Key) = item.Value
        Next
        Settings.Save()
        ' The variable is cleared before the log is deleted, so a later test in the same process
        ' does not inherit a path to a missing file.
        Environment.SetEnvironmentVariable("STANDIN_OPEN_LOG", Nothing)
        File.Delete(openLog)
    End Sub

    ''' <summary>Runs the program's start with these launch options; each named window is answered once it opens.</summary>
    Private Shared Sub RunProgram(arguments As String(), ParamArray answers As (Form As String, Answer As Action(Of Form))())
        OnStaThread(Function()
                        For Each item In answers
                            ' Answers are registered before Run because Run does not return until
                            ' the application's message loop ends.
                            WhenOpen(item.Form, item.Answer)
                        Next
                        ' Call is needed in Visual Basic to invoke a method on a newly created
                        ' object as a statement.
                        Call New Gateway_Solver.My.MyApplication().Run(arguments)
                        ' The True only gives the lambda a result to return; RunProgram ignores
                        ' it.
                        Return True
                    End Function)
    End Sub

    ''' <summary>Opens the home window alone, does the work once it is shown (answering the named windows), then closes it.</summary>
    Private Shared Sub Home(work As Action(Of MainMenu), ParamArray answers As (Form As String, Answer As Action(Of Form))())
        OnStaThread(Function()
                        For Each item In answers
                            WhenOpen(item.Form, item.Answer)
                        Next
                        Using menu As New MainMenu()
                            ' The work runs in Shown, so the window is visible and its message
                            ' loop is running; dialogs the work opens can then be answered.
                            ' Closing the menu afterwards ends Application.Run.
                            AddHandler menu.Shown, Sub()
                                                       work(menu)
                                                       menu.Close()
                                                   End Sub
                            Application.Run(menu)
                        End Using
                        Return True
                    End Function)
    End Sub

    ''' <summary>Clicks the button with this caption, first bringing forward the tab it sits on (hidden buttons ignore clicks).</summary>
    Private Shared Sub Click(window As Control, caption As String)
        ' First throws if no button carries the caption, failing the test there. Captions must
        ' include the "&" mnemonic marker, e.g. "&Knowledgebase".
        Dim button = AllControls(window).OfType(Of Button)().First(Function(item) item.Text = caption)
        Dim page = button.Parent
        ' This walks up the parents to the nearest TabPage. It stops at Nothing when the button is
        ' not on a tab, as on a plain dialog.
        Do Until page Is Nothing OrElse TypeOf page Is TabPage
            page = page.Parent
        Loop
        ' The cast assumes a TabPage's parent is a TabControl.
        If page IsNot Nothing Then CType(page.Parent, TabControl).SelectedTab = CType(page, TabPage)
        button.PerformClick()
    End Sub

    ''' <summary>The text of a message box (Mono's MessageBoxForm keeps it in a private field).</summary>
    Private Shared Function MessageText(box As Form) As String
        ' The private field is read by name with NonPublic and Instance binding, so the box must
        ' be the runtime's own message box form.
        Return CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
    End Function

    ''' <summary>The lines of a stand-in's log once it holds count lines (or after 10 seconds), sorted: each opener runs as its own process, so they may write in any order.</summary>
    Private Shared Function Lines(log As String, count As Integer) As String()
        ' Polling every 100 ms up to a ten-second deadline. After the deadline the partial content
        ' is returned, so a failed assertion shows what did arrive instead of hanging.
        Dim deadline = Date.Now.AddSeconds(10)
        Do
            ' A missing file counts as no lines yet.
            Dim found = If(File.Exists(log), File.ReadAllLines(log), {})
            If found.Length >= count OrElse Date.Now > deadline Then Return found.OrderBy(Function(line) line, StringComparer.Ordinal).ToArray()
            Threading.Thread.Sleep(100)
        Loop
    End Function

    <Fact>
    Public Sub StartOpensTheHomeWindowWithTheProfileHeader()
        Dim tabs As String() = Nothing, header As String = Nothing
        RunProgram({}, ("MainMenu", Sub(menu)
                                        ' Each tab becomes its caption followed by the count of
                                        ' buttons on it, e.g. "Settings and help 8".
                                        tabs = AllControls(menu).OfType(Of TabPage)().Select(Function(tab) tab.Text & " " & AllControls(tab).OfType(Of Button)().Count()).ToArray()
                                        ' The header joins the profile label and the environment
                                        ' label with " | ". The expected text uses the company
                                        ' name and UTR set in the constructor.
                                        header = menu.Controls.Find("PageInstructions", True)(0).Text & " | " & menu.Controls.Find("HomeEnvironment", True)(0).Text
                                        menu.Close()
                                    End Sub))
        Assert.Equal({"Construction Industry Scheme 7", "Reports and services 7", "Settings and help 8"}, tabs)
        Assert.Equal("Fenwick Joinery Ltd  ·  Contractor UTR ending 7890 | HMRC TEST", header)
    End Sub

    <Fact>
    Public Sub BadLaunchOptionEndsTheStartWithItsMessage()
        Dim message As String = Nothing, opened = False
        ' "-UTR=12" has two digits, against the ten-digit UTR the constructor stores. The start
        ' must report it and stop.
        RunProgram({"-UTR=12"}, ("MessageBoxForm", Sub(box)
                                                       message = box.Text & ": " & MessageText(box)
                                                       ' Setting DialogResult on a modal form closes it,
                                                       ' which lets the start continue past the message.
                                                       box.DialogResult = DialogResult.OK
                                                   End Sub),
                   ("MainMenu", Sub(menu)
                                    opened = True
                                    menu.Close()
                                End Sub))
        Assert.Equal("Check your Gateway Solver settings: The value for -UTR in the launch options is invalid. Correct the shortcut or launcher and reopen Gateway Solver.", message)
        Assert.False(opened)
        ' The stored UTR is unchanged, so the bad option was never written to the settings.
        Assert.Equal("1234567890", Settings.UTR)
    End Sub

    <Fact>
    Public Sub OptionsSavesTheEnteredValues()
        OnStaThread(Function()
                        Using page As New Options()
                            page.txtCompanyName.Text = "Harbour Roofing Ltd"
                            page.txtUTR.Text = "9876543210"
                            page.txtSenderID.Text = "STANDIN-SENDER"
                            page.txtPassword.Text = "standin-password"
                            page.txtMaxPollTimes.Text = "12"
                            page.chkTestMode.Checked = False
                            ' SaveSettings is called directly rather than through a button, so the
                            ' test checks the saving itself.
                            page.SaveSettings()
                        End Using
                        Return True
                    End Function)
        ' Reloading rereads the store, so the check proves the values were persisted, not just
        ' held in memory.
        Settings.Reload()
        ' MaxPollTimes and TestMode are turned into strings with CStr so that all six values fit
        ' one String array comparison.
        Assert.Equal({"Harbour Roofing Ltd", "9876543210", "STANDIN-SENDER", "standin-password", "12", "False"},
                     {Settings.CompanyName, Settings.UTR, Settings.GATEWAYSenderID, Settings.GATEWAYAuthenticationValue, CStr(Settings.MaxPollTimes), CStr(Settings.TestMode)})
        ' An upgrade hands the provider the password as the earlier profile stored it, encrypted; it stays the same password.
        Settings.GATEWAYAuthenticationValue = "GS-DPAPI-1:" & Convert.ToBase64String(System.Security.Cryptography.ProtectedData.Protect(Text.Encoding.UTF8.GetBytes("standin-password"), Nothing, System.Security.Cryptography.DataProtectionScope.CurrentUser))
        Settings.Save()
        Dim reader As New GatewaySettingsProvider()
        ' A new provider reads straight from the store. Asking for only this one property shows
        ' the provider turns the protected form back into the plain password.
        reader.Initialize(Nothing, Nothing)
        Assert.Equal("standin-password", reader.GetPropertyValues(Settings.Context, New System.Configuration.SettingsPropertyCollection From {Settings.Properties("GATEWAYAuthenticationValue")})("GATEWAYAuthenticationValue").PropertyValue)
    End Sub

    <Fact>
    Public Sub OptionsRefusesAShortUtrAndKeepsTheSettings()
        Dim refused = OnStaThread(Function()
                                      Using page As New Options()
                                          page.txtCompanyName.Text = "Harbour Roofing Ltd"
                                          page.txtUTR.Text = "12"
                                          ' Assert.Throws returns the exception, so its message is
                                          ' carried out of the STA thread as the lambda's result.
                                          Return Assert.Throws(Of ArgumentException)(Sub() page.SaveSettings()).Message
                                      End Using
                                  End Function)
        Assert.Equal("The contractor UTR is not valid. Correct it and press OK again.", refused)
        ' Both values still match the constructor's, so the refused save wrote nothing.
        Assert.Equal({"Fenwick Joinery Ltd", "1234567890"}, {Settings.CompanyName, Settings.UTR})
    End Sub

    <Fact>
    Public Sub VatSolverProStartsWhenInstalledAndOtherwiseOpensItsPage()
        Dim exe = Path.Combine(Root, "stubs/VatSolverPro/bin/Release/net48/VAT Solver Pro.exe")
        Dim started = Path.GetTempFileName()
        Const AppPath = "Software\Microsoft\Windows\CurrentVersion\App Paths\VAT Solver Pro.exe"
        ' The started program writes its working folder into this file, which lets the test see
        ' how it was launched.
        Environment.SetEnvironmentVariable("STANDIN_VAT_LOG", started)
        Try
            Using entry = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(AppPath)
                ' The empty name sets the key's default value, which is where an App Paths entry
                ' keeps the program's path.
                entry.SetValue("", exe)
            End Using
            Home(Sub(menu) Click(menu, "&VAT Solver Pro"))
            ' The program must be started with its own folder as the working folder.
            Assert.Equal({"started in " & Path.GetDirectoryName(exe)}, Lines(started, 1))
        Finally
            ' Passing False lets the delete succeed even if the key was never created. The second
            ' half then runs with no entry at all.
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(AppPath, False)
            Environment.SetEnvironmentVariable("STANDIN_VAT_LOG", Nothing)
            File.Delete(started)
        End Try
        Home(Sub(menu) Click(menu, "&VAT Solver Pro"))
        ' Without the entry, the same button opens the product page through the opener instead.
        Assert.Equal({"https://www.torlatec.com/vat-solver-pro/"}, Lines(openLog, 1))
    End Sub

    <Fact>
    Public Sub HomeLinksOpenTheirAddresses()
        Dim question As String = Nothing
        Home(Sub(menu)
                 ' Only the National Insurance caption asks a question first; answering Yes lets
                 ' it open its guidance page. The other three open their addresses directly.
                 For Each caption In {"National Insurance &verification status", "&Knowledgebase", "Contact the &helpdesk", "Send &feedback"}
                     Click(menu, caption)
                 Next
             End Sub, ("MessageBoxForm", Sub(box)
                                             question = MessageText(box)
                                             box.DialogResult = DialogResult.Yes
                                         End Sub))
        Assert.StartsWith("HMRC withdrew employer National Insurance number verification requests", question)
        ' Four lines are awaited, in ordinal order rather than click order.
        Assert.Equal({"https://help.vendor.example/hc/en-us/categories/200038786-Gateway-Solver-Knowledgebase",
                      "https://help.vendor.example/hc/en-us/requests/new",
                      "https://www.gov.uk/hmrc-internal-manuals/paye-manual/paye55030",
                      "mailto:support@vendor.example?subject=Gateway%20Solver%20feedback"}, Lines(openLog, 4))
    End Sub

    <Fact>
    Public Sub NoticesHelpHelpWithThisPageAndF1OnADialogShowTheEmbeddedArticles()
        Dim shown As New List(Of String)
        Dim read As Action(Of Form) = Sub(window)
                                          ' Each article is recorded as its name plus the first
                                          ' line of its body, cut at the first line feed.
                                          shown.Add(CType(window, HelpArticleWindow).Article & ": " & window.Controls.Find("ArticleBody", True)(0).Text.Split({vbLf}, StringSplitOptions.None)(0))
                                          window.Close()
                                      End Sub
        Home(Sub(menu) Click(menu, "Notices and &Reminders Service help"), ("HelpArticleWindow", read))
        ' Single fails the test if the main menu has no item, or more than one, with that caption.
        Home(Sub(menu) menu.Menu.MenuItems.Cast(Of MenuItem)().Single(Function(item) item.Text = "&Help with this page").PerformClick(), ("HelpArticleWindow", read))
        ' F1 on a modal dialog: the article closes again and leaves the dialog working (OnStaThread's time limit fails a hang).
        Home(Sub(menu) Click(menu, "Employment &intermediaries"),
             ("IntermediariesReportForm", AddressOf PressF1),
             ("HelpArticleWindow", Sub(window)
                                       ' Once the article is read, the dialog is closed through
                                       ' WhenOpen, so the button's modal call returns and Home's
                                       ' work can finish.
                                       read(window)
                                       WhenOpen("IntermediariesReportForm", Sub(dialog) dialog.Close())
                                   End Sub))
        ' The three results follow the order of the three Home runs: the tab button, the menu
        ' item, then F1 on the dialog.
        Assert.Equal({"receiving-paye-notices: Receiving PAYE notices", "gateway-solver-home: Gateway Solver home", "prepare-hmrc-reports: Prepare HMRC reports"}, shown)
    End Sub

    ''' <summary>Puts an F1 key press in the window's message queue, as the keyboard does (Mono's XplatUI.PostMessage).</summary>
    Private Shared Sub PressF1(window As Form)
        ' XplatUI and its internal Msg type are found by name in the Windows Forms assembly,
        ' because neither is public.
        Dim xplat = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUI")
        Dim post = xplat.GetMethod("PostMessage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static, Nothing,
                                   {GetType(IntPtr), GetType(Form).Assembly.GetType("System.Windows.Forms.Msg"), GetType(IntPtr), GetType(IntPtr)}, Nothing)
        ' &H100 is the Windows key-down message, and the key code travels in wParam. Enum.ToObject
        ' turns it into the internal Msg type taken from the method's own parameter. Posting
        ' rather than sending queues it like a real key press.
        post.Invoke(Nothing, {window.Handle, [Enum].ToObject(post.GetParameters()(1).ParameterType, &H100), New IntPtr(Keys.F1), IntPtr.Zero})
    End Sub

    <Fact>
    Public Sub AboutAccountAnd1046SupportShowTheirResults()
        Dim found As New List(Of String)
        ' These two licence settings are set before the start. The constructor's snapshot restores
        ' them afterwards.
        Settings.AwaitingInitialLicenceIdentity = True
        Settings.HardwareFingerPrintVersion2 = ""
        RunProgram({}, ("MainMenu", Sub(menu)
                                        Click(menu, "A&bout Gateway Solver")
                                        Click(menu, "Troubleshoot HMRC &1046")
                                        menu.Close()
                                    End Sub),
                   ("About", Sub(about)
                                 found.Add(about.Controls.Find("installedVersion", True)(0).Text)
                                 Click(about, "&Release notes")
                                 Click(about, "View workstation &licence")
                                 about.Close()
                             End Sub),
                   ("HelpArticleWindow", Sub(notes)
                                             found.Add(CType(notes, HelpArticleWindow).Article)
                                             ' Single requires exactly one drop-down button across
                                             ' the article window's tool strips.
                                             Dim links = AllControls(notes).OfType(Of ToolStrip)().SelectMany(Function(strip) strip.Items.OfType(Of ToolStripDropDownButton)()).Single()
                                             links.DropDownItems.Cast(Of ToolStripItem)().Single(Function(item) item.Text = "Open published article").PerformClick()
                                             notes.Close()
                                         End Sub),
                   ("MyAccount", Sub(account)
                                     Dim status = account.Controls.Find("LabelX1", True)(0)
                                     ' The account check finishes later, so a 100 ms timer watches
                                     ' the status label until it stops starting with "Checking".
                                     ' Only then is the result recorded and the window closed.
                                     Dim poll As New Timer With {.Interval = 100}
                                     AddHandler poll.Tick, Sub()
                                                               If status.Text.StartsWith("Checking") Then Return
                                                               poll.Stop()
                                                               found.Add(status.Text)
                                                               account.Close()
                                                           End Sub
                                     poll.Start()
                                 End Sub),
                   ("Hmrc1046Form", Sub(support)
                                        Click(support, "&Copy support summary")
                                        ' Index 4 is the fifth line of the copied summary.
                                        ' TestMode True makes it "Environment=Test".
                                        found.Add(Clipboard.GetText().Split({Environment.NewLine}, StringSplitOptions.None)(4))
                                        Click(support, "Open &HMRC guidance")
                                        support.Close()
                                    End Sub))
        ' The entries follow the order of the windows: About's version, the release notes article,
        ' the account result, then the support summary line.
        Assert.Equal({"Version 2.96.0.0", "gateway-solver-release-notes",
                      "Contoso returned no company registrations for this machine code. If you expected a registration, contact Contoso support.",
                      "Environment=Test"}, found)
        Assert.Equal({"https://support.example/hc/en-us/articles/29273044685201-Gateway-Solver-Release-Notes",
                      "https://www.gov.uk/guidance/basic-guide-for-xml-software-developers"}, Lines(openLog, 2))
    End Sub

    <Fact>
    Public Sub StartOffersTheNewerVersionAndASecondLaunchAsksToSwitch()
        Dim offer As String = Nothing, question As String = Nothing
        ' The service stand-in serves this file as its GatewaySolver.cfg while it exists.
        Dim updateFile = Path.Combine(If(Environment.GetEnvironmentVariable("STANDIN_DATA"), "/tmp/service-standin"), "GatewaySolver.cfg")
        ' The file holds a version, a semicolon, then comma-separated notes. The offer shows each
        ' note on its own line, as the assertion below expects.
        File.WriteAllText(updateFile, "2.97.0.0;Faster CIS300 checks,New EC sales screen")
        Try
            RunProgram({}, ("ESSDialog", Sub(dialog)
                                            offer = AllControls(dialog).OfType(Of TextBox)().First(Function(box) box.Text.Contains("2.97")).Text
                                            ' Answering yes opens the download address, which the
                                            ' opener logs.
                                            Press(dialog, "YES_Button")
                                        End Sub),
                       ("MainMenu", Sub(menu)
                                        ' The second launch runs on a thread-pool task while the
                                        ' first is still open, with an option different from the
                                        ' stored setting.
                                        Task.Run(Sub() Call New Gateway_Solver.My.MyApplication().Run({"-MAXPOLLTIMES=12"}))
                                    End Sub),
                       ("MessageBoxForm", Sub(box)
                                              question = MessageText(box)
                                              ' Declining the switch, and then closing the home
                                              ' window, ends the first run.
                                              box.DialogResult = DialogResult.No
                                              WhenOpen("MainMenu", Sub(menu) menu.Close())
                                          End Sub))
        Finally
            ' Deleting the file in Finally stops later starts from finding a newer version.
            File.Delete(updateFile)
        End Try
        Assert.StartsWith("Gateway Solver 2.97.0.0 is available." & Environment.NewLine & "Faster CIS300 checks" & Environment.NewLine & "New EC sales screen", offer)
        Assert.Equal({"https://download.torlatec.com/SetupGatewaySolver.exe"}, Lines(openLog, 1))
        Assert.StartsWith("Another shortcut or launcher supplied these settings: maximum polling attempts.", question)
        ' MaxPollTimes still holds its original value, so a declined switch leaves the second
        ' launch's option unapplied.
        Assert.Equal(saved("MaxPollTimes"), Settings.MaxPollTimes)
    End Sub
End Class
