Friend Class Hmrc1046Form

    ''' <summary>
    ''' The three guidance addresses that OpenOfficial chooses between. The test-service guide
    ''' always wins for test reports. Otherwise the second address is used when "Agent" is chosen,
    ''' and the first for any other choice.
    ''' </summary>
    Private Const SignInUrl As String = "https://www.gov.uk/use-construction-industry-scheme-online"
    Private Const AuthorityUrl As String = "https://www.gov.uk/hmrc-internal-manuals/construction-industry-scheme-reform/cisr19060"
    Private Const TestUrl As String = "https://www.gov.uk/guidance/basic-guide-for-xml-software-developers"

    ''' <summary>
    ''' The report that every page reads from: heading, steps, indicator list, support summary, file
    ''' comparison and the private ID check. Only ReloadManualChecks replaces it, and only when the
    ''' form was not opened from a filing.
    ''' </summary>
    Private current As Hmrc1046Report
    ''' <summary>
    ''' When True, the operation selector is locked and the settings button is left out.
    ''' ReloadManualChecks also does nothing, so the report passed in stays on show for the life of
    ''' the form.
    ''' </summary>
    Private ReadOnly fromFiling As Boolean

    ''' <summary>
    ''' The header, tab area and close row are built first, then the three pages in a fixed order.
    ''' That order makes tab index 0 filing setup, 1 compare and 2 support, and other code selects
    ''' index 1 by number. RefreshStatus must run last because it writes to lead, steps, checks and
    ''' summary.
    ''' </summary>
    Friend Sub New(report As Hmrc1046Report, fromFiling As Boolean)
        current = report
        Me.fromFiling = fromFiling
        Text = "Troubleshoot HMRC 1046"
        StartPosition = FormStartPosition.CenterParent
        AutoScaleMode = AutoScaleMode.Font
        Font = GatewayPageStyle.BodyFont
        MinimumSize = New Size(650, 510)
        ' The size is capped at 840 by 640 but shrunk to fit the primary screen's working area
        ' less 40 and 80 pixels. For example, an 800-pixel-wide working area gives a width of 760.
        ' MinimumSize still applies after this.
        ClientSize = New Size(Math.Min(840, Screen.PrimaryScreen.WorkingArea.Width - 40), Math.Min(640, Screen.PrimaryScreen.WorkingArea.Height - 80))

        Dim root As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .RowCount = 3, .ColumnCount = 1, .Padding = New Padding(12)}
        root.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        root.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        root.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
        root.RowStyles.Add(New RowStyle(SizeType.AutoSize))

        Dim header = GatewayPageStyle.CreateHeader("Troubleshoot HMRC 1046", "Check the filing setup on this computer.", "support")
        ' The header built by GatewayPageStyle must contain a label named PageInstructions
        ' somewhere below it. The search is deep, and indexing an empty result would throw here in
        ' the constructor.
        lead = CType(header.Controls.Find("PageInstructions", True)(0), Label)
        header.Margin = New Padding(0, 0, 0, 8)
        root.Controls.Add(header, 0, 0)
        root.BackColor = GatewayPageStyle.Canvas
        ' The canvas colour is set once above, so it is re-applied when system colours change,
        ' such as when high contrast is switched.
        AddHandler root.SystemColorsChanged, Sub()
                                                 root.BackColor = GatewayPageStyle.Canvas
                                             End Sub

        tabs.Padding = New Point(12, 4)
        tabs.Dock = DockStyle.Fill
        tabs.AccessibleName = "1046 troubleshooting steps"
        root.Controls.Add(tabs, 0, 1)

        Dim buttons As New FlowLayoutPanel() With {.AutoSize = True, .Dock = DockStyle.Fill, .FlowDirection = FlowDirection.RightToLeft}
        Dim closeButton As New Button() With {.Text = "C&lose", .AutoSize = True, .DialogResult = DialogResult.Cancel}
        GatewayPageStyle.StyleButton(closeButton, False)
        Me.CancelButton = closeButton
        buttons.Controls.Add(closeButton)
        root.Controls.Add(buttons, 0, 2)
        Controls.Add(root)

        BuildFilingPage()
        BuildComparePage()
        BuildSupportPage()
        ' The typed working-computer ID is cleared on every tab switch, so it does not stay in the
        ' box after the user leaves the compare tab.
        AddHandler tabs.SelectedIndexChanged, Sub()
                                                  workingSender.Clear()
                                              End Sub
        RefreshStatus()
    End Sub

    ''' <summary>
    ''' Adds a new tab and returns its single-column grid. The grid starts with no rows, and Row
    ''' appends them one at a time.
    ''' </summary>
    Private Function Page(caption As String) As TableLayoutPanel
        Dim tab As New TabPage(caption) With {
            .Padding = New Padding(9),
            .UseVisualStyleBackColor = False,
            .BackColor = GatewayPageStyle.Surface,
            .ForeColor = GatewayPageStyle.Ink,
            .AutoScroll = True
        }
        AddHandler tab.SystemColorsChanged, Sub()
                                                tab.BackColor = GatewayPageStyle.Surface
                                                tab.ForeColor = GatewayPageStyle.Ink
                                            End Sub
        Dim grid As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 1, .RowCount = 0}
        grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        tab.Controls.Add(grid)
        tabs.TabPages.Add(tab)
        Return grid
    End Function

    ''' <summary>
    ''' The current RowCount is the index for the new control before it is incremented. On a fresh
    ''' grid, the third call therefore places its control in row 2. A fill row takes a 100% share of
    ''' the leftover height, and every other row sizes to its content.
    ''' </summary>
    Private Shared Sub Row(grid As TableLayoutPanel, control As Control, Optional fill As Boolean = False)
        Dim rowIndex = grid.RowCount
        grid.RowCount += 1
        grid.RowStyles.Add(If(fill, New RowStyle(SizeType.Percent, 100.0F), New RowStyle(SizeType.AutoSize)))
        control.Dock = DockStyle.Fill
        grid.Controls.Add(control, 0, rowIndex)
    End Sub

    Private Shared Function Note(caption As String) As Label
        Return New Label() With {
            .Text = caption,
            .AutoSize = True,
            .Padding = New Padding(2, 5, 2, 5)
        }
    End Function

    Private Shared Function Bar() As FlowLayoutPanel
        Return New FlowLayoutPanel() With {
            .AutoSize = True,
            .Dock = DockStyle.Fill,
            .WrapContents = True,
            .Padding = New Padding(0, 2, 0, 2)
        }
    End Function

    Private Shared Function ActionButton(caption As String, action As EventHandler) As Button
        Dim created As New Button() With {.Text = caption, .AutoSize = True, .Padding = New Padding(4, 2, 4, 2)}
        GatewayPageStyle.StyleButton(created, False)
        AddHandler created.Click, action
        Return created
    End Function

    Private Sub BuildFilingPage()
        Dim grid = Page("Filing setup")

        Dim selectors = Bar()
        selectors.Controls.Add(Note("CIS operation"))
        operation.DropDownStyle = ComboBoxStyle.DropDownList
        operation.Width = 188
        operation.AccessibleName = "CIS operation"
        operation.Items.AddRange({"CIS300 monthly return", "Subcontractor verification"})
        ' Any message class other than the monthly-return class maps to index 1, subcontractor
        ' verification.
        operation.SelectedIndex = If(current.MessageClass = "IR-CIS-CIS300MR", 0, 1)
        ' When opened from a filing, the operation is fixed by the response being examined.
        operation.Enabled = Not fromFiling
        selectors.Controls.Add(operation)
        selectors.Controls.Add(Note("Guidance for"))
        operatorRole.DropDownStyle = ComboBoxStyle.DropDownList
        operatorRole.AccessibleName = "Guidance for"
        ' Index 0 is a placeholder. Only index 1, "Agent", changes the steps and the guidance
        ' address, so "Contractor" at index 2 behaves exactly like the placeholder.
        operatorRole.Items.AddRange({"Select guidance", "Agent", "Contractor"})
        operatorRole.SelectedIndex = 0
        selectors.Controls.Add(operatorRole)
        Row(grid, selectors)

        steps.AutoSize = True
        steps.Padding = New Padding(2, 5, 2, 7)
        Row(grid, steps)

        checks.View = View.Details
        checks.AccessibleName = "Filing setup indicators"
        checks.FullRowSelect = True
        checks.HeaderStyle = ColumnHeaderStyle.Nonclickable
        checks.Columns.Add("This computer", 360)
        checks.Columns.Add("Current setting", 210)
        checks.HideSelection = False
        checks.BorderStyle = BorderStyle.FixedSingle
        ' The width left after the vertical scrollbar and 3 pixels, never less than 260, is split
        ' 59 to 41. For example, a client width of 600 with a 17-pixel scrollbar gives 580, so the
        ' columns become 342 and 238.
        Dim fitChecks As Action = Sub()
                                      Dim available = Math.Max(260, checks.ClientSize.Width - SystemInformation.VerticalScrollBarWidth - 3)
                                      checks.Columns(0).Width = CInt(available * 0.59)
                                      checks.Columns(1).Width = available - checks.Columns(0).Width
                                  End Sub
        AddHandler checks.SizeChanged, Sub()
                                           fitChecks()
                                       End Sub
        AddHandler checks.SystemColorsChanged, Sub()
                                                   StyleChecks()
                                               End Sub
        Row(grid, checks, True)

        Dim actions = Bar()
        ' The settings button is offered only when not opened from a filing, because the reload it
        ' triggers afterwards does nothing in that mode.
        If Not fromFiling Then
            actions.Controls.Add(ActionButton("&Options and settings", AddressOf EditSettings))
        End If
        actions.Controls.Add(ActionButton("Open &HMRC guidance", AddressOf OpenOfficial))
        actions.Controls.Add(ActionButton("Compare &computers",
                                          Sub()
                                              tabs.SelectedIndex = 1
                                          End Sub))
        Row(grid, actions)
        If fromFiling Then
            Row(grid, Note("To change a saved filing setting, close this filing window and open Options and settings from the home screen."))
        End If

        ' These handlers are attached after the initial SelectedIndex values are set, so building
        ' the page neither recaptures nor refreshes. The constructor calls RefreshStatus once
        ' itself.
        AddHandler operation.SelectedIndexChanged, AddressOf ReloadManualChecks
        AddHandler operatorRole.SelectedIndexChanged, AddressOf RefreshStatus
    End Sub

    Private Sub BuildComparePage()
        Dim grid = Page("Compare computers")
        Row(grid, Note("On the working computer, use the same company shortcut and check the Gateway user ID in Options. To compare it privately, type that ID here. Only the result appears."))
        Dim [private] = Bar()
        [private].Controls.Add(Note("Working computer user ID"))
        [private].Controls.Add(workingSender)
        ' The typed ID is passed only to the report's private comparison. The box is then emptied,
        ' and only the outcome text is shown.
        Dim check = ActionButton("Check user &ID privately", AddressOf CompareCurrentSender)
        check.Name = "CompareSenderPrivately"
        [private].Controls.Add(check)
        Row(grid, [private])
        Row(grid, privateResult)

        Row(grid, Note("To compare the remaining setup indicators, open this tool on the working computer, select the same operation and save its support summary. Compare that file here."))
        Dim files = Bar()
        files.Controls.Add(ActionButton("&Compare saved summary…", AddressOf ChooseComparison))
        files.Controls.Add(ActionButton("&Save support summary…", AddressOf SaveSummary))
        Row(grid, files)
        comparison.Multiline = True
        comparison.ReadOnly = True
        comparison.AccessibleName = "Differences between the two computers"
        comparison.ScrollBars = ScrollBars.Vertical
        comparison.Text = "The comparison shows differences in setup indicators. Check the actual sign-in and company references privately on the authorised computers."
        Row(grid, comparison, True)
    End Sub

    Private Sub BuildSupportPage()
        Dim grid = Page("Get support")
        Row(grid, Note("This is the complete support summary. It contains setting names and status indicators. For a response received during filing, the local event ID identifies the matching entry in enabled diagnostics."))
        summary.ReadOnly = True
        summary.Multiline = True
        summary.ScrollBars = ScrollBars.Both
        summary.WordWrap = False
        ' A monospaced font with no word wrap keeps each summary line intact. Long lines scroll
        ' sideways instead of wrapping.
        summary.Font = New Font(FontFamily.GenericMonospace, 9.0F)
        summary.AccessibleName = "Shareable 1046 support summary"
        Row(grid, summary, True)
        Dim commands = Bar()
        commands.Controls.Add(ActionButton("&Copy support summary", AddressOf CopySummary))
        commands.Controls.Add(ActionButton("&Save support summary…", AddressOf SaveSummary))
        Row(grid, commands)
        feedback.AutoSize = True
        Row(grid, feedback)
    End Sub

    ''' <summary>
    ''' Rebuilds the heading, guidance steps, indicator list and support summary from current and
    ''' the guidance selector. It runs at construction, on every guidance change and after each
    ''' recapture.
    ''' </summary>
    Private Sub RefreshStatus()
        Dim service = If(current.TestService, "HMRC TEST", "HMRC LIVE")
        Dim heading As String
        ' Reports captured by this form always carry the "manual" stage. Unknown stages fall
        ' through to the general authentication message.
        Select Case current.Stage
            Case "manual"
                heading = "Check the filing setup on this computer."
            Case "poll"
                heading = "HMRC returned 1046 while checking a response. The original submission may still be with HMRC. Check its history before sending again."
            Case "list"
                heading = "HMRC returned 1046 while retrieving the message queue. Check the sign-in used for this service."
            Case "delete"
                heading = "HMRC returned 1046 while clearing a conversation. Check the saved result before clearing it again."
            Case Else
                heading = "HMRC returned 1046 while authenticating this CIS request."
        End Select
        ' The first line shows the operation name and service, and the second line shows the stage
        ' heading.
        lead.Text = current.OperationName() & "  •  " & service & Environment.NewLine & heading

        ' The test service takes precedence over the chosen role. After that, an agent with the
        ' verification message class gets the separate-authorisation warning, and any other agent
        ' gets the agent checks. Contractor or placeholder choices get the browser sign-in steps.
        If current.TestService Then
            steps.Text = "Use credentials issued for the HMRC External Test Service and the test contractor assigned to them. Check the mode and the company shortcut used to start Gateway Solver."
        ElseIf operatorRole.SelectedIndex = 1 AndAlso current.MessageClass = "IR-CIS-VERIFY" Then
            steps.Text = "Check the agent account and this contractor’s CIS authorisation. HMRC can accept a monthly return from an agent while subcontractor verification requires separate authorisation."
        ElseIf operatorRole.SelectedIndex = 1 Then
            steps.Text = "Check the agent’s CIS sign-in, the selected contractor and the tax office and Accounts Office references used on this return. Use HMRC guidance to check how client authorisation applies."
        Else
            steps.Text = "Sign in to HMRC’s CIS service in your browser and check that CIS is available for this contractor. Compare the tax office number and reference with the company selected in Gateway Solver."
        End If
        ' The list is cleared before refilling so repeated refreshes do not duplicate rows. Each
        ' pair becomes one row with the key in the first column.
        checks.Items.Clear()
        For Each item In current.Checks()
            Dim entry As New ListViewItem(item.Key)
            entry.SubItems.Add(item.Value)
            checks.Items.Add(entry)
        Next
        summary.Text = current.Text()
        ' Newly added items start with default colours, so styling must follow every refill.
        StyleChecks()
    End Sub

    Private Sub StyleChecks()
        checks.BackColor = GatewayPageStyle.Surface
        checks.ForeColor = GatewayPageStyle.Ink
        For Each item As ListViewItem In checks.Items
            ' Rows alternate, with even indexes getting Surface and odd indexes Canvas. In high
            ' contrast every row stays Surface.
            item.BackColor = If(SystemInformation.HighContrast OrElse item.Index Mod 2 = 0, GatewayPageStyle.Surface, GatewayPageStyle.Canvas)
            item.ForeColor = GatewayPageStyle.Ink
        Next
    End Sub

    ''' <summary>
    ''' Recaptures the report for the selected operation at the "manual" stage, using the saved test
    ''' mode, an empty fourth argument and the current UTC time. The typed ID, private result and
    ''' previous comparison all refer to the old report, so they are reset.
    ''' </summary>
    Private Sub ReloadManualChecks()
        If Not fromFiling Then
            current = Hmrc1046Report.Capture(If(operation.SelectedIndex = 0, "IR-CIS-CIS300MR", "IR-CIS-VERIFY"), "manual", My.Settings.TestMode, "", DateTime.UtcNow)
            workingSender.Clear()
            privateResult.Text = ""
            comparison.Text = "Compare a saved support summary for this operation."
            RefreshStatus()
        End If
    End Sub

    Private Sub EditSettings()
        ' The dialog is modal, and the report is recaptured after it closes whatever its result,
        ' so changed settings show at once.
        Using settingsDialog As New Options()
            settingsDialog.ShowDialog(Me)
        End Using
        ReloadManualChecks()
    End Sub

    Private Sub ChooseComparison()
        Using open As New OpenFileDialog() With {
            .Title = "Compare a saved Gateway Solver support summary",
            .Filter = "Support summaries (*.txt)|*.txt"
        }
            If open.ShowDialog(Me) <> DialogResult.OK Then
                Return
            End If
            CompareFile(open.FileName)
        End Using
    End Sub

    ''' <summary>
    ''' Reads the chosen summary, parses it into a report and lists its differences from current.
    ''' The four listed exception types all produce the same message, and any other type is not
    ''' caught here.
    ''' </summary>
    Friend Sub CompareFile(filePath As String)
        Try
            Dim other As Hmrc1046Report
            Using file As New IO.FileStream(filePath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
                ' Files over 16384 bytes are rejected before any text is read. Throwing
                ' InvalidDataException routes them to the same message as unreadable files.
                If file.Length > 16384 Then
                    Throw New IO.InvalidDataException()
                End If
                ' The second argument makes the decoder throw DecoderFallbackException on invalid
                ' bytes instead of substituting characters, and the catch below handles that
                ' exception.
                Using reader As New IO.StreamReader(file, New System.Text.UTF8Encoding(False, True))
                    other = Hmrc1046Report.FromText(reader.ReadToEnd())
                End Using
            End Using
            Dim differences = current.Differences(other)
            If differences.Count = 0 Then
                comparison.Text = "Both computers report the same setup indicators. Check the actual account and contractor references privately."
            Else
                ' The heading names the column order, this computer first, and each difference
                ' follows on its own line.
                comparison.Text = "This computer / compared computer" & Environment.NewLine & Environment.NewLine & String.Join(Environment.NewLine, differences)
            End If
        Catch ex As Exception When TypeOf ex Is IO.IOException OrElse TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is IO.InvalidDataException OrElse TypeOf ex Is System.Text.DecoderFallbackException
            comparison.Text = "Gateway Solver could not compare that file. Choose a complete support summary saved from this tool."
        End Try
    End Sub

    Private Sub SaveSummary()
        Using save As New SaveFileDialog() With {
            .Title = "Save 1046 support summary",
            .Filter = "Support summaries (*.txt)|*.txt",
            .AddExtension = True,
            .DefaultExt = "txt",
            .FileName = "Gateway-Solver-1046-" & DateTime.UtcNow.ToString("yyyyMMdd-HHmmss") & ".txt"
        }
            If save.ShowDialog(Me) <> DialogResult.OK Then
                Return
            End If
            Try
                ' The summary is written as UTF-8 without a byte order mark, in the encoding
                ' CompareFile reads back.
                IO.File.WriteAllText(save.FileName, current.Text(), New System.Text.UTF8Encoding(False))
                feedback.Text = "Support summary saved."
                ' The comparison note changes only when saving from the compare tab. From the
                ' support tab, only the feedback label changes.
                If tabs.SelectedIndex = 1 Then
                    comparison.Text = "This computer’s support summary was saved. Use Compare saved summary to compare another computer."
                End If
            Catch ex As Exception When TypeOf ex Is IO.IOException OrElse TypeOf ex Is UnauthorizedAccessException
                MessageBox.Show(Me, "Windows could not save the summary there. Choose a writable folder.", Text)
            End Try
        End Using
    End Sub

    Private Sub CopySummary()
        Try
            ' SetText throws ExternalException when the clipboard cannot be opened, for example
            ' while another program holds it.
            Clipboard.SetText(current.Text())
            feedback.Text = "Support summary copied."
        Catch ex As Runtime.InteropServices.ExternalException
            feedback.Text = "The clipboard is busy. Try again or save the summary."
        End Try
    End Sub

    Private Sub OpenOfficial()
        Dim target = If(current.TestService, TestUrl, If(operatorRole.SelectedIndex = 1, AuthorityUrl, SignInUrl))
        Try
            Dim start As New ProcessStartInfo(target) With {.UseShellExecute = True}
            ' Mono cannot shell-open an address itself; the desktop's opener (xdg-open) takes it.
            If Environment.OSVersion.Platform = PlatformID.Unix Then start = New ProcessStartInfo("xdg-open", """" & target & """") With {.UseShellExecute = False}
            Process.Start(start)
        Catch ex As ComponentModel.Win32Exception
            ' If nothing can open the address, it is shown in a message box so the user can open
            ' it by hand.
            MessageBox.Show(Me, target, "Open this HMRC page in your browser")
        End Try
    End Sub

    Private Sub CompareCurrentSender()
        Dim result As String = current.CompareSenderPrivately(workingSender.Text)
        ' The box is cleared before the result is shown, so the typed ID never stays on screen.
        ' Any result other than the three known strings asks for an ID.
        workingSender.Clear()
        Select Case result
            Case "Same"
                privateResult.Text = "The Gateway user IDs match exactly."
            Case "Different"
                privateResult.Text = "The Gateway user IDs are different. Check the company shortcut and CIS sign-in."
            Case "Unavailable"
                privateResult.Text = "This request has no comparable user ID. Open this tool from Home to compare the configured IDs."
            Case Else
                privateResult.Text = "Enter the working computer’s Gateway user ID first."
        End Select
    End Sub

End Class
