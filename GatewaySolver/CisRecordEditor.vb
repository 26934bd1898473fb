Imports System.IO

''' <summary>
''' Base window for one applicant and tax year, shared by the CIS132 worksheet view and the
''' repayment claim view. The forClaims flag passed by a subclass picks the title, the applicant
''' types offered and the first tab shown for a saved record. The form holds at most one record at a
''' time in book. The identity fields stay locked until that record is closed again with the same
''' button.
''' </summary>
Public MustInherit Class CisRecordEditor
    Inherits Form

    ''' <summary>
    ''' Records are loaded from and saved to a folder under the user's local application data, in
    ''' "Gateway Solver\CIS records".
    ''' </summary>
    Private ReadOnly store As New CisYearStore(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Gateway Solver", "CIS records"))
    ''' <summary>
    ''' Fixed at construction. It decides whether sole traders and partners can be chosen, and which
    ''' title and subtitle are shown.
    ''' </summary>
    Private ReadOnly claimMode As Boolean
    Private ReadOnly kind As New ComboBox() With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 110}
    Private ReadOnly utr As New TextBox() With {.Width = 90, .MaxLength = 15}
    Private ReadOnly partnerUtr As New TextBox() With {.Width = 90, .MaxLength = 15}
    Private ReadOnly partnerLabel As New Label() With {.Text = "Partnership UTR", .AutoSize = True}
    ''' <summary>
    ''' The upper bound is the current calendar year at the moment the form is built, so no later
    ''' tax year can be picked.
    ''' </summary>
    Private ReadOnly year As New NumericUpDown() With {.Minimum = 2007D, .Maximum = DateTime.Today.Year, .Width = 63}
    Private ReadOnly openButton As New Button() With {.Text = "Open record", .AutoSize = True}
    Private ReadOnly tabs As New TabControl() With {.Dock = DockStyle.Fill, .Enabled = False}
    Private ReadOnly identity As New TabPage("Applicant details"), incoming As New TabPage("Received deductions"), payrollPage As New TabPage("Payroll inputs"),
        ledgerPage As New TabPage("CIS132"), evidencePage As New TabPage("Evidence")
    Private ReadOnly routePage As New TabPage("Claim details")
    Private ReadOnly applicant As New TextBox(), paye As New TextBox(), address As New TextBox() With {.Multiline = True, .Height = 60}, phone As New TextBox()
    Private ReadOnly receivedGrid As DataGridView = NewGrid(True), payrollGrid As DataGridView = NewGrid(False), ledgerGrid As DataGridView = NewGrid(False), evidenceGrid As DataGridView = NewGrid(True)
    Private ReadOnly notes As New TextBox() With {.Multiline = True, .Height = 75}
    Private ReadOnly exceptionChoice As New ComboBox() With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly filed As New CheckBox() With {.Text = "All due returns and tax affairs are up to date", .AutoSize = True},
        contractor As New CheckBox() With {.Text = "Company is also a CIS contractor", .AutoSize = True},
        accounts As New CheckBox() With {.Text = "Relevant accounting period ended and profits are known", .AutoSize = True},
        agreement As New CheckBox() With {.Text = "Written partner allocation agreed", .AutoSize = True}
    Private ReadOnly status As New Label() With {.AutoSize = True, .Dock = DockStyle.Fill}
    Private ReadOnly saveButton As New Button() With {.Text = "Save record", .AutoSize = True, .Enabled = False},
        packButton As New Button() With {.Text = "Review repayment pack...", .AutoSize = True, .Enabled = False},
        ledgerButton As New Button() With {.Text = "Export CIS132 CSV...", .AutoSize = True, .Enabled = False}
    ''' <summary>
    ''' Nothing until a record is opened. Every edit handler and the close prompt test for this
    ''' before doing anything.
    ''' </summary>
    Private book As CisYearBook
    ''' <summary>
    ''' loading is set while code fills the controls, so the change handlers ignore those fills.
    ''' changed records user edits that have not been saved yet.
    ''' </summary>
    Private loading, changed As Boolean

    Protected Sub New(forClaims As Boolean)
        claimMode = forClaims
        Text = If(claimMode, "CIS repayment claim pack", "CIS132 deductions suffered")
        StartPosition = FormStartPosition.CenterParent
        Size = New Size(1130, 700)
        MinimumSize = New Size(780, 500)
        Font = SystemFonts.MessageBoxFont
        kind.Items.Add("Limited company")
        ' Sole traders and partners can only be chosen in claim mode. The CIS132 view offers only
        ' limited companies.
        If claimMode Then kind.Items.AddRange({"Sole trader", "Partner"})
        kind.SelectedIndex = 0
        year.Value = CisYearBook.TaxYear(DateTime.Today)
        Dim picker As New FlowLayoutPanel() With {.Dock = DockStyle.Fill, .AutoSize = True, .WrapContents = True}
        ScopeControl(picker, "Applicant type", kind)
        ScopeControl(picker, "Applicant UTR", utr)
        picker.Controls.Add(partnerLabel)
        picker.Controls.Add(partnerUtr)
        ScopeControl(picker, "Tax year starting 6 April", year)
        picker.Controls.Add(openButton)
        ' The partner UTR box is shown or hidden as the applicant type changes. The call below
        ' sets its first state before the form is shown.
        AddHandler kind.SelectedIndexChanged, Sub() ScopeVisibility()
        ScopeVisibility()
        Dim appFields = Fields()
        Field(appFields, "Company or claimant name", applicant)
        Field(appFields, "Employer PAYE reference", paye)
        Field(appFields, "Address", address)
        Field(appFields, "Telephone", phone)
        identity.Controls.Add(appFields)

        ' The month dropdown starts empty. OpenOrChange fills it with the twelve month-end labels
        ' of the opened year, because those dates depend on the year.
        Dim month As New DataGridViewComboBoxColumn() With {.Name = "Month", .HeaderText = "Tax month ending", .Width = 110}
        receivedGrid.Columns.Add(month)
        Column(receivedGrid, "Contractor", "Paying contractor", 150)
        Column(receivedGrid, "Reference", "Statement or payment reference", 170)
        Column(receivedGrid, "Gross", "Gross excluding VAT (£)", 120)
        Column(receivedGrid, "Deducted", "CIS deducted (£)", 105)
        ' This column is only shown for partners, and ReadRecord only parses it for partners.
        Column(receivedGrid, "Share", "Agreed partner share (£)", 120)
        CheckColumn(receivedGrid, "Received", "Statement received")
        GridTab(incoming, receivedGrid, "Enter payments your business received from contractors. Record each statement or payment once. Tick Statement received when you have the document.")

        ' The payroll grid does not let users add or delete rows. OpenOrChange always loads
        ' exactly twelve rows, and ReadRecord reads rows 0 to 11 by index.
        Column(payrollGrid, "Month", "Tax month ending", 110, True)
        Column(payrollGrid, "A", "A  Net tax incl. outgoing CIS (£)", 160)
        Column(payrollGrid, "B", "B  Net NI (£)", 100)
        Column(payrollGrid, "EPS", "Filed EPS YTD (£)", 110)
        Column(payrollGrid, "Paid", "Actually paid (£)", 110)
        Column(payrollGrid, "Date", "Date paid (YYYY-MM-DD)", 155)
        CheckColumn(payrollGrid, "Reviewed", "Payroll reviewed")
        GridTab(payrollPage, payrollGrid, "Use payroll records. Column A includes CIS deducted from your subcontractors. Leave filed EPS and payments blank until you have the figures.")

        ' Every worksheet column is read-only. The first is 104 wide and the rest are 96, and each
        ' column's name is the same as its header text.
        For Each title In {"Month ending", "A  Net tax", "B  Net NI", "C  Liability", "D  Brought forward", "E  Suffered", "F  Available", "G  Set off", "H  Unused", "I  Tax on payslip", "J  NI on payslip", "K  Payslip total", "EPS expected YTD", "Filed less expected", "Paid less payslip"}
            Column(ledgerGrid, title, title, If(title = "Month ending", 104, 96), True)
        Next
        ' The month column is frozen so it stays in view while the wide worksheet is scrolled
        ' sideways.
        ledgerGrid.Columns(0).Frozen = True
        ledgerGrid.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
        For index = 1 To ledgerGrid.Columns.Count - 1
            ledgerGrid.Columns(index).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Next
        GridTab(ledgerPage, ledgerGrid, "Amounts are in pounds. Column H in April is the year-end excess. Differences compare entered filed EPS or actual payments with the worksheet.")

        Dim kindColumn As New DataGridViewComboBoxColumn() With {.Name = "Kind", .HeaderText = "Document type", .Width = 170}
        kindColumn.Items.AddRange({"Received payment statement", "Bank statement", "FPS or EPS", "Monthly CIS return", "Company Tax return", "Accounts", "Partner allocation", "Signed authority", "Other"})
        evidenceGrid.Columns.Add(kindColumn)
        Column(evidenceGrid, "Reference", "Document reference", 230)
        Column(evidenceGrid, "Path", "Linked local file", 430, True)
        Dim links As New FlowLayoutPanel() With {.Dock = DockStyle.Fill, .AutoSize = True}
        Dim linkButton As New Button() With {.Text = "Link file...", .AutoSize = True}, unlinkButton As New Button() With {.Text = "Unlink file", .AutoSize = True}
        AddHandler linkButton.Click, Sub() LinkEvidence()
        AddHandler unlinkButton.Click, Sub()
                                           ' Unlinking only blanks the Path cell and keeps the
                                           ' row. That cell change raises CellValueChanged, which
                                           ' marks the record changed.
                                           If evidenceGrid.CurrentRow IsNot Nothing AndAlso Not evidenceGrid.CurrentRow.IsNewRow Then evidenceGrid.CurrentRow.Cells("Path").Value = ""
                                       End Sub
        links.Controls.AddRange({linkButton, unlinkButton})
        GridTab(evidencePage, evidenceGrid, "List received statements, bank records and other evidence. Linking a local file lets you include a copy when you export.", links)

        Dim routeFields = Fields()
        exceptionChoice.Items.AddRange({"None", "Stopped trading", "Deductions taken after gross status"})
        Field(routeFields, "In-year company exception", exceptionChoice)
        Field(routeFields, "Returns", filed)
        Field(routeFields, "Contractor status", contractor)
        Field(routeFields, "Accounts", accounts)
        Field(routeFields, "Partners", agreement)
        Field(routeFields, "Review notes", notes)
        routePage.Controls.Add(routeFields)

        tabs.TabPages.AddRange({identity, incoming, payrollPage, ledgerPage, evidencePage, routePage})
        Dim commands As New FlowLayoutPanel() With {.Dock = DockStyle.Fill, .AutoSize = True}
        commands.Controls.AddRange({saveButton, ledgerButton, packButton})
        Dim layout As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .Padding = New Padding(10), .ColumnCount = 1, .RowCount = 5}
        layout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        layout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        layout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        layout.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        layout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        layout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        Dim roleSubtitle = If(claimMode,
            "Choose the claimant and tax year, then review the evidence for the repayment pack.",
            "Choose the company and tax year to reconcile the deductions on its statements.")
        layout.Controls.Add(GatewayPageStyle.CreateHeader(Text, roleSubtitle, If(claimMode, "reports", "workpapers")), 0, 0)
        picker.BackColor = GatewayPageStyle.Surface
        GatewayPageStyle.StyleButton(openButton, True)
        layout.Controls.Add(picker, 0, 1)
        layout.Controls.Add(tabs, 0, 2)
        layout.Controls.Add(status, 0, 3)
        layout.Controls.Add(commands, 0, 4)
        Controls.Add(layout)
        ' Each command runs through Guard, so any exception, including a validation failure from
        ' ReadRecord, becomes a message box instead of an unhandled error.
        AddHandler openButton.Click, Sub() Guard(AddressOf OpenOrChange)
        AddHandler saveButton.Click, Sub() Guard(AddressOf SaveRecord)
        AddHandler ledgerButton.Click, Sub() Guard(AddressOf ExportLedger)
        AddHandler packButton.Click, Sub() Guard(AddressOf ShowPack)
        AddHandler tabs.SelectedIndexChanged, Sub()
                                                  ' The worksheet is rebuilt every time its tab is
                                                  ' selected. This is skipped while loading, because
                                                  ' OpenOrChange removes and reinserts that tab during
                                                  ' a fill.
                                                  If Not loading AndAlso book IsNot Nothing AndAlso tabs.SelectedTab Is ledgerPage Then Guard(AddressOf RefreshLedger)
                                              End Sub
        For Each box As TextBox In {applicant, paye, address, phone, notes}
            AddHandler box.TextChanged, Sub() MarkChanged()
        Next
        For Each check As CheckBox In {filed, contractor, accounts, agreement}
            AddHandler check.CheckedChanged, Sub() MarkChanged()
        Next
        AddHandler exceptionChoice.SelectedIndexChanged, Sub() MarkChanged()
        ' The ledger grid is left out because it is only ever filled by code and never counts as
        ' an edit.
        For Each grid In {receivedGrid, payrollGrid, evidenceGrid}
            AddHandler grid.CellValueChanged, Sub() MarkChanged()
            AddHandler grid.RowsRemoved, Sub() MarkChanged()
            ' A checkbox cell keeps its click as a pending edit. Committing it at once makes
            ' CellValueChanged fire, and so MarkChanged runs on the click itself rather than when
            ' the user leaves the cell.
            AddHandler grid.CurrentCellDirtyStateChanged, AddressOf CommitCheckBoxEdit
        Next
        status.Text = "Open an applicant and tax year to begin."
    End Sub

    ''' <summary>
    ''' allowEntries lets the user add and delete rows. It is true only for the received-payments
    ''' and evidence grids.
    ''' </summary>
    Private Shared Function NewGrid(allowEntries As Boolean) As DataGridView
        Return New DataGridView() With {.Dock = DockStyle.Fill, .AllowUserToAddRows = allowEntries, .AllowUserToDeleteRows = allowEntries, .RowHeadersWidth = 29, .AutoGenerateColumns = False, .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize, .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders}
    End Function
    Private Shared Sub Column(grid As DataGridView, name As String, caption As String, width As Integer, Optional locked As Boolean = False)
        grid.Columns.Add(New DataGridViewTextBoxColumn() With {.Name = name, .HeaderText = caption, .Width = width, .ReadOnly = locked, .SortMode = DataGridViewColumnSortMode.NotSortable})
    End Sub
    Private Shared Sub CheckColumn(grid As DataGridView, name As String, caption As String)
        grid.Columns.Add(New DataGridViewCheckBoxColumn() With {.Name = name, .HeaderText = caption, .Width = 92, .SortMode = DataGridViewColumnSortMode.NotSortable})
    End Sub
    Private Shared Sub GridTab(page As TabPage, grid As DataGridView, instruction As String, Optional buttons As Control = Nothing)
        Dim layout As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 1, .RowCount = 3}
        layout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        layout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        layout.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        layout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        layout.Controls.Add(New Label() With {.Text = instruction, .AutoSize = True, .MaximumSize = New Size(920, 0), .Margin = New Padding(6)}, 0, 0)
        layout.Controls.Add(grid, 0, 1)
        If buttons IsNot Nothing Then layout.Controls.Add(buttons, 0, 2)
        page.Controls.Add(layout)
    End Sub
    ''' <summary>
    ''' Starts a two-column label-and-control table. Each Field call then adds one auto-sized row to
    ''' it.
    ''' </summary>
    Private Shared Function Fields() As TableLayoutPanel
        Dim table As New TableLayoutPanel() With {.Dock = DockStyle.Top, .AutoSize = True, .Padding = New Padding(10), .ColumnCount = 2}
        table.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        table.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        Return table
    End Function
    Private Shared Sub Field(table As TableLayoutPanel, caption As String, control As Control)
        ' The new row's index is the row count before the increment. On an empty table the first
        ' Field call therefore uses row 0.
        Dim row = table.RowCount
        table.RowCount += 1
        table.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        table.Controls.Add(New Label() With {.Text = caption, .AutoSize = True, .Anchor = AnchorStyles.Left}, 0, row)
        control.Dock = DockStyle.Fill
        ' The caption is also given as the control's accessible name, so screen readers announce
        ' it along with the field.
        control.AccessibleName = caption
        table.Controls.Add(control, 1, row)
    End Sub
    Private Shared Sub ScopeControl(panel As FlowLayoutPanel, caption As String, control As Control)
        panel.Controls.Add(New Label() With {.Text = caption, .AutoSize = True, .Margin = New Padding(5, 8, 2, 2)})
        control.AccessibleName = caption
        panel.Controls.Add(control)
    End Sub

    Private Sub Guard(work As Action)
        Try
            work()
        Catch ex As Exception
            ' GetBaseException shows the innermost message, so a wrapped validation or file error
            ' reads as its root cause.
            MessageBox.Show(Me, ex.GetBaseException().Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
    Private Sub UpdateCaption()
        Text = If(claimMode, "CIS repayment claim pack", "CIS132 deductions suffered")
        ' The year suffix is the last two digits of the next year. A StartYear of 2024 gives a
        ' title ending in "2024/25". The suffix is only added once a name has been entered.
        If book IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(book.Name) Then Text &= " - " & book.Name & " - " & book.StartYear & "/" & (book.StartYear + 1).ToString().Substring(2)
    End Sub
    Private Sub ScopeVisibility()
        partnerLabel.Visible = kind.Text = "Partner"
        partnerUtr.Visible = partnerLabel.Visible
    End Sub
    ''' <summary>
    ''' Ignores changes made while filling controls, and any made before a record is open.
    ''' </summary>
    Private Sub MarkChanged()
        If loading OrElse book Is Nothing Then Return
        changed = True
        status.Text = "Unsaved changes."
    End Sub
    Private Sub CommitCheckBoxEdit(sender As Object, e As EventArgs)
        Dim grid = DirectCast(sender, DataGridView)
        ' Only checkbox cells are committed here. Text cells keep the normal edit-until-leave
        ' behaviour.
        If grid.IsCurrentCellDirty AndAlso TypeOf grid.CurrentCell Is DataGridViewCheckBoxCell Then grid.CommitEdit(DataGridViewDataErrorContexts.Commit)
    End Sub

    Private Sub OpenOrChange()
        ' With a record open, the button closes it. This branch asks about unsaved work, then
        ' clears every control and unlocks the applicant and year fields so another record can be
        ' chosen.
        If book IsNot Nothing Then
            ' A Cancel answer keeps the current record open. If Yes is chosen and the save fails,
            ' the exception reaches Guard and the record also stays open.
            If Not MayLeave() Then Return
            book = Nothing
            UpdateCaption()
            tabs.Enabled = False
            saveButton.Enabled = False
            packButton.Enabled = False
            ledgerButton.Enabled = False
            kind.Enabled = True
            utr.Enabled = True
            partnerUtr.Enabled = True
            year.Enabled = True
            openButton.Text = "Open record"
            status.Text = "Choose the applicant and tax year, then open the record."
            ' loading is held across the clears so they do not mark a record that has just been
            ' closed as changed. The Finally block always releases it.
            loading = True
            Try
                For Each box In {applicant, address, phone, paye, notes}
                    box.Clear()
                Next
                For Each grid In {receivedGrid, payrollGrid, ledgerGrid, evidenceGrid}
                    grid.Rows.Clear()
                Next
                For Each check As CheckBox In {filed, contractor, accounts, agreement}
                    check.Checked = False
                Next
                exceptionChoice.SelectedIndex = 0
            Finally
                loading = False
            End Try
            Return
        End If
        ' A partnership UTR is only passed for partners. Every other applicant type passes an
        ' empty string.
        Dim selected = store.Load(kind.Text, utr.Text, If(kind.Text = "Partner", partnerUtr.Text, ""), CInt(year.Value))
        book = selected
        UpdateCaption()
        loading = True
        Try
            applicant.Text = book.Name
            paye.Text = book.Paye
            address.Text = book.Address
            phone.Text = book.Telephone
            notes.Text = book.Notes
            filed.Checked = book.ReturnsCurrent
            contractor.Checked = book.AlsoContractor
            accounts.Checked = book.AccountsReady
            agreement.Checked = book.PartnersAgree
            ' A blank stored exception is shown as "None". ReadRecord then saves the chosen text
            ' back, so "None" is what a re-saved record holds.
            exceptionChoice.SelectedItem = If(String.IsNullOrWhiteSpace(book.CompanyException), "None", book.CompanyException)
            Dim company = book.Kind = "Limited company"
            ' The payroll and worksheet tabs are removed and then reinserted only for companies.
            ' Inserting at positions 2 and 3 keeps them right after the received-deductions tab.
            For Each page As TabPage In {payrollPage, ledgerPage}
                If tabs.TabPages.Contains(page) Then tabs.TabPages.Remove(page)
            Next
            If company Then
                tabs.TabPages.Insert(2, payrollPage)
                tabs.TabPages.Insert(3, ledgerPage)
            End If
            ' Accounts apply only to sole traders and partners, and the partner agreement applies
            ' only to partners. The in-year exception, contractor status and PAYE reference apply
            ' only to companies.
            accounts.Enabled = Not company
            agreement.Enabled = book.Kind = "Partner"
            exceptionChoice.Enabled = company
            contractor.Enabled = company
            paye.Enabled = company
            receivedGrid.Columns("Share").Visible = book.Kind = "Partner"
            Dim monthColumn = DirectCast(receivedGrid.Columns("Month"), DataGridViewComboBoxColumn)
            monthColumn.Items.Clear()
            payrollGrid.Rows.Clear()
            receivedGrid.Rows.Clear()
            evidenceGrid.Rows.Clear()
            ledgerGrid.Rows.Clear()
            ' Twelve payroll rows are always built, even for applicants whose payroll tab is
            ' hidden, because ReadRecord reads rows 0 to 11 for every record.
            For month As Integer = 0 To 11
                Dim ending = book.MonthEnd(month + 1)
                Dim monthLabel = ending.ToString("d MMM yyyy", Globalization.CultureInfo.GetCultureInfo("en-GB"))
                monthColumn.Items.Add(monthLabel)
                Dim entered = book.Payroll(month)
                payrollGrid.Rows.Add(monthLabel, PoundsText(entered.NetTax), PoundsText(entered.NetNI), entered.EpsYtd, entered.Paid, entered.PaidDate, entered.Reviewed)
            Next
            For Each receipt In book.Payments
                ' receipt.Month runs from 1 to 12 and is matched to the label list by index. Month
                ' 1 uses item 0, the first label built above.
                receivedGrid.Rows.Add(monthColumn.Items(receipt.Month - 1), receipt.Contractor, receipt.Reference, PoundsText(receipt.Gross), PoundsText(receipt.Deducted), PoundsText(receipt.Share), receipt.Received)
            Next
            For Each item In book.Evidence
                evidenceGrid.Rows.Add(item.Kind, item.Reference, item.Path)
            Next
            tabs.Enabled = True
            ' A new record, shown by revision 0, opens on applicant details. A saved record opens
            ' on claim details in claim mode, and on received deductions otherwise.
            tabs.SelectedTab = If(book.Revision = 0, identity, If(claimMode, routePage, incoming))
            saveButton.Enabled = True
            packButton.Enabled = True
            ledgerButton.Enabled = company
            kind.Enabled = False
            utr.Enabled = False
            partnerUtr.Enabled = False
            year.Enabled = False
            openButton.Text = "Change record"
            status.Text = If(book.Revision = 0, "New local record.", "Loaded saved local record.")
            ' Cleared inside the loading block after every control is filled, so the fill itself
            ' never counts as an edit.
            changed = False
        Finally
            loading = False
        End Try
    End Sub

    ''' <summary>
    ''' Two fixed decimals with invariant formatting and no thousands separator. For example 1234.5
    ''' becomes "1234.50" and -3 becomes "-3.00".
    ''' </summary>
    Private Shared Function PoundsText(value As Decimal) As String
        Return value.ToString("0.00", Globalization.CultureInfo.InvariantCulture)
    End Function
    Private Shared Function Cell(row As DataGridViewRow, key As String) As String
        ' An empty cell holds Nothing, and Convert.ToString turns that into an empty string, so
        ' the Trim is always safe.
        Return Convert.ToString(row.Cells(key).Value, Globalization.CultureInfo.InvariantCulture).Trim()
    End Function
    ''' <summary>
    ''' Builds a fresh book from the on-screen controls instead of changing book in place. A failed
    ''' parse or validation therefore leaves the loaded record untouched. The identity fields and
    ''' revision come from the open book.
    ''' </summary>
    Private Function ReadRecord() As CisYearBook
        For Each grid In {receivedGrid, payrollGrid, evidenceGrid}
            ' EndEdit pushes any cell still being typed into the grid first. A false result means
            ' the edit could not be committed, and reading stops.
            If Not grid.EndEdit Then Throw New InvalidDataException("Complete the current grid edit.")
        Next
        Dim edited = CisYearBook.NewBook(book.Kind, book.Utr, book.PartnershipUtr, book.StartYear)
        edited.Revision = book.Revision
        edited.Name = applicant.Text.Trim()
        edited.Paye = paye.Text.Trim()
        edited.Address = address.Text.Trim()
        edited.Telephone = phone.Text.Trim()
        edited.Notes = notes.Text.Trim()
        edited.ReturnsCurrent = filed.Checked
        edited.AlsoContractor = contractor.Checked
        edited.AccountsReady = accounts.Checked
        edited.PartnersAgree = agreement.Checked
        edited.CompanyException = exceptionChoice.Text
        Dim months = DirectCast(receivedGrid.Columns("Month"), DataGridViewComboBoxColumn).Items
        For Each row As DataGridViewRow In receivedGrid.Rows
            If row.IsNewRow Then Continue For
            ' The month is the label's position plus one. An empty or unknown month cell gives
            ' IndexOf -1, so Month becomes 0, and that value is passed on to Validate.
            Dim payment As New CisReceivedPayment() With {.Month = months.IndexOf(row.Cells("Month").Value) + 1, .Contractor = Cell(row, "Contractor"),
                .Reference = Cell(row, "Reference"), .Gross = CisYearBook.Money(Cell(row, "Gross"), "incoming gross pay"),
                .Deducted = CisYearBook.Money(Cell(row, "Deducted"), "incoming deduction"), .Received = Convert.ToBoolean(row.Cells("Received").Value)}
            ' Share is only parsed for partners. For other applicant types any text left in the
            ' hidden column is ignored.
            If edited.Kind = "Partner" Then payment.Share = CisYearBook.Money(Cell(row, "Share"), "agreed partner share")
            edited.Payments.Add(payment)
        Next
        For month As Integer = 0 To 11
            Dim row = payrollGrid.Rows(month)
            Dim pay = edited.Payroll(month)
            pay.NetTax = CisYearBook.Money(Cell(row, "A"), "net tax")
            pay.NetNI = CisYearBook.Money(Cell(row, "B"), "net National Insurance")
            ' The filed EPS, paid amount and paid date are kept as raw text and not parsed here. A
            ' blank cell stays blank, which matches the payroll tab's instruction to leave them
            ' empty until known.
            pay.EpsYtd = Cell(row, "EPS")
            pay.Paid = Cell(row, "Paid")
            pay.PaidDate = Cell(row, "Date")
            pay.Reviewed = Convert.ToBoolean(row.Cells("Reviewed").Value)
        Next
        For Each row As DataGridViewRow In evidenceGrid.Rows
            If row.IsNewRow Then Continue For
            edited.Evidence.Add(New CisEvidenceItem() With {.Kind = Cell(row, "Kind"), .Reference = Cell(row, "Reference"), .Path = Cell(row, "Path")})
        Next
        ' Called last so the whole edited record is checked together. Any exception from it stops
        ' the save, the worksheet, the export or the pack that asked for the record.
        edited.Validate()
        Return edited
    End Function
    Private Sub SaveRecord()
        Dim edited = ReadRecord()
        ' book and changed are only updated after the store accepts the save. If the save throws,
        ' the old record and its unsaved flag stay as they were.
        store.Save(edited)
        book = edited
        UpdateCaption()
        changed = False
        ' The tax year ends on 5 April of StartYear + 1, so a 2024 record reports "year ending 5
        ' April 2025". The addition is done before the string concatenation.
        status.Text = "Saved " & book.Name & " for the year ending 5 April " & book.StartYear + 1 & "."
    End Sub

    Private Sub RefreshLedger()
        ' The grid is cleared before reading the record. If the input is invalid, the worksheet
        ' stays empty and Guard shows the error.
        ledgerGrid.Rows.Clear()
        Dim worksheet = ReadRecord().Calculate()
        For Each month As CisLedgerMonth In worksheet
            ledgerGrid.Rows.Add(month.Ending.ToString("d MMM yyyy", Globalization.CultureInfo.GetCultureInfo("en-GB")), PoundsText(month.A), PoundsText(month.B), PoundsText(month.C), PoundsText(month.D), PoundsText(month.E), PoundsText(month.F), PoundsText(month.G), PoundsText(month.H), PoundsText(month.I), PoundsText(month.J), PoundsText(month.K), PoundsText(month.Ytd), If(month.Variance.HasValue, PoundsText(month.Variance.GetValueOrDefault()), ""), If(month.PaidVariance.HasValue, PoundsText(month.PaidVariance.GetValueOrDefault()), ""))
        Next
        ' Item 11 is the twelfth and last month. The set-off figure is its Ytd less its unused H.
        ' For example, a Ytd of 1200.00 with H of 300.00 gives a set-off of 900.00.
        Dim deductions As Decimal = worksheet(11).Ytd
        status.Text = "Year deductions £" & PoundsText(deductions) & "    Set off £" & PoundsText(deductions - worksheet(11).H) & "    Year-end unused balance £" & PoundsText(worksheet(11).H) & If(changed, "    Unsaved changes.", "")
    End Sub
    Private Sub LinkEvidence()
        Using picker As New OpenFileDialog() With {.Title = "Link a local evidence file", .Filter = "All files (*.*)|*.*"}
            If picker.ShowDialog(Me) <> DialogResult.OK Then Return
            Dim current = evidenceGrid.CurrentRow
            ' With no real row selected, a new "Other" row is added with the file name as its
            ' reference, and the cursor goes to that reference for editing. Otherwise only the
            ' selected row's path is replaced.
            If current Is Nothing OrElse current.IsNewRow Then
                Dim index = evidenceGrid.Rows.Add("Other", Path.GetFileName(picker.FileName), picker.FileName)
                evidenceGrid.CurrentCell = evidenceGrid.Rows(index).Cells("Reference")
            Else
                current.Cells("Path").Value = picker.FileName
            End If
            ' Called directly so both branches mark the record changed, whatever events the grid
            ' raises for a row added by code.
            MarkChanged()
        End Using
    End Sub

    Private Sub ExportLedger()
        ' Switching to the worksheet tab and refreshing it shows the user the figures being
        ' exported. An invalid record fails here, before any file dialog opens.
        tabs.SelectedTab = ledgerPage
        RefreshLedger()
        ' The CSV is built from a fresh read of the controls, so unsaved edits are exported as
        ' shown on screen.
        Dim csv = CisClaimPack.LedgerCsv(ReadRecord())
        Using save As New SaveFileDialog() With {.Title = "Export the reviewed CIS132 worksheet", .Filter = "CSV files (*.csv)|*.csv", .FileName = "CIS132-" & book.Utr.Substring(6) & "-" & book.StartYear & ".csv"}
            If save.ShowDialog(Me) <> DialogResult.OK Then Return
            ' GetBytes never adds the byte-order mark the encoding names, so its preamble leads the file.
            Dim utf8 = New System.Text.UTF8Encoding(True), bytes = utf8.GetPreamble().Concat(utf8.GetBytes(csv)).ToArray()
            ' The bytes are prepared before the write, and the store's WriteAtomic only passes the
            ' output stream to this callback.
            CisYearStore.WriteAtomic(save.FileName, Sub(output) output.Write(bytes, 0, bytes.Length))
        End Using
    End Sub

    Private Sub ShowPack()
        ' The review text and the exported pack share one snapshot of the edits and one signing
        ' date, so the saved ZIP matches the text the user reviewed even if it is saved after
        ' midnight.
        Dim edited = ReadRecord(), signedOn = DateTime.Today, reviewText = CisClaimPack.Review(edited, signedOn)
        Using review As New Form() With {.Name = "CisRepaymentReview", .Text = "Review repayment pack", .Size = New Size(850, 640), .StartPosition = FormStartPosition.CenterParent}
            Dim reviewBox As New TextBox() With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical, .Dock = DockStyle.Fill, .Text = reviewText}
            Dim includeFiles As New CheckBox() With {.Text = "Include copies of linked evidence files", .AutoSize = True}
            Dim savePack As New Button() With {.Text = "Save ZIP...", .AutoSize = True}, closeButton As New Button() With {.Text = "Close", .AutoSize = True, .DialogResult = DialogResult.Cancel}
            Dim bar As New FlowLayoutPanel() With {.AutoSize = True, .Dock = DockStyle.Bottom}
            bar.Controls.AddRange({includeFiles, savePack, closeButton})
            review.Controls.Add(reviewBox)
            review.Controls.Add(bar)
            review.CancelButton = closeButton
            AddHandler savePack.Click, Sub()
                                           ' The save handler catches its own errors, so a failed
                                           ' write keeps the review window open. A successful save
                                           ' sets DialogResult, which closes it.
                                           Using save As New SaveFileDialog() With {.Title = "Save the reviewed CIS repayment working papers", .Filter = "ZIP archive (*.zip)|*.zip", .FileName = "CIS-repayment-" & edited.Utr.Substring(6) & "-" & edited.StartYear & ".zip"}
                                               If save.ShowDialog(review) <> DialogResult.OK Then Return
                                               Try
                                                   CisClaimPack.Export(edited, signedOn, save.FileName, includeFiles.Checked)
                                                   ' The pack is built from the on-screen edits, so the
                                                   ' status warns when those edits have not also been
                                                   ' saved to the record.
                                                   status.Text = "Saved local repayment pack." & If(changed, " The record has unsaved edits.", "")
                                                   review.DialogResult = DialogResult.OK
                                               Catch ex As Exception
                                                   MessageBox.Show(review, ex.GetBaseException().Message, "Unable to save pack", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                               End Try
                                           End Using
                                       End Sub
            review.ShowDialog(Me)
        End Using
    End Sub

    Private Function MayLeave() As Boolean
        ' A cell still being edited has not yet raised CellValueChanged. A dirty current cell
        ' therefore also counts as unsaved work.
        If Not changed AndAlso Not receivedGrid.IsCurrentCellDirty AndAlso Not payrollGrid.IsCurrentCellDirty AndAlso Not evidenceGrid.IsCurrentCellDirty Then Return True
        Select Case MessageBox.Show(Me, "Save changes to this applicant and tax year?", Text, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            Case DialogResult.Cancel
                Return False
            Case DialogResult.Yes
                ' A No answer falls through and returns True, which discards the edits. A failed
                ' save throws out of this function to its caller.
                SaveRecord()
        End Select
        Return True
    End Function
    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        Try
            ' The prompt only appears while a record is open. An exception from the save cancels
            ' the close and shows the error instead of losing the edits.
            If book IsNot Nothing AndAlso Not MayLeave() Then e.Cancel = True
        Catch ex As Exception
            e.Cancel = True
            MessageBox.Show(Me, ex.GetBaseException().Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        MyBase.OnFormClosing(e)
    End Sub
End Class
