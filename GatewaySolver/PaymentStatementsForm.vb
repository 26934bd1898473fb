Imports System.Globalization
Imports System.IO

''' <summary>
''' Two-tab dialog that picks one tax month's payment rows. The first tab reads a chosen CSV with a
''' month picked by the user. The second tab lists accepted saved returns. The selected tab decides
''' what BuildReview passes to CisStatementDialog, and RefreshActions enables the review button only
''' when that tab holds everything BuildReview needs.
''' </summary>
Friend Class PaymentStatementsForm
    Inherits Form

    ''' <summary>
    ''' Used only to format the CSV summary, so currency and digit grouping follow the en-GB culture
    ''' whatever the Windows region is.
    ''' </summary>
    Private Shared ReadOnly Uk As CultureInfo = CultureInfo.GetCultureInfo("en-GB")

    ''' <summary>
    ''' Trimmed in the constructor, with Nothing turned into an empty string, so every later check
    ''' compares against "" only.
    ''' </summary>
    Private ReadOnly company, utr, accountsOffice, officeNumber, officeReference As String
    ''' <summary>
    ''' When Nothing, LoadHistory asks ReturnHistory.Folder for a folder derived from the UTR and
    ''' environment; a caller can pass a different folder instead.
    ''' </summary>
    Private ReadOnly historyDirectory As String
    Private ReadOnly testEnvironment As Boolean
    Private ReadOnly tabs As New TabControl With {.Dock = DockStyle.Fill, .AccessibleName = "Statement payment source"}
    ''' <summary>
    ''' Full path of the last CSV that parsed without error. Empty means there is no usable file.
    ''' ResetCsv clears it whenever a read option changes, so a non-empty value always matches the
    ''' current check box settings.
    ''' </summary>
    Private selectedCsv As String = ""
    Private ReadOnly csvFile As New TextBox With {.ReadOnly = True, .Dock = DockStyle.Fill, .AccessibleName = "Selected monthly CSV file"}
    Private ReadOnly header As New CheckBox With {.Text = "&First row contains column headings", .AutoSize = True}
    Private ReadOnly strip As New CheckBox With {.Text = "Strip legacy &quote characters", .AutoSize = True}
    ''' <summary>
    ''' The format shows a fixed "5" before the month because tax months end on the fifth, so the
    ''' picker's day is ignored; BuildReview rebuilds the date with day 5. The check box acts as the
    ''' "month chosen" flag that review requires.
    ''' </summary>
    Private ReadOnly month As New DateTimePicker With {.Format = DateTimePickerFormat.Custom, .CustomFormat = "'5' MMMM yyyy", .ShowUpDown = True,
        .ShowCheckBox = True, .Width = 212, .AccessibleName = "Tax month ending on the fifth (required for CSV)"}
    Private ReadOnly csvInfo As New Label With {.AutoSize = True, .MaximumSize = New Drawing.Size(740, 0)}
    Private ReadOnly history As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
        .AllowUserToDeleteRows = False, .RowHeadersVisible = False, .MultiSelect = False,
        .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill,
        .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize, .AccessibleName = "Accepted CIS returns for this contractor"}
    Private ReadOnly historyInfo As New Label With {.AutoSize = True, .MaximumSize = New Drawing.Size(730, 0)}
    Private ReadOnly reviewButton As New Button With {.Text = "&Review statement details…", .AutoSize = True, .Padding = New Padding(4)}

    ''' <summary>
    ''' Takes the contractor identity and test mode from application settings and passes Nothing as
    ''' the folder, so the default history location is used.
    ''' </summary>
    Public Sub New()
        Me.New(Nothing, My.Settings.CompanyName, My.Settings.UTR, My.Settings.AORef, My.Settings.HMRCTaxOfficeNumber,
            My.Settings.HMRCTaxOfficeReference, My.Settings.TestMode)
    End Sub

    Friend Sub New(folder As String, contractor As String, taxpayerReference As String, ao As String, number As String, reference As String, test As Boolean)
        historyDirectory = folder
        company = If(contractor, "").Trim()
        utr = If(taxpayerReference, "").Trim()
        accountsOffice = If(ao, "").Trim()
        officeNumber = If(number, "").Trim()
        officeReference = If(reference, "").Trim()
        testEnvironment = test

        Text = "Payment and deduction statements"
        StartPosition = FormStartPosition.CenterParent
        Font = New Drawing.Font("Segoe UI", 10.0!)
        AutoScaleMode = AutoScaleMode.Font
        MinimumSize = New Drawing.Size(680, 485)
        ClientSize = New Drawing.Size(805, 492)

        Dim page As New TableLayoutPanel With {.RowCount = 3, .ColumnCount = 1, .Dock = DockStyle.Fill, .Padding = New Padding(14)}
        page.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
        page.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        page.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
        page.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        ' This local shadows the header check box field only inside the constructor; BuildCsvPage
        ' and BuildReview still use the field.
        Dim header = GatewayPageStyle.CreateHeader(Text, "Choose the payment records for one contractor and tax month.", "statements")
        GatewayPageStyle.StyleButton(reviewButton, True)
        page.Controls.Add(header, 0, 0)
        page.Controls.Add(tabs, 0, 1)

        BuildCsvPage()
        BuildHistoryPage()

        Dim buttons As New FlowLayoutPanel With {.AutoSize = True, .Dock = DockStyle.Fill, .FlowDirection = FlowDirection.RightToLeft}
        Dim closeButton As New Button With {.Text = "C&lose", .AutoSize = True, .DialogResult = DialogResult.Cancel, .Padding = New Padding(4), .TabIndex = 1}
        reviewButton.TabIndex = 0
        buttons.Controls.AddRange({closeButton, reviewButton})
        tabs.TabIndex = 0
        buttons.TabIndex = 1
        page.Controls.Add(buttons, 0, 2)
        Controls.Add(page)
        CancelButton = closeButton
        AcceptButton = reviewButton
        ' The history is reread from disk every time the second tab is selected, so the grid and
        ' its current row are rebuilt on each visit.
        AddHandler tabs.SelectedIndexChanged, Sub()
                                                  If tabs.SelectedIndex = 1 Then LoadHistory()
                                                  RefreshActions()
                                              End Sub
        AddHandler history.CurrentCellChanged, Sub() RefreshActions()
        AddHandler month.ValueChanged, Sub() RefreshActions()
        ' Mono raises no ValueChanged when the month box is ticked, so the tick is also read after a click or key.
        AddHandler month.MouseUp, Sub() RefreshActions()
        AddHandler month.KeyUp, Sub() RefreshActions()
        ' BuildReview throws InvalidDataException for incomplete choices, and rereading the CSV
        ' can also fail; any exception is shown as a message instead of ending the app. Using
        ' disposes the review dialog once its modal session closes.
        AddHandler reviewButton.Click, Sub()
                                           Try
                                               Using review = BuildReview()
                                                   review.ShowDialog(Me)
                                               End Using
                                           Catch ex As Exception
                                               MessageBox.Show(Me, ex.Message, "Review statement details", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                           End Try
                                       End Sub
        ' The CSV tab starts selected with no file and the month unticked, so this first call
        ' leaves review disabled.
        RefreshActions()
    End Sub

    ''' <summary>
    ''' A MaximumSize height of zero leaves the height unlimited, so long text wraps at 730 pixels
    ''' and the label grows downwards.
    ''' </summary>
    Private Shared Function Note(text As String) As Label
        Return New Label With {.Text = text, .AutoSize = True, .MaximumSize = New Drawing.Size(730, 0), .Margin = New Padding(3, 5, 3, 5)}
    End Function

    Private Sub BuildCsvPage()
        Dim page As New TabPage("Monthly CSV") With {.Padding = New Padding(10), .UseVisualStyleBackColor = True, .AutoScroll = True}
        Dim content As New TableLayoutPanel With {.ColumnCount = 2, .RowCount = 7, .Dock = DockStyle.Top, .AutoSize = True}
        content.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
        content.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        For row = 0 To content.RowCount - 1
            content.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        Next

        Dim intro = Note("Use a Gateway Solver standard monthly-return CSV. The file contains payments and subcontractors. Select its tax month below.")
        content.Controls.Add(intro, 0, 0)
        content.SetColumnSpan(intro, 2)
        Dim choose As New Button With {.Text = "Choose &CSV…", .AutoSize = True, .TabIndex = 0}
        csvFile.TabIndex = 1
        content.Controls.Add(csvFile, 0, 1)
        content.Controls.Add(choose, 1, 1)

        Dim options As New FlowLayoutPanel With {.AutoSize = True, .Dock = DockStyle.Fill, .TabIndex = 2}
        header.TabIndex = 0
        strip.TabIndex = 1
        options.Controls.AddRange({header, strip})
        content.Controls.Add(options, 0, 2)
        content.SetColumnSpan(options, 2)

        Dim monthRow As New FlowLayoutPanel With {.AutoSize = True, .Dock = DockStyle.Fill, .TabIndex = 3,
            .Padding = New Padding(0, 8, 0, 3)}
        Dim monthLabel As New Label With {.Text = "Tax &month ending", .AutoSize = True, .Margin = New Padding(3, 6, 7, 3), .TabIndex = 0}
        month.TabIndex = 1
        ' Defaults to the current month but stays unticked, so the user must confirm a month
        ' before review is enabled.
        month.Value = Date.Today
        month.Checked = False
        monthRow.Controls.AddRange({monthLabel, month})
        content.Controls.Add(monthRow, 0, 3)
        content.SetColumnSpan(monthRow, 2)

        ' Paye() returns "" unless both office parts are set, so the PAYE suffix appears only for
        ' a complete reference.
        Dim contractorNote = Note(If(company = "", "Enter the contractor name and PAYE reference when you review the statements.",
            "Contractor from this profile: " & company & If(Paye() = "", "", "  ·  PAYE " & Paye())))
        content.Controls.Add(contractorNote, 0, 4)
        content.SetColumnSpan(contractorNote, 2)
        content.Controls.Add(csvInfo, 0, 5)
        content.SetColumnSpan(csvInfo, 2)
        AddHandler choose.Click, Sub()
                                     Using dialog As New OpenFileDialog With {.Title = "Choose a monthly-return CSV", .Filter = "Monthly CSV (*.csv)|*.csv|All files (*.*)|*.*", .CheckFileExists = True}
                                         If dialog.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                                         Try
                                             ' A parse failure is shown here, and the earlier
                                             ' selection stays as it was.
                                             SelectCsv(dialog.FileName)
                                         Catch ex As Exception
                                             MessageBox.Show(Me, ex.Message, "Choose monthly CSV")
                                         End Try
                                     End Using
                                 End Sub
        ' Changing either option makes the earlier parse stale, so the selection is dropped and
        ' the user must choose the file again.
        AddHandler header.CheckedChanged, Sub() ResetCsv()
        AddHandler strip.CheckedChanged, Sub() ResetCsv()
        page.Controls.Add(content)
        tabs.TabPages.Add(page)
    End Sub

    ''' <summary>
    ''' Joins the office number and reference with a slash, for example "123" and "AB456" give
    ''' "123/AB456". If either part is blank it returns "", which also blocks history loading and
    ''' shows no PAYE in the notes.
    ''' </summary>
    Private Function Paye() As String
        Return If(officeNumber = "" OrElse officeReference = "", "", officeNumber & "/" & officeReference)
    End Function

    Private Sub ResetCsv()
        ' The re-choose hint is written only when a file had been selected; otherwise csvInfo
        ' keeps its text.
        If selectedCsv <> "" Then csvInfo.Text = "Choose the CSV again to read it with the selected options."
        selectedCsv = ""
        csvFile.Clear()
        RefreshActions()
    End Sub

    ''' <summary>
    ''' The file is parsed before any field changes, so an exception from FromCsv reaches the caller
    ''' and leaves the previous path, file box and summary intact.
    ''' </summary>
    Friend Sub SelectCsv(filePath As String)
        Dim payments = CisStatementPayment.FromCsv(filePath, header.Checked, strip.Checked)
        selectedCsv = Path.GetFullPath(filePath)
        csvFile.Text = Path.GetFileName(selectedCsv)
        ' For example, three rows with gross 1500 and deductions 300 give "3 payment row(s)  ·
        ' Gross £1,500.00  ·  Recorded deductions £300.00".
        csvInfo.Text = String.Format(Uk, "{0} payment row(s)  ·  Gross {1:C2}  ·  Recorded deductions {2:C2}",
            payments.Count, payments.Sum(Function(p) p.Gross), payments.Sum(Function(p) p.Deduction))
        If payments.Any(Function(p) p.NeedsDeduction) Then csvInfo.Text &= "  ·  Some deductions need checking."
        RefreshActions()
    End Sub

    Private Sub BuildHistoryPage()
        Dim page As New TabPage("Saved CIS return") With {.Padding = New Padding(10), .UseVisualStyleBackColor = True}
        Dim content As New TableLayoutPanel With {.ColumnCount = 1, .RowCount = 3, .Dock = DockStyle.Fill}
        content.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        content.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
        content.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        content.Controls.Add(Note((If(company = "", "Contractor not set", company) & If(Paye() = "", "", "  ·  PAYE " & Paye()) &
            "  ·  " & If(testEnvironment, "HMRC test history", "HMRC live history"))), 0, 0)

        ' Each heading is used as both the column name and its header text.
        For Each column As String In {"Tax month ending", "Payment rows", "HMRC reference"}
            history.Columns.Add(column, column)
        Next
        history.TabIndex = 0
        content.Controls.Add(history, 0, 1)
        content.Controls.Add(historyInfo, 0, 2)
        page.Controls.Add(content)
        tabs.TabPages.Add(page)
    End Sub

    Private Sub LoadHistory()
        history.Rows.Clear()
        ' Needs a 10-character UTR, an Accounts Office reference and a complete PAYE reference;
        ' otherwise the grid stays empty and the label explains what to enter.
        If utr.Length <> 10 OrElse accountsOffice = "" OrElse Paye() = "" Then
            historyInfo.Text = "Enter the contractor UTR, Accounts Office reference and employer PAYE reference in Options and settings to see this contractor's saved returns."
            Return
        End If
        Try
            Dim folder = If(historyDirectory, ReturnHistory.Folder(utr, testEnvironment))
            For Each filing In ReturnHistory.ReadAll(folder)
                ' Keeps only filings whose state attribute is exactly "Accepted", that have a
                ' Receipt element and that ReturnHistory.InScope matches to this contractor and
                ' environment. A missing state attribute gives Nothing and does not match.
                If CStr(filing.Attribute("state")) = "Accepted" AndAlso filing.Element("Receipt") IsNot Nothing AndAlso
                    ReturnHistory.InScope(filing, utr, accountsOffice, officeNumber, officeReference, testEnvironment) Then
                    Dim rows = ReturnHistory.Rows(filing)
                    ' Accepted returns without payment rows are skipped because they give nothing
                    ' to review.
                    If rows.Count = 0 Then Continue For
                    Dim index = history.Rows.Add(CStr(filing.Attribute("period")), rows.Count, CStr(filing.Attribute("correlation")))
                    ' The filing element rides on the row. RefreshActions enables review only for
                    ' rows that carry it, and BuildReview reads it back.
                    history.Rows(index).Tag = filing
                End If
            Next
            historyInfo.Text = If(history.Rows.Count = 0,
                "There are no accepted returns with payment rows for this contractor and environment.",
                "Select an accepted return. Its tax month and contractor come from the saved filing. Check original pence and missing details against your payment records.")
        Catch ex As Exception
            ' Clears any rows added before the failure so the grid never shows a partial list.
            history.Rows.Clear()
            historyInfo.Text = "The local return history could not be read. Check this Windows profile or choose a monthly CSV."
        End Try
    End Sub

    ''' <summary>
    ''' Each tab has its own rule: the history tab needs a tagged current row, and the CSV tab needs
    ''' a parsed file and a ticked month.
    ''' </summary>
    Private Sub RefreshActions()
        If tabs.SelectedIndex = 1 Then
            reviewButton.Enabled = history.CurrentRow IsNot Nothing AndAlso history.CurrentRow.Tag IsNot Nothing
            Return
        End If
        reviewButton.Enabled = selectedCsv <> "" AndAlso month.Checked
    End Sub

    Friend Function BuildReview() As CisStatementDialog
        If tabs.SelectedIndex = 1 Then
            ' BuildReview is Friend and can be called without the button, so each precondition is
            ' checked again here.
            If history.CurrentRow Is Nothing Then Throw New InvalidDataException("Select an accepted return first.")
            Dim filing = TryCast(history.CurrentRow.Tag, XElement)
            ' The scope is checked again at review time, so a row that no longer matches the
            ' contractor and environment is refused.
            If filing Is Nothing OrElse Not ReturnHistory.InScope(filing, utr, accountsOffice, officeNumber, officeReference, testEnvironment) Then
                Throw New InvalidDataException("Choose a saved return for the active contractor and environment.")
            End If
            Dim ending As Date
            ' The period must parse exactly as yyyy-MM-dd and fall on the fifth; any other day, a
            ' missing attribute or another layout is rejected.
            If Not Date.TryParseExact(CStr(filing.Attribute("period")), "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, ending) OrElse
                ending.Day <> 5 Then Throw New InvalidDataException("The saved return does not contain a valid tax month.")
            ' The contractor name comes from the saved filing, but the PAYE reference comes from
            ' the current profile.
            Return New CisStatementDialog(CStr(filing.Attribute("company")), Paye(), ending, CisStatementPayment.FromHistory(filing), CisStatementSource.AcceptedReturn)
        End If

        If selectedCsv = "" OrElse Not month.Checked Then Throw New InvalidDataException("Choose a monthly CSV and select its tax month ending on the fifth.")
        ' The CSV is read again from disk with the current options, so edits made to the file
        ' after selection reach the review. The date is built from the picker's year and month
        ' with day 5.
        Return New CisStatementDialog(company, Paye(), New Date(month.Value.Year, month.Value.Month, 5), CisStatementPayment.FromCsv(selectedCsv, header.Checked, strip.Checked), CisStatementSource.MonthlyCsv)
    End Function

End Class
