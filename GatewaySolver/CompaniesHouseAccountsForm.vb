Imports System.IO
Imports System.Text.RegularExpressions

Public Partial Class CompaniesHouseAccountsForm
    Inherits Form

    ''' <summary>
    ''' Holds the verdict of the last review and drives the colour of the status rule: Nothing means
    ''' no verdict yet, True means the checks passed and False means they failed.
    ''' </summary>
    Private reviewOutcome As Boolean?
    ''' <summary>
    ''' Holds the exact bytes that passed review. It is set together with current, and only when the
    ''' checks pass. InvalidateReview clears both together, and OpenFiling will not continue to
    ''' filing unless both are present.
    ''' </summary>
    Private original() As Byte
    Private current As AccountsReview
    ''' <summary>
    ''' Returns the path of the chosen document, or Nothing or an empty string when the user
    ''' cancels. The public constructor supplies the open-file dialog in ChooseDocument.
    ''' </summary>
    Private ReadOnly pickDocument As Func(Of IWin32Window, String)
    ''' <summary>
    ''' Passed unchanged to the filing form. It is Nothing when the form is built through the public
    ''' or single-argument constructor.
    ''' </summary>
    Private ReadOnly historyDirectory As String
    ''' <summary>
    ''' sourcePath and example are never both in use: SelectFile clears example and LoadExample
    ''' clears sourcePath. ReadDocument uses example to choose between the embedded document and
    ''' this file.
    ''' </summary>
    Private sourcePath As String
    Private example As Boolean

    Public Sub New()
        Me.New(AddressOf ChooseDocument)
    End Sub

    Friend Sub New(picker As Func(Of IWin32Window, String))
        Me.New(picker, Nothing)
    End Sub

    Friend Sub New(picker As Func(Of IWin32Window, String), directory As String)
        ' The control fields are ReadOnly and declared in the other partial file, so they must be
        ' assigned here in the constructor before any layout code uses them.
        company = New TextBox With {.Name = "ExpectedCompany", .AccessibleName = "Expected company number", .MaxLength = 8, .CharacterCasing = CharacterCasing.Upper}
        startDate = New DateTimePicker With {.Name = "PeriodStart", .AccessibleName = "Expected period start", .Format = DateTimePickerFormat.[Short]}
        endDate = New DateTimePicker With {.Name = "PeriodEnd", .AccessibleName = "Expected period end", .Format = DateTimePickerFormat.[Short]}
        basis = New ComboBox With {.Name = "FilingBasis", .AccessibleName = "Accounts basis", .DropDownStyle = ComboBoxStyle.DropDownList}
        destination = New ComboBox With {.Name = "Destination", .AccessibleName = "Intended destination", .DropDownStyle = ComboBoxStyle.DropDownList}
        selected = New Label With {.Name = "SelectedAccounts", .AccessibleName = "Selected document", .Text = "No document selected", .AutoSize = True}
        outcome = New Label With {.Name = "ReviewStatus", .AccessibleName = "Review status", .AutoSize = True, .MaximumSize = New Size(810, 0)}
        checks = New DataGridView With {.Name = "AccountsChecks", .AccessibleName = "Review checks", .Dock = DockStyle.Fill, .ReadOnly = True, .RowHeadersVisible = False, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .AllowUserToResizeRows = False, .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False, .StandardTab = True}
        statusRule = New Panel With {.Dock = DockStyle.Fill, .Size = New Size(1, 1), .Margin = Padding.Empty, .TabStop = False}
        nextStep = New Label With {.Name = "ReviewNextStep", .AutoSize = True, .UseMnemonic = False, .Margin = Padding.Empty}
        tags = New RichTextBox With {.Name = "TechnicalTags", .AccessibleName = "Technical iXBRL tags", .Dock = DockStyle.Fill, .ReadOnly = True, .DetectUrls = False}
        proceed = New Button With {.Name = "ContinueFiling", .Text = "Continue to &filing…", .AutoSize = True, .Enabled = False}
        historyButton = New Button With {.Name = "FilingHistory", .Text = "Filing &history…", .AutoSize = True}
        publicCopy = New RichTextBox With {.Name = "PublicCopyText", .AccessibleName = "Plain text from the public copy", .Dock = DockStyle.Fill, .ReadOnly = True, .DetectUrls = False}
        results = New TabControl With {.Name = "AccountsResults", .AccessibleName = "Review results", .Dock = DockStyle.Fill}
        check = New Button With {.Name = "CheckAccounts", .Text = "&Check accounts", .AutoSize = True}
        historyDirectory = directory
        pickDocument = picker
        Text = "Companies House annual accounts"
        StartPosition = FormStartPosition.CenterParent
        Font = GatewayPageStyle.BodyFont
        AutoScaleMode = AutoScaleMode.Font
        MinimumSize = New Size(670, 575)
        Size = New Size(930, 740)

        Dim accountsLayout As New TableLayoutPanel With {.Name = "AccountsLayout", .Dock = DockStyle.Fill, .ColumnCount = 1, .RowCount = 6, .Padding = New Padding(12), .Margin = Padding.Empty}
        accountsLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        For row = 0 To 5
            ' Only row 4, which holds the results tabs, takes the remaining height. Every other
            ' row sizes to its content.
            accountsLayout.RowStyles.Add(If(row <> 4, New RowStyle(SizeType.AutoSize), New RowStyle(SizeType.Percent, 100.0F)))
        Next

        Controls.Add(accountsLayout)
        accountsLayout.Controls.Add(GatewayPageStyle.CreateHeader("Review annual accounts", "Check the company, accounting period and public copy before filing.", "reports"), 0, 0)

        Dim fileRow = New TableLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .ColumnCount = 3, .RowCount = 2, .Padding = New Padding(12, 6, 8, 6), .Margin = New Padding(0, 8, 0, 0)}
        fileRow.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        fileRow.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        fileRow.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        Dim fileTitle = New Label With {.Text = "Accounts document", .AutoSize = True, .Font = GatewayPageStyle.EmphasisFont, .Margin = Padding.Empty}
        selected.AutoSize = False
        selected.AutoEllipsis = True
        ' A fixed one-line height with AutoEllipsis truncates a long file name instead of making
        ' the row grow.
        selected.Height = Me.Font.Height + 4
        selected.Margin = Padding.Empty
        selected.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        Dim browse = New Button With {.Name = "BrowseAccounts", .Text = "&Browse…"}
        Dim exampleFile = New Button With {.Name = "ExampleAccounts", .Text = "Load fictional e&xample"}
        fileRow.Controls.Add(fileTitle, 0, 0)
        fileRow.Controls.Add(selected, 0, 1)
        fileRow.Controls.Add(browse, 1, 0)
        fileRow.Controls.Add(exampleFile, 2, 0)
        ' Spanning both rows keeps the two buttons beside both the title and the selected-file
        ' line.
        fileRow.SetRowSpan(browse, 2)
        fileRow.SetRowSpan(exampleFile, 2)
        accountsLayout.Controls.Add(fileRow, 0, 1)

        Dim detailsPanel = New TableLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .ColumnCount = 4, .RowCount = 3, .Padding = New Padding(10, 1, 10, 6), .Margin = Padding.Empty}
        detailsPanel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        detailsPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 49.0F))
        detailsPanel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        detailsPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 51.0F))
        AddField(detailsPanel, "Company &number", company, 0, 0)
        AddField(detailsPanel, "Accounts b&asis", basis, 2, 0)
        AddField(detailsPanel, "Period &start", startDate, 0, 1)
        AddField(detailsPanel, "Period &end", endDate, 2, 1)
        AddField(detailsPanel, "&Destination", destination, 0, 2)
        ' The destination field spans the three columns to its right, so its box reaches the right
        ' edge of the panel.
        detailsPanel.SetColumnSpan(destination, 3)
        accountsLayout.Controls.Add(detailsPanel, 0, 2)

        basis.DropDownWidth = 290
        ' Item 0 of each list is a placeholder. The selected text is passed as-is to the reviewer
        ' and the filing form, and LoadExample selects items by their exact text, so any wording
        ' change must be made in both places.
        basis.Items.AddRange(New Object() {"Choose accounts basis", "FRS 105 micro-entity", "FRS 102 single-company accounts"})
        destination.Items.AddRange(New Object() {"Choose destination", "Companies House public register", "HMRC Company Tax Return", "Members or internal copy"})
        basis.SelectedIndex = 0
        destination.SelectedIndex = 0
        ' The default period runs from 1 April of last year to 31 March of this year. For example,
        ' if today falls in year Y, the period is 1 April Y-1 to 31 March Y.
        startDate.Value = New Date(Date.Today.Year - 1, 4, 1)
        endDate.Value = New Date(Date.Today.Year, 3, 31)

        Dim footer = New TableLayoutPanel With {.AutoSize = True, .Dock = DockStyle.Top, .ColumnCount = 3, .RowCount = 1, .Padding = Padding.Empty, .Margin = New Padding(0, 8, 0, 8)}
        footer.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 4.0F))
        footer.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        footer.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))

        Dim statusText = New TableLayoutPanel With {.AutoSize = True, .Dock = DockStyle.Fill, .ColumnCount = 1, .RowCount = 2, .Margin = New Padding(10, 6, 6, 6)}
        statusText.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        outcome.Font = GatewayPageStyle.EmphasisFont
        outcome.Margin = Padding.Empty
        outcome.Anchor = AnchorStyles.Left
        statusText.Controls.Add(outcome, 0, 0)
        statusText.Controls.Add(nextStep, 0, 1)
        check.Margin = New Padding(3, 4, 6, 4)
        check.Anchor = AnchorStyles.Right
        footer.Controls.Add(statusRule, 0, 0)
        footer.Controls.Add(statusText, 1, 0)
        footer.Controls.Add(check, 2, 0)
        Dim fitOutcomeToStatus As Action = Sub()
                                               ' Finds the width left for the status text after the
                                               ' check button, both margins and a 4-pixel rule
                                               ' column. For example, a footer 800 wide with a
                                               ' button preferred width of 120 gives 800 − 120 − 9
                                               ' − 16 − 4 = 651. Math.Max keeps the width at least
                                               ' 1 when the footer is very narrow.
                                               Dim width As Integer = Math.Max(1, footer.ClientSize.Width - check.PreferredSize.Width - check.Margin.Horizontal - statusText.Margin.Horizontal - 4)
                                               ' A MaximumSize with height 0 makes the AutoSize
                                               ' labels wrap at this width. Setting it only when it
                                               ' changes avoids starting another layout pass on
                                               ' every resize.
                                               If outcome.MaximumSize.Width <> width Then
                                                   outcome.MaximumSize = New Size(width, 0)
                                                   nextStep.MaximumSize = New Size(width, 0)
                                               End If
                                           End Sub
        AddHandler footer.SizeChanged, Sub() fitOutcomeToStatus()
        accountsLayout.Controls.Add(footer, 0, 3)

        checks.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "ReviewItem", .HeaderText = "Item", .FillWeight = 34.0F, .MinimumWidth = 100, .SortMode = DataGridViewColumnSortMode.NotSortable})
        checks.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "ReviewValue", .HeaderText = "Reviewed value", .FillWeight = 66.0F, .MinimumWidth = 140, .SortMode = DataGridViewColumnSortMode.NotSortable})
        checks.DefaultCellStyle.WrapMode = DataGridViewTriState.[True]
        GatewayPageStyle.StyleTable(checks)

        Dim reviewChecks As New TabPage("Review checks") With {.Padding = New Padding(2)}
        Dim publicText As New TabPage("Public-copy text") With {.Padding = New Padding(9)}
        Dim technicalTags As New TabPage("Technical tags") With {.Padding = New Padding(9)}
        publicCopy.BorderStyle = BorderStyle.None
        tags.BorderStyle = BorderStyle.None
        reviewChecks.Controls.Add(checks)
        publicText.Controls.Add(publicCopy)
        technicalTags.Controls.Add(tags)
        results.Padding = New Point(12, 4)
        results.Margin = Padding.Empty
        results.TabPages.AddRange(New TabPage() {reviewChecks, publicText, technicalTags})
        accountsLayout.Controls.Add(results, 0, 4)

        Dim footerButtons = New FlowLayoutPanel With {.AutoSize = True, .Dock = DockStyle.Fill, .FlowDirection = FlowDirection.RightToLeft, .Margin = New Padding(0, 8, 0, 0), .Padding = Padding.Empty}
        Dim closeButton = New Button With {.Name = "CloseAccounts", .Text = "C&lose", .DialogResult = DialogResult.Cancel}
        ' Only the proceed button gets the primary style. All other buttons get the secondary
        ' style.
        For Each buttonControl In {browse, exampleFile, check, historyButton, closeButton}
            GatewayPageStyle.StyleButton(buttonControl, False)
        Next
        GatewayPageStyle.StyleButton(proceed, True)
        footerButtons.Controls.AddRange(New Control() {closeButton, proceed, historyButton})
        footerButtons.TabIndex = 5
        ' The panel flows right to left, so closeButton, which is added first, sits on the far
        ' right. These indexes make Tab move left to right: history, proceed, close.
        historyButton.TabIndex = 0
        proceed.TabIndex = 1
        closeButton.TabIndex = 2
        accountsLayout.Controls.Add(footerButtons, 0, 5)
        ' Reapplied when system colours change, for example when high contrast is turned on, so
        ' the panels and the status rule follow the new palette.
        Dim paintSurfaces As Action = Sub()
                                          accountsLayout.BackColor = GatewayPageStyle.Canvas
                                          For Each surface As Control In New Control() {fileRow, detailsPanel, footer, publicText, technicalTags, publicCopy, tags}
                                              surface.BackColor = GatewayPageStyle.Surface
                                              surface.ForeColor = GatewayPageStyle.Ink
                                          Next
                                          fileTitle.ForeColor = GatewayPageStyle.Ink
                                          PaintStatus()
                                      End Sub
        AddHandler SystemColorsChanged, Sub() paintSurfaces()
        paintSurfaces()
        CancelButton = closeButton

        AddHandler closeButton.Click, AddressOf CloseAccounts
        AddHandler browse.Click, AddressOf BrowseAccounts
        AddHandler exampleFile.Click, AddressOf LoadExample
        AddHandler check.Click, AddressOf RunChecks
        AddHandler proceed.Click, AddressOf ContinueToFiling
        AddHandler historyButton.Click, AddressOf ShowFilingHistory
        AddHandler selected.TextChanged, AddressOf DescribeSelection
        AddHandler company.TextChanged, AddressOf InvalidateReview
        AddHandler startDate.ValueChanged, AddressOf InvalidateReview
        AddHandler endDate.ValueChanged, AddressOf InvalidateReview
        AddHandler basis.SelectedIndexChanged, AddressOf InvalidateReview
        AddHandler destination.SelectedIndexChanged, AddressOf InvalidateReview
        ' Sets the starting state. Check, Continue and history are disabled until a document or a
        ' valid company number is supplied.
        InvalidateReview(Me, EventArgs.Empty)
    End Sub

    Private Shared Sub AddField(panel As TableLayoutPanel, caption As String, field As Control, column As Integer, row As Integer)
        ' Each field takes two cells: the caption at the given column and the control at column +
        ' 1. That is why the details panel places fields at columns 0 and 2.
        panel.Controls.Add(New Label With {.Text = caption, .AutoSize = True, .Anchor = AnchorStyles.Left, .Margin = New Padding(3, 2, 8, 2)}, column, row)
        field.Dock = DockStyle.Fill
        field.Margin = New Padding(3, 3, 6, 3)
        panel.Controls.Add(field, column + 1, row)
    End Sub

    ''' <summary>
    ''' When passed is omitted, the status is neutral. The hint line is hidden when there is no
    ''' hint, so it takes up no space.
    ''' </summary>
    Private Sub ShowStatus(message As String, Optional passed As Boolean? = Nothing, Optional hint As String = Nothing)
        Me.reviewOutcome = passed
        outcome.Text = message
        nextStep.Text = hint
        nextStep.Visible = Not String.IsNullOrEmpty(hint)
        PaintStatus()
    End Sub

    Private Sub PaintStatus()
        ' In high contrast the rule always uses the system Highlight colour. Otherwise it shows
        ' the accent colour when there is no verdict, one fixed colour for a pass and another for
        ' a failure.
        statusRule.BackColor = If(SystemInformation.HighContrast, SystemColors.Highlight, If(Not Me.reviewOutcome.HasValue, GatewayPageStyle.Accent, If(Me.reviewOutcome.Value, Color.FromArgb(46, 125, 50), Color.FromArgb(170, 102, 20))))
    End Sub

    ''' <summary>
    ''' Runs on every change to the expected details or to the selection. Any earlier result is
    ''' dropped, so the user must check again before Continue is enabled again.
    ''' </summary>
    Private Sub InvalidateReview(sender As Object, e As EventArgs)
        original = Nothing
        current = Nothing
        proceed.Enabled = False
        ' Filing history needs only a company number in one of two shapes: eight digits, such as
        ' 01234567, or two letters followed by six digits, such as AB123456. The input is trimmed
        ' and upper-cased, and \A and \z make the pattern match the whole text.
        historyButton.Enabled = Regex.IsMatch(company.Text.Trim().ToUpperInvariant(), "\A(?:[0-9]{8}|[A-Z]{2}[0-9]{6})\z")
        checks.Rows.Clear()
        tags.Clear()
        publicCopy.Clear()
        ' The message and the check button both depend on whether there is anything to read: the
        ' example or a chosen file.
        ShowStatus(If(example OrElse sourcePath IsNot Nothing, "Choose Check accounts to review the current details.", "Choose a prepared document or load the fictional example."))
        check.Enabled = example OrElse sourcePath IsNot Nothing
    End Sub

    Private Shared Function ChooseDocument(owner As IWin32Window) As String
        ' CheckFileExists makes the dialog reject names of files that do not exist. A cancelled
        ' dialog returns Nothing.
        Using dialog As New OpenFileDialog() With {.Filter = "Prepared iXBRL accounts (*.xhtml;*.html;*.htm;*.ixbrl)|*.xhtml;*.html;*.htm;*.ixbrl", .CheckFileExists = True, .Multiselect = False}
            Return If(dialog.ShowDialog(owner) = DialogResult.OK, dialog.FileName, Nothing)
        End Using
    End Function

    Private Sub BrowseAccounts(sender As Object, e As EventArgs)
        Dim selectedPath = pickDocument(Me)
        ' A cancelled pick leaves the current selection and review untouched.
        If Not String.IsNullOrEmpty(selectedPath) Then SelectFile(selectedPath)
    End Sub

    Friend Sub SelectFile(path As String)
        sourcePath = path
        example = False
        selected.Text = "Selected document: " & IO.Path.GetFileName(path)
        ' Setting the label text above also raises DescribeSelection. Invalidating then drops any
        ' review of the previous file.
        InvalidateReview(Me, EventArgs.Empty)
    End Sub

    Private Sub LoadExample(sender As Object, e As EventArgs)
        ' example is set before the fields change, so each InvalidateReview raised by those
        ' changes already enables the check button. The final RunChecks then reviews the embedded
        ' document.
        example = True
        sourcePath = Nothing
        company.Text = "00000000"
        startDate.Value = New Date(2025, 4, 1)
        endDate.Value = New Date(2026, 3, 31)
        basis.SelectedItem = "FRS 105 micro-entity"
        destination.SelectedItem = "Companies House public register"
        selected.Text = "Fictional example · Kestrel Works · embedded document"
        RunChecks(Me, EventArgs.Empty)
    End Sub

    Private Function ReadDocument() As Byte()
        ' CType gives both branches the common type Stream, so If can choose between the embedded
        ' document stream and a shared-read FileStream.
        Using source = If(Me.example, AccountsReviewer.Demo(), CType(New FileStream(sourcePath, FileMode.Open, FileAccess.Read, FileShare.Read), Stream))
            ' The size is tested before copying, which needs a stream that reports its Length. The
            ' limit is 8388608 bytes, the 8 MiB in the message. Callers catch this
            ' InvalidDataException and show its message as the status.
            If source.Length > 8388608L Then Throw New InvalidDataException("The file is too large. Choose a single accounts document of 8 MiB or less.")
            Using buffer As New MemoryStream()
                source.CopyTo(buffer)
                Return buffer.ToArray()
            End Using
        End Using
    End Function

    Private Sub OpenFiling(historyOnly As Boolean)
        Try
            ' Continuing to filing needs a passed review. Viewing history needs neither a review
            ' nor a document.
            If Not historyOnly AndAlso (original Is Nothing OrElse current Is Nothing) Then Return
            ' Rereads the source and compares it byte by byte with what was checked. If the file
            ' changed on disk after the review, the review is discarded and the filing form does
            ' not open.
            If Not historyOnly AndAlso Not original.SequenceEqual(ReadDocument()) Then InvalidateReview(Me, EventArgs.Empty) : ShowStatus("The accounts file has changed since it was checked. Review it again before filing.", False) : Return
            Dim companyNumber = company.Text.Trim().ToUpperInvariant()
            ' In history mode the filing form gets no review and no document content, only the
            ' company number and the current field values.
            Dim review = If(historyOnly, Nothing, current)
            Dim content = If(historyOnly, Nothing, original)
            ' The flag passed after the basis is True for the example and whenever
            ' ReleaseConfiguration.IsPreview is True.
            Using filing As New CompaniesHouseFilingForm(companyNumber, review, content, startDate.Value.Date, endDate.Value.Date, CStr(basis.SelectedItem), Me.example OrElse ReleaseConfiguration.IsPreview, historyOnly, Me.historyDirectory)
                filing.ShowDialog(Me)
            End Using
        Catch ex As InvalidDataException
            InvalidateReview(Me, EventArgs.Empty)
            ShowStatus(ex.Message, False)
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is Security.SecurityException
            InvalidateReview(Me, EventArgs.Empty)
            ShowStatus("Gateway Solver could not reopen the selected file. Browse to it and check it again.", False)
        End Try
    End Sub

    Private Sub RunChecks(sender As Object, e As EventArgs)
        ' Clears all earlier results first, so a failed or aborted run never leaves stale rows,
        ' tags or an enabled Continue button.
        InvalidateReview(Me, EventArgs.Empty)
        ' InvalidateReview has just set check.Enabled from example and sourcePath, so this stops a
        ' run when there is nothing to read.
        If Not check.Enabled Then Return
        Try
            Dim documentBytes = ReadDocument()
            ' The reviewer reads the same byte array that is stored in original on success, so
            ' OpenFiling later compares against exactly what was reviewed.
            Using source As New MemoryStream(documentBytes, False)
                Dim review = AccountsReviewer.Review(source, company.Text, startDate.Value.Date, endDate.Value.Date, CStr(destination.SelectedItem), CStr(basis.SelectedItem))
                ' A pass needs the reviewer's verdict, an approval date and a non-empty company
                ' name. Any other result falls through to the findings list.
                If review.Passed AndAlso review.ApprovalDate.HasValue AndAlso review.CompanyName <> "" Then
                    current = review
                    original = documentBytes
                    proceed.Enabled = True
                    ShowStatus("Selected local checks passed", True, "Review the public copy before continuing to filing.")
                    checks.Rows.Add("Company name", review.CompanyName)
                    ' Shows the number in the same trimmed, upper-case form that OpenFiling sends
                    ' to the filing form.
                    checks.Rows.Add("Company number", company.Text.Trim().ToUpperInvariant())
                    checks.Rows.Add("Accounting period", startDate.Value.ToString("d MMMM yyyy") & " to " & endDate.Value.ToString("d MMMM yyyy"))
                    checks.Rows.Add("Balance sheet date", endDate.Value.ToString("d MMMM yyyy"))
                    checks.Rows.Add("Accounts approved", review.ApprovalDate.Value.ToString("d MMMM yyyy"))
                    checks.Rows.Add("Accounts basis", CStr(basis.SelectedItem))
                    ' The employee row appears only when the reviewer returned a count.
                    If review.EmployeeCount <> "" Then checks.Rows.Add("Average number of employees", review.EmployeeCount)
                Else
                    ShowStatus("Check the findings below. Correct the source file or the expected company details, then check again.", False)
                    For Each finding In review.Findings
                        checks.Rows.Add("Requires review", finding)
                    Next
                End If
                ' Clears the current cell and selection so no row starts highlighted after the
                ' grid is filled.
                checks.CurrentCell = Nothing
                checks.ClearSelection()
                Dim evidence As New List(Of String)
                ' When a taxonomy year was found, a line naming the dictionary goes before the
                ' extracted facts.
                If review.TaxonomyYear <> "" Then evidence.Add("FRC FRS 102 tagging dictionary (" & review.TaxonomyYear & "). This also covers FRS 105 micro-entity accounts.")
                evidence.AddRange(review.Facts)
                tags.Lines = evidence.ToArray()
                ' When no public text was extracted, the tab stays empty and the explanatory
                ' heading is left out.
                publicCopy.Text = If(review.PublicText = "", "", "Plain-text extract. Styles and pagination may differ from the register image." & Environment.NewLine & Environment.NewLine & review.PublicText)
            End Using
        Catch ex As InvalidDataException
            InvalidateReview(Me, EventArgs.Empty)
            ShowStatus(ex.Message, False)
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is Security.SecurityException
            ' The results were already cleared by the InvalidateReview at the start of this
            ' method, so only the status needs changing.
            ShowStatus("The selected file could not be read. Check that it still exists and that this Windows user can read it.", False)
        End Try
        ' Always returns to the checks tab so the verdict rows or findings are visible after each
        ' run.
        results.SelectedIndex = 0
    End Sub

    Private Sub CloseAccounts(sender As Object, e As EventArgs)
        Close()
    End Sub

    Private Sub ContinueToFiling(sender As Object, e As EventArgs)
        OpenFiling(False)
    End Sub

    Private Sub ShowFilingHistory(sender As Object, e As EventArgs)
        OpenFiling(True)
    End Sub

    Private Sub DescribeSelection(sender As Object, e As EventArgs)
        ' The label may be cut off with an ellipsis, so the full text is copied to the accessible
        ' description for screen readers.
        selected.AccessibleDescription = selected.Text
    End Sub
End Class
