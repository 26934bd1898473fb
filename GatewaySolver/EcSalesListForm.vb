Imports System.Globalization
Imports System.IO

''' <summary>VAT101 EC Sales List workflow form.</summary>
Public Class EcSalesListForm
    Inherits Form

    ''' <summary>
    ''' Holds the trader VAT number; the nine-character limit matches the nine-digit pattern the
    ''' profile dialog checks before saving.
    ''' </summary>
    Private ReadOnly vat As New TextBox With {.Name = "VatNumber", .MaxLength = 9}
    Private ReadOnly branch As New TextBox With {.Name = "Branch", .Text = "000", .MaxLength = 3}
    Private ReadOnly contactName As New TextBox With {.Name = "ContactName", .MaxLength = 35}
    Private ReadOnly frequency As New ComboBox With {.Name = "ReportingFrequency", .DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly period As New DateTimePicker With {.Name = "ReportingPeriod", .Format = DateTimePickerFormat.Custom, .CustomFormat = "MMMM yyyy", .ShowUpDown = True}
    Private ReadOnly environmentBox As New ComboBox With {.Name = "Environment", .DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly eligible As New CheckBox With {.Name = "ConfirmNorthernIreland", .Text = "I confirm qualifying movements of goods from &Northern Ireland to EU VAT-registered customers.", .AutoSize = True}
    ''' <summary>
    ''' Holds one sales line per row in column order country, customer, value, indicator, new
    ''' acquirer; CurrentDeclaration reads cells by that position, so the order of the headings
    ''' added in the constructor must not change.
    ''' </summary>
    Private ReadOnly grid As New DataGridView With {.Name = "SalesGrid", .AccessibleName = "Sales and call-off stock lines", .Dock = DockStyle.Fill, .AllowUserToAddRows = True, .AllowUserToDeleteRows = True, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill, .RowHeadersWidth = 30}
    Private ReadOnly outcome As New TextBox With {.Name = "Outcome", .AccessibleName = "Review, submission status and receipt", .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical, .Dock = DockStyle.Fill}
    Private ReadOnly review As New Button With {.Name = "ReviewDeclaration", .Text = "&Review declaration", .AutoSize = True}
    ''' <summary>
    ''' Starts disabled and is switched on only by ReviewList, so a list cannot be sent until it has
    ''' passed review.
    ''' </summary>
    Private ReadOnly submit As New Button With {.Name = "SubmitDeclaration", .Text = "&Submit reviewed list…", .AutoSize = True, .Enabled = False}
    Private ReadOnly resumeButton As New Button With {.Name = "ResumePoll", .Text = "Receipt or resume &poll", .AutoSize = True}
    ''' <summary>
    ''' Enabled only by ShowResult when a send ended in the "Outcome unknown" state.
    ''' </summary>
    Private ReadOnly recoverButton As New Button With {.Name = "RecoverVat101", .Text = "Recover &delivery", .AutoSize = True, .Enabled = False}
    ''' <summary>
    ''' Enabled only by ShowResult when the outcome reports that the receipt can be collected.
    ''' </summary>
    Private ReadOnly collectionButton As New Button With {.Name = "ConfirmCollection", .Text = "Confirm co&llection", .AutoSize = True, .Enabled = False}
    Private ReadOnly credentials As New Button With {.Name = "EcSalesProfile", .Text = "ECSL &profile…", .AutoSize = True}
    Private ReadOnly closeButton As New Button With {.Name = "CloseEcSalesList", .Text = "&Close", .AutoSize = True}
    ''' <summary>
    ''' The declaration that last passed ReviewList; Nothing means there is no current review, and
    ''' every edit, import, profile save or send attempt resets it.
    ''' </summary>
    Private reviewed As EcSalesDeclaration
    ''' <summary>
    ''' Set by SetBusy while background work runs; the handlers return early and the form refuses to
    ''' close while it is True.
    ''' </summary>
    Private busy As Boolean


    Public Sub New()
        Name = "EcSalesListForm"
        Text = "VAT101 EC Sales List"
        StartPosition = FormStartPosition.CenterParent
        AutoScaleMode = AutoScaleMode.Dpi
        Font = New Font("Segoe UI", 9.0!)
        ClientSize = New Size(918, 692)
        MinimumSize = New Size(750, 595)

        ' Nine rows: rows 0 to 5 size to content (the header spans 0 and 1), row 6 takes all spare
        ' height for the grid, row 7 is a fixed 83-pixel outcome box and row 8 holds the command
        ' buttons.
        Dim layout As New TableLayoutPanel With {.Dock = DockStyle.Fill, .Padding = New Padding(12), .ColumnCount = 1, .RowCount = 9}
        For index As Integer = 0 To 5 : layout.RowStyles.Add(New RowStyle(SizeType.AutoSize)) : Next
        layout.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
        layout.RowStyles.Add(New RowStyle(SizeType.Absolute, 83.0!))
        layout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        Controls.Add(layout)
        BackColor = GatewayPageStyle.Canvas

        Dim header = GatewayPageStyle.CreateHeader("EC Sales List", "Report goods supplied from Northern Ireland to EU VAT-registered customers.", "reports")
        layout.Controls.Add(header, 0, 0)
        layout.SetRowSpan(header, 2)

        ' Index 1 means quarterly everywhere the form builds or looks up a declaration, so the
        ' item order is significant.
        frequency.Items.AddRange({"Monthly", "Quarterly"}) : frequency.SelectedIndex = 0
        ' Index 0 is the test service; TestService reads the selection by position, so reordering
        ' these items would send to the wrong service.
        environmentBox.Items.AddRange({"HMRC test service (ETS)", "Live HMRC service"}) : environmentBox.SelectedIndex = 0
        ' Defaults to the previous month, and the picker shows only month and year.
        period.Value = Date.Today.AddMonths(-1)
        Dim fields As New TableLayoutPanel With {.AutoSize = True, .Dock = DockStyle.Top, .ColumnCount = 3, .RowCount = 4}
        fields.BackColor = GatewayPageStyle.Surface
        fields.Padding = New Padding(9, 5, 9, 8)
        fields.Margin = New Padding(0, 9, 0, 1)
        For index As Integer = 0 To 2 : fields.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.33!)) : Next
        AddField(fields, "Trader &VAT number", vat, 0, 0)
        AddField(fields, "Subsidiary / &branch", branch, 1, 0)
        AddField(fields, "&Contact name", contactName, 2, 0)
        AddField(fields, "Reporting &frequency", frequency, 0, 2)
        AddField(fields, "Period &ending", period, 1, 2)
        AddField(fields, "S&ervice", environmentBox, 2, 2)
        layout.Controls.Add(fields, 0, 2)
        layout.Controls.Add(eligible, 0, 3)

        Dim actions As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .AutoSize = True, .WrapContents = True}
        Dim import As New Button With {.Name = "ImportVat101Csv", .Text = "&Import CSV…", .AutoSize = True}
        Dim export As New Button With {.Name = "ExportVat101Csv", .Text = "E&xport CSV…", .AutoSize = True}
        For Each secondary In {import, export, credentials, resumeButton, recoverButton, collectionButton, closeButton, submit}
            GatewayPageStyle.StyleButton(secondary, False)
        Next
        GatewayPageStyle.StyleButton(review, True)
        actions.Controls.AddRange({import, export, credentials})
        layout.Controls.Add(actions, 0, 4)
        layout.Controls.Add(New Label With {.Text = "Indicators: 0 goods · 2 triangular trade · 4 stock moved · 5 stock returned · 6 new acquirer. Services (3) apply before 2021.", .AutoSize = True}, 0, 5)

        For Each heading In {"EU country", "Customer VAT number", "Value (£)", "Indicator", "New acquirer VAT number"}
            grid.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = heading, .Name = heading, .SortMode = DataGridViewColumnSortMode.NotSortable})
        Next
        grid.Columns(0).FillWeight = 65.0F : grid.Columns(2).FillWeight = 65.0F : grid.Columns(3).FillWeight = 52.0F
        GatewayPageStyle.StyleTable(grid)
        grid.RowTemplate.Height = 29
        grid.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        layout.Controls.Add(grid, 0, 6)
        layout.Controls.Add(outcome, 0, 7)

        Dim commands As New FlowLayoutPanel With {.AutoSize = True, .Dock = DockStyle.Fill, .WrapContents = True}
        commands.Controls.AddRange({review, submit, resumeButton, recoverButton, collectionButton, closeButton})
        layout.Controls.Add(commands, 0, 8)
        ' Numbers tab stops in the order the panels were added: header, fields, eligibility box,
        ' import/export row, indicator label, grid, outcome, commands.
        For index As Integer = 0 To layout.Controls.Count - 1 : layout.Controls(index).TabIndex = index : Next

        CancelButton = closeButton
        AddHandler closeButton.Click, Sub() Close()
        ' Cancels closing while background work is running, so the awaited result always has a
        ' live form to update.
        AddHandler FormClosing, Sub(sender, e) If busy Then e.Cancel = True
        ' Synchronous actions go through Guard so any exception becomes text in the outcome box
        ' instead of an unhandled error.
        AddHandler review.Click, Sub() Guard(AddressOf ReviewList)
        AddHandler import.Click, Sub() Guard(AddressOf ChooseImport)
        AddHandler export.Click, Sub() Guard(AddressOf ChooseExport)
        AddHandler credentials.Click, Sub() Guard(AddressOf EditProfile)
        ' The send and poll handlers are async and do their own error handling and busy state, so
        ' they are not wrapped in Guard.
        AddHandler submit.Click, AddressOf SubmitClick
        AddHandler resumeButton.Click, AddressOf ResumeClick
        AddHandler recoverButton.Click, AddressOf RecoverClick
        AddHandler collectionButton.Click, AddressOf CollectClick
        ' Any change to the header fields, the service, the period or the grid discards the
        ' current review and disables Submit.
        For Each editable In {vat, branch, contactName}
            AddHandler editable.TextChanged, Sub() InvalidateReview()
        Next
        AddHandler frequency.SelectedIndexChanged, Sub() InvalidateReview()
        AddHandler period.ValueChanged, Sub() InvalidateReview()
        AddHandler eligible.CheckedChanged, Sub() InvalidateReview()
        AddHandler environmentBox.SelectedIndexChanged, Sub() InvalidateReview()
        ' Invalidates as soon as a cell enters edit mode, before any value changes, so Submit is
        ' already off while the user is typing.
        AddHandler grid.CellBeginEdit, Sub() InvalidateReview()
        AddHandler grid.CellValueChanged, Sub() InvalidateReview()
        AddHandler grid.RowsRemoved, Sub() InvalidateReview()
        AddHandler grid.RowsAdded, Sub() InvalidateReview()
        outcome.Text = "Enter or import the declaration, select the reporting frequency and review the entries."
    End Sub

    Private Shared Sub AddField(ByVal panel As TableLayoutPanel, ByVal caption As String,
                                ByVal control As Control, ByVal column As Integer, ByVal row As Integer)
        ' Gives label and control adjacent tab stops ordered across then down: column 0 row 0 gets
        ' 0 and 1, column 2 row 0 gets 4 and 5, and column 0 row 2 gets 6 and 7.
        Dim label As New Label With {.Text = caption, .AutoSize = True, .TabIndex = row * 3 + column * 2}
        control.Dock = DockStyle.Fill
        ' Uses the caption without its mnemonic ampersand as the control's accessible name.
        control.AccessibleName = caption.Replace("&", "")
        control.TabIndex = label.TabIndex + 1
        panel.Controls.Add(label, column, row)
        panel.Controls.Add(control, column, row + 1)
    End Sub

    Private ReadOnly Property TestService As Boolean
        Get
            Return environmentBox.SelectedIndex = 0
        End Get
    End Property

    ''' <summary>
    ''' Runs an action and shows any exception in the outcome box through SafeFailure, so a failed
    ''' import, export, review or profile edit leaves the form usable.
    ''' </summary>
    Private Sub Guard(ByVal action As Action)
        Try
            action()
        Catch ex As Exception
            outcome.Text = EcSalesFiling.SafeFailure(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clears all post-review state, including the recover and collection buttons. The "changed"
    ''' notice appears only when a review actually existed, so an earlier message is not overwritten
    ''' needlessly.
    ''' </summary>
    Private Sub InvalidateReview()
        recoverButton.Enabled = False
        collectionButton.Enabled = False
        If reviewed IsNot Nothing Then outcome.Text = "The declaration has changed. Review the entries again."
        reviewed = Nothing
        submit.Enabled = False
    End Sub

    ''' <summary>
    ''' Builds a declaration from the current form state. EndEdit commits the cell being edited
    ''' first, so its pending text is included.
    ''' </summary>
    Private Function CurrentDeclaration() As EcSalesDeclaration
        grid.EndEdit()
        Dim declaration As New EcSalesDeclaration With {
            .VatNumber = vat.Text.Trim(), .Branch = branch.Text.Trim(), .Contact = contactName.Text.Trim(),
            .Year = period.Value.Year, .Month = period.Value.Month, .Quarterly = frequency.SelectedIndex = 1, .NorthernIreland = eligible.Checked}
        ' Skips the grid's blank new-entry row and any row whose cells are all empty after
        ' trimming. An empty cell reads as an empty string, and country and VAT numbers are
        ' upper-cased while value and indicator stay as typed.
        For Each entry As DataGridViewRow In grid.Rows
            If entry.IsNewRow Then Continue For
            Dim fields = entry.Cells.Cast(Of DataGridViewCell)().Select(
                Function(cell) Convert.ToString(cell.Value, CultureInfo.InvariantCulture).Trim()).ToArray()
            If fields.All(Function([field]) [field] = String.Empty) Then Continue For
            declaration.Lines.Add(New EcSalesLine With {
                .Country = fields(0).ToUpperInvariant(), .Customer = fields(1).ToUpperInvariant(), .Amount = fields(2),
                .Indicator = fields(3), .NewCustomer = fields(4).ToUpperInvariant()})
        Next
        Return declaration
    End Function

    ''' <summary>
    ''' Does nothing if the dialog is cancelled; the chosen file is passed to LoadCsvFile.
    ''' </summary>
    Private Sub ChooseImport()
        Using picker As New OpenFileDialog
            picker.Filter = "VAT101 CSV files (*.csv)|*.csv|All files (*.*)|*.*"
            picker.Title = "Import VAT101 sales list"
            If picker.ShowDialog(Me) = DialogResult.OK Then LoadCsvFile(picker.FileName)
        End Using
    End Sub

    ''' <summary>
    ''' Replaces the whole form contents with the file's declaration, reading it with the currently
    ''' selected frequency. Eligibility is always unticked, so the user must confirm it again before
    ''' review.
    ''' </summary>
    Friend Sub LoadCsvFile(ByVal path As String)
        Dim declaration = EcSalesDeclaration.ReadCsv(path, frequency.SelectedIndex = 1, False, Date.Today, False)
        vat.Text = declaration.VatNumber : branch.Text = declaration.Branch : contactName.Text = declaration.Contact
        ' Sets the period to the first day of the file's month and year; an out-of-range month
        ' throws, and Guard reports the error when the call comes from the import button.
        period.Value = New Date(declaration.Year, declaration.Month, 1) : eligible.Checked = False
        grid.Rows.Clear()
        For Each line In declaration.Lines
            grid.Rows.Add(line.Country, line.Customer, line.Amount, line.Indicator, line.NewCustomer)
        Next
        ' Called explicitly after the rows are reloaded, so any earlier review is always discarded
        ' and the import message below replaces the invalidation notice.
        InvalidateReview()
        outcome.Text = declaration.Lines.Count.ToString() + " lines imported. Confirm the reporting frequency and Northern Ireland eligibility before review."
    End Sub

    ''' <summary>
    ''' Validates before the save dialog opens, so an invalid list throws into Guard and nothing is
    ''' written. The suggested name is the year and a two-digit month, so month 3 gives "-03".
    ''' </summary>
    Private Sub ChooseExport()
        Dim declaration As EcSalesDeclaration = CurrentDeclaration()
        declaration.Validate(Date.Today, False)
        Using picker As New SaveFileDialog With {.Filter = "VAT101 CSV files (*.csv)|*.csv", .DefaultExt = "csv",
                                                 .FileName = "VAT101-" + declaration.Year.ToString() + "-" +
                                                 declaration.Month.ToString("00", CultureInfo.InvariantCulture) + ".csv", .Title = "Export VAT101 sales list"}
            If picker.ShowDialog(Me) <> DialogResult.OK Then Return
            declaration.WriteCsv(picker.FileName)
            outcome.Text = "The VAT101 CSV has been saved."
        End Using
    End Sub

    ''' <summary>
    ''' Invalidates first so that a validation failure leaves no reviewed declaration and Submit
    ''' stays off.
    ''' </summary>
    Private Sub ReviewList()
        InvalidateReview()
        Dim declaration As EcSalesDeclaration = CurrentDeclaration()
        declaration.Validate(Date.Today, True)
        ' Both counters start at zero because Nothing assigns the default value of a value type.
        Dim net As Decimal = Nothing, callOff As Integer = Nothing
        ' A line with an empty value counts as a call-off stock entry; other values are parsed
        ' with the invariant culture and summed. For example, values "100", "" and "250.40" give
        ' one call-off entry and £350 net after N0 rounding.
        For Each entry In declaration.Lines
            If entry.Amount = String.Empty Then callOff += 1 Else net += Decimal.Parse(entry.Amount, CultureInfo.InvariantCulture)
        Next
        reviewed = declaration
        ' Submit is offered only outside preview builds, and for the live service only when live
        ' sending is enabled.
        submit.Enabled = Not ReleaseConfiguration.IsPreview AndAlso (TestService OrElse EcSalesProtocol.LiveEnabled)
        outcome.Text = String.Format(CultureInfo.GetCultureInfo("en-GB"), "{0} ending {1:MMMM yyyy}. VAT {2}, branch {3}. {4} lines, including {5} call-off stock entries. Net sales £{6:N0}.",
                                     frequency.Text, period.Value, declaration.VatNumber, declaration.Branch, declaration.Lines.Count, callOff, net) +
                         Environment.NewLine + environmentBox.Text + ". "
        If Not submit.Enabled Then outcome.AppendText("Submission is unavailable in this installation.")
    End Sub

    Private Sub EditProfile()
        ' Preview builds start from an empty profile and never read the stored one.
        Dim profile As EcSalesProfile = If(ReleaseConfiguration.IsPreview, New EcSalesProfile, EcSalesStore.LoadProfile(TestService))
        Using dialog As New Form With {.Name = "EcSalesServiceProfile", .Text = "ECSL service profile — " + environmentBox.Text, .StartPosition = FormStartPosition.CenterParent, .ClientSize = New Size(465, 484), .AutoScaleMode = AutoScaleMode.Dpi, .MinimizeBox = False, .MaximizeBox = False, .Font = Font, .FormBorderStyle = FormBorderStyle.FixedDialog}
            Dim layout As New TableLayoutPanel With {.Dock = DockStyle.Fill, .Padding = New Padding(12), .ColumnCount = 1, .RowCount = 13}
            dialog.Controls.Add(layout) : dialog.BackColor = GatewayPageStyle.Canvas
            layout.Controls.Add(GatewayPageStyle.CreateHeader("EC Sales List profile", "Use the Government Gateway enrolment for this trader and service.", "reports"), 0, 0)
            Dim fields As New List(Of TextBox)
            Dim captions = {"Trader &VAT number", "Subsidiary / &branch", "Enrolment &postcode", "Gateway user &ID", "Gateway &password"}
            ' When no VAT number is stored, the VAT number and branch are prefilled from the main
            ' form. Otherwise the stored values are shown.
            Dim values = {If(profile.VatNumber = String.Empty, vat.Text, profile.VatNumber),
                          If(profile.VatNumber = String.Empty, branch.Text, profile.Branch), profile.Postcode, profile.SenderId, profile.Secret}
            For index As Integer = 0 To captions.Length - 1
                ' Labels take odd tab stops and text boxes even ones, and each text box sits in
                ' the row below its label: index 4 uses rows 9 and 10, leaving rows 11 and 12 for
                ' status and buttons.
                Dim label As New Label With {.Text = captions(index), .TabIndex = 2 * index + 1, .AutoSize = True}
                Dim field As New TextBox With {.Name = "Profile" + index.ToString(), .AccessibleName = captions(index).Replace("&", ""),
                                               .Text = values(index), .UseSystemPasswordChar = index = 4,
                                               .Dock = DockStyle.Top, .TabIndex = 2 * index + 2}
                layout.Controls.Add(label, 0, 1 + 2 * index)
                layout.Controls.Add(field, 0, 2 + 2 * index)
                fields.Add(field)
            Next
            Dim commands As New FlowLayoutPanel With {.AutoSize = True, .Dock = DockStyle.Fill}
            Dim saveProfile As New Button With {.Text = "&Save profile", .AutoSize = True, .Enabled = Not ReleaseConfiguration.IsPreview}
            Dim close As New Button With {.Text = "&Close", .DialogResult = DialogResult.Cancel, .AutoSize = True}
            GatewayPageStyle.StyleButton(saveProfile, True) : GatewayPageStyle.StyleButton(close, False)
            commands.Controls.AddRange({saveProfile, close})
            Dim status As New Label With {.Name = "ProfileStatus", .AccessibleName = "Profile validation", .AutoSize = True, .MaximumSize = New Size(410, 0), .ForeColor = GatewayPageStyle.HeaderText}
            layout.Controls.Add(status, 0, 11) : layout.Controls.Add(commands, 0, 12) : dialog.CancelButton = close
            ' Validates and saves the profile for the selected service, then closes the dialog by
            ' setting DialogResult. Any failure keeps the dialog open and shows the reason in the
            ' status label.
            AddHandler saveProfile.Click,
                Sub()
                    Try
                        ' Trims every field except the password, and upper-cases the postcode.
                        Dim updated As New EcSalesProfile With {.VatNumber = fields(0).Text.Trim(), .Branch = fields(1).Text.Trim(),
                                                                .Postcode = fields(2).Text.Trim().ToUpperInvariant(), .SenderId = fields(3).Text.Trim(), .Secret = fields(4).Text}
                        ' Requires exactly nine digits for the VAT number and three for the branch
                        ' before Verify and the store are called.
                        If Not EcSalesDeclaration.Matches(updated.VatNumber, "[0-9]{9}") OrElse Not EcSalesDeclaration.Matches(updated.Branch, "[0-9]{3}") Then Throw New InvalidDataException("Enter the nine-digit VAT number and three-digit branch.")
                        updated.Verify(New EcSalesDeclaration With {.VatNumber = updated.VatNumber, .Branch = updated.Branch})
                        EcSalesStore.SaveProfile(TestService, updated) : dialog.DialogResult = DialogResult.OK
                    Catch ex As Exception
                        status.Text = EcSalesFiling.SafeFailure(ex)
                    End Try
                End Sub
            ' In a single-line If, both statements after Then run only when the profile was saved,
            ' discarding any current review.
            If dialog.ShowDialog(Me) = DialogResult.OK Then InvalidateReview() : outcome.Text = "The ECSL profile for " + environmentBox.Text + " has been saved."
        End Using
    End Sub

    ''' <summary>
    ''' Sends the reviewed declaration in the background. The reviewed data and the service choice
    ''' are captured first, so later UI changes cannot alter what is sent.
    ''' </summary>
    Private Async Sub SubmitClick(ByVal sender As Object, ByVal e As EventArgs)
        ' Repeats the checks behind Submit's enabled state, so a stale click or a repeated click
        ' while busy does nothing.
        If busy OrElse reviewed Is Nothing OrElse ReleaseConfiguration.IsPreview OrElse (Not TestService AndAlso Not EcSalesProtocol.LiveEnabled) Then Return
        Dim reviewedData As EcSalesDeclaration = reviewed, test As Boolean = TestService
        Try
            Dim checked As EcSalesDeclaration = CurrentDeclaration()
            checked.Validate(Date.Today, True)
            ' Rebuilds the declaration from the form and compares its CSV text, frequency and
            ' eligibility with the reviewed copy. Any difference stops the send and asks for a new
            ' review.
            If reviewedData.CsvText() <> checked.CsvText() OrElse reviewedData.Quarterly <> checked.Quarterly OrElse reviewedData.NorthernIreland <> checked.NorthernIreland Then Throw New InvalidDataException("Review the amended declaration before submitting.")
            ' Loads the stored profile for the captured service and checks it against the reviewed
            ' declaration before the user is asked to confirm.
            Dim profile As EcSalesProfile = EcSalesStore.LoadProfile(test) : profile.Verify(reviewedData)
            ' The default button is No. Declining returns from inside the Try, which still runs
            ' Finally, so the review is discarded and must be repeated.
            If MessageBox.Show(Me, "Submit the reviewed VAT101 for " + period.Value.ToString("MMMM yyyy") + " to " + environmentBox.Text + "?",
                               "Confirm VAT101 submission", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Return
            SetBusy(True)
            ' The send runs on a worker thread while the form is disabled; ShowResult runs after
            ' the await, back on the form's thread.
            Dim result As EcSalesOutcome = Await Task.Run(Function() EcSalesFiling.Start(reviewedData, profile, EcSalesProtocol.Publisher, test, Nothing))
            ShowResult(result)
        Catch ex As Exception
            outcome.Text = EcSalesFiling.SafeFailure(ex)
        Finally
            SetBusy(False)
            ' Runs for every outcome, so each send attempt needs a fresh review before another
            ' submit.
            InvalidateAfterSend()
        End Try
    End Sub

    ''' <summary>
    ''' Clears the review and Submit but, unlike InvalidateReview, keeps the recover and collection
    ''' buttons and the outcome text set by ShowResult.
    ''' </summary>
    Private Sub InvalidateAfterSend()
        reviewed = Nothing : submit.Enabled = False
    End Sub

    Private Async Sub ResumeClick(ByVal sender As Object, ByVal e As EventArgs)
        If busy Then Return
        ' Reads the controls on the UI thread before Task.Run, because the worker must not touch
        ' them. The follow-up is identified only by VAT number, branch, period, frequency and
        ' service, without needing a review.
        Dim vatNumber As String = vat.Text.Trim(), branchNumber As String = branch.Text.Trim(),
            yearValue As Integer = period.Value.Year, monthValue As Integer = period.Value.Month,
            isQuarterly As Boolean = frequency.SelectedIndex = 1, isTest As Boolean = TestService
        Try
            SetBusy(True)
            Dim result As EcSalesOutcome = Await Task.Run(Function() EcSalesFiling.ResumePoll(vatNumber, branchNumber, yearValue, monthValue, isQuarterly, isTest, Nothing))
            ShowResult(result)
        Catch ex As Exception
            outcome.Text = EcSalesFiling.SafeFailure(ex)
        Finally
            SetBusy(False)
        End Try
    End Sub

    ''' <summary>
    ''' Retries delivery of the current grid contents with the stored profile for the selected
    ''' service. The declaration is read before the form is disabled.
    ''' </summary>
    Private Async Sub RecoverClick(ByVal sender As Object, ByVal e As EventArgs)
        If busy OrElse ReleaseConfiguration.IsPreview Then Return
        Try
            Dim current As EcSalesDeclaration = CurrentDeclaration(), test As Boolean = TestService
            Dim profile As EcSalesProfile = EcSalesStore.LoadProfile(test)
            SetBusy(True)
            Dim result As EcSalesOutcome = Await Task.Run(Function() EcSalesFiling.Recover(current, profile, test, Nothing))
            ShowResult(result)
        Catch ex As Exception
            outcome.Text = EcSalesFiling.SafeFailure(ex)
        Finally
            SetBusy(False)
        End Try
    End Sub

    Private Async Sub CollectClick(ByVal sender As Object, ByVal e As EventArgs)
        If busy OrElse ReleaseConfiguration.IsPreview Then Return
        ' Asks for confirmation before any work starts; the default button is No.
        If MessageBox.Show(Me, "Confirm collection of this saved receipt with HMRC? The declaration result stays on this computer.",
                           "Confirm VAT101 receipt collection", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Return
        Dim vatNumber As String = vat.Text.Trim(), branchNumber As String = branch.Text.Trim(),
            yearValue As Integer = period.Value.Year, monthValue As Integer = period.Value.Month,
            isQuarterly As Boolean = frequency.SelectedIndex = 1, isTest As Boolean = TestService
        Try
            SetBusy(True)
            Dim result As EcSalesOutcome = Await Task.Run(Function() EcSalesFiling.CollectReceipt(vatNumber, branchNumber, yearValue, monthValue, isQuarterly, isTest, Nothing))
            ShowResult(result)
        Catch ex As Exception
            outcome.Text = EcSalesFiling.SafeFailure(ex)
        Finally
            SetBusy(False)
        End Try
    End Sub

    ''' <summary>
    ''' Reflects a filing result in the buttons and outcome box. The states are matched by exact
    ''' text: "Outcome unknown" enables recovery and "Pending" adds the resume hint.
    ''' </summary>
    Private Sub ShowResult(ByVal value As EcSalesOutcome)
        ' Recovery and collection are enabled only outside preview builds and where the selected
        ' service may be used for sending.
        recoverButton.Enabled = Not ReleaseConfiguration.IsPreview AndAlso value.State = "Outcome unknown" AndAlso (TestService OrElse EcSalesProtocol.LiveEnabled)
        collectionButton.Enabled = Not ReleaseConfiguration.IsPreview AndAlso value.CanCollect AndAlso (TestService OrElse EcSalesProtocol.LiveEnabled)
        outcome.Text = value.State + ". " + value.Message
        If value.Collected Then outcome.AppendText(Environment.NewLine + "HMRC confirmed receipt collection.")
        ' Appends the declaration reference and receipt time only when a reference was returned.
        If value.Reference <> String.Empty Then outcome.AppendText(Environment.NewLine + "HMRC declaration reference " + value.Reference + ". Receipt time " + value.ReceiptTime + ".")
        If value.State = "Pending" Then outcome.AppendText(Environment.NewLine + "Use Receipt or resume poll after the HMRC waiting interval.")
    End Sub

    ''' <summary>
    ''' The form's only direct child is the main layout panel, so disabling it disables every
    ''' control. Children keep their own Enabled values, so Submit stays off after re-enabling if it
    ''' was off before.
    ''' </summary>
    Private Sub SetBusy(ByVal active As Boolean)
        busy = active
        For Each child As Control In Controls : child.Enabled = Not active : Next
        UseWaitCursor = active
    End Sub
End Class
