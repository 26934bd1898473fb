Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Globalization
Imports QuabeLio
Imports QuabeLio.ESS_Generic

Partial Public Class MonthlyReturn
    Inherits Form

    ''' <summary>
    ''' Runs once when the form opens. It scales the layout, adds the Earlier button and the
    ''' prepared-month label, fills the period list, and, if a resume is pending, restarts EasyBuild
    ''' polling. FormLoaded is set only after the period list is filled.
    ''' </summary>
    Private Sub MonthlyReturn_Load(ByVal sender As System.Object,
                                   ByVal e As System.EventArgs) Handles Me.Load
        ' The form is scaled by the ratio of screen DPI to the 96 DPI baseline, so at 144 DPI
        ' everything grows by 1.5.
        Using screenGraphics = CreateGraphics()
            Scale(screenGraphics.DpiX / 96.0F)
        End Using
        ' The Earlier button is built in code rather than in the designer, so its handler and
        ' position are set here.
        Dim chooseEarlierPeriod = New Button() With {
            .Name = "ChooseEarlierCisPeriod",
            .Text = "&Earlier…",
            .AccessibleName = "Choose an earlier CIS tax month"
        }
        ' Label, combo and Earlier button sit left to right on one row of GroupPanel2. The combo
        ' keeps its own height so its drop-down is not distorted.
        LabelX2.SetBounds(1, 8, 52, 24)
        cboMonthlyReturnPeriod.SetBounds(56, 10, 99, cboMonthlyReturnPeriod.Height)
        chooseEarlierPeriod.SetBounds(158, 6, 60, 28)
        ' Tab order puts the Earlier button straight after the period combo.
        chooseEarlierPeriod.TabIndex = cboMonthlyReturnPeriod.TabIndex + 1
        ' The combo text must be exactly yyyy-MM-dd. Any other form,
        ' including an empty value, shows a message instead of confirming a period.
        AddHandler chooseEarlierPeriod.Click, Sub() ConfirmComboPeriod()
        GroupPanel2.Controls.Add(chooseEarlierPeriod)
        ' The prepared-month note sits 8 pixels below the EasyBuild button on the same tab page.
        preparedMonth.SetBounds(12, btnDoCIS300_EasyBuild.Bottom + 8, 520, 24)
        preparedMonth.Text = "Choose a prepared CIS300 XML file to review its tax month."
        TabControlPanel1.Controls.Add(preparedMonth)
        CisGridLayout.SetReadableColumnWidths(dgvSubbies)
        ' The progress panel starts collapsed and is only reopened here when a pending resume
        ' restarts polling.
        exPanel_Progress.Expanded = False
        ' Resizing any of the three panels re-runs the layout. These handlers are not gated,
        ' unlike the form Layout handler below.
        AddHandler Panel3.Resize, Sub() ArrangeFilingControls()
        AddHandler Panel1.Resize, Sub() ArrangeFilingControls()
        AddHandler Panel2.Resize, Sub() ArrangeFilingControls()
        ' Layout events raised during Load are ignored until FormLoaded is True, so the explicit
        ' call on the next line does the first arrangement.
        AddHandler Layout, Sub(sender1, e1) If FormLoaded Then ArrangeFilingControls()
        ArrangeFilingControls()
        ' The setting is in seconds and the timer needs milliseconds, so 30 becomes 30000.
        EasyBuild_timePoll.Interval = My.Settings.PollIntervalSeconds _
            * 1000
        EasyBuild_timePoll.Enabled = False
        ' The combo is filled before FormLoaded is set. The SelectedIndex change it causes
        ' therefore does not raise the earlier-month warning.
        ShowAvailableMonthlyReturns()
        FormLoaded = True
        ' The resume path runs at most once, because the flag is cleared at the end. It disables
        ' both submit buttons while polling so a second submission cannot start.
        If _resumePending Then
            Dim pollSeconds As Integer
            ' The upper bound 2147483 is the largest whole number of seconds whose value in
            ' milliseconds still fits in an Integer. If the attribute holds no positive whole
            ' number in range, the settings interval stays as it is.
            If Integer.TryParse(CStr(_historyRecord.Attribute("pollSeconds")), pollSeconds) _
                AndAlso pollSeconds > 0 AndAlso pollSeconds <= 2147483 Then
                ' The saved value can only lengthen the interval. With a 30 second setting and
                ' pollSeconds 60, the interval becomes Max(30000, 60000) = 60000.
                EasyBuild_timePoll.Interval = Math.Max(EasyBuild_timePoll.Interval, pollSeconds * 1000)
            End If
            exPanel_Progress.Expanded = True
            btnDoCIS300.Enabled = False
            btnDoCIS300_EasyBuild.Enabled = False
            EasyBuild_timePoll.Enabled = True
            _resumePending = False
        End If
    End Sub

    Private Sub ConfirmComboPeriod()
        Dim period As DateTime
        If DateTime.TryParseExact(cboMonthlyReturnPeriod.Text, "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, period) Then
            ConfirmPeriod(period, False)
        Else
            ESSMessage(DialogType.DisplayOKOnly, "Check CIS tax month",
                "Enter the tax month as yyyy-mm-dd (e.g. 2007-05-05).", DialogImage.Stop)
        End If
    End Sub

    ''' <summary>
    ''' Hands the record and directory to CisRecoveryQueueForm.BeforeSend, with this form as owner,
    ''' and returns its answer unchanged.
    ''' </summary>
    Private Function BeforeRecoverySend(ByVal [record] As XElement, ByVal directory As String) As Boolean
        Return CisRecoveryQueueForm.BeforeSend(Me, [record], directory)
    End Function

    Private Sub ApplyGatewayCisFormColors()
        Panel3.BackColor = GatewayPageStyle.Surface
        ' Both gradient colours are set to the same surface colour so the tab page paints as a
        ' flat fill.
        TabControlPanel1.Style.BackColor1.Color = GatewayPageStyle.Surface
        TabControlPanel1.Style.BackColor2.Color = GatewayPageStyle.Surface
        lvwProgress.BackColor = GatewayPageStyle.Surface
        lvwProgress.ForeColor = GatewayPageStyle.Ink
        preparedMonth.ForeColor = GatewayPageStyle.HeaderText
    End Sub
    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object,
                                          ByVal e As System.EventArgs) _
                                          Handles chkShowAll.CheckedChanged
        ' Checking the box shows every column, including any hidden elsewhere. Unchecking hides
        ' only the three personal-name columns, so any other column shown by the check stays
        ' visible.
        If chkShowAll.Checked = True Then
            For Each oColumn As DataGridViewColumn In dgvSubbies.Columns
                oColumn.Visible = True
            Next
        Else
            dgvSubbies.Columns("FirstName").Visible = False
            dgvSubbies.Columns("SecondName").Visible = False
            dgvSubbies.Columns("Surname").Visible = False
        End If

    End Sub

    Private Sub cmdHelpOnline_Click(ByVal sender As System.Object,
                                    ByVal e As System.EventArgs) _
                                    Handles cmdHelpOnline.Click
        GatewayHelp.OpenArticle(Me, "file-a-cis300")
    End Sub

    Private Sub btnImport_GatewaySolver_Click(ByVal sender As System.Object,
                                              ByVal e As System.EventArgs) _
                                              Handles btnImport_GatewaySolver.Click
        Using dialog = New OpenFileDialog()
            dialog.Title = "Import CIS300 monthly return CSV"
            dialog.Filter = "CSV files (*.csv)|*.csv"
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Return
            ' The filter lists only CSV files, but a typed name can still point at an XML file.
            ' Such a file is turned away with a pointer to the EasyBuild tab.
            If String.Equals(IO.Path.GetExtension(dialog.FileName), ".xml", StringComparison.OrdinalIgnoreCase) Then
                ESSMessage(DialogType.DisplayOKOnly, "Cannot import XML file",
                    "To import a monthly return in EasyBuild XML format, select the EasyBuild tab.",
                    DialogImage.Stop)
                Return
            End If
            ' Any import failure is shown with its own message text; the grid keeps whatever the
            ' importer had already written to it.
            Try
                ImportCSV(dialog.FileName)
            Catch ex As Exception
                ESSMessage(DialogType.DisplayOKOnly, "Unable to import monthly return CSV", ex.Message, DialogImage.Stop)
            End Try
        End Using
    End Sub

    Private Sub ImportEasyBuildCIS300XML(ByVal XMLfilename As String)
        Try
            Dim document As New Xml.XmlDocument()
            document.Load(XMLfilename)
        Catch ex As Exception
            ReportException(ex)
            ESSMessage(DialogType.DisplayOKOnly, "Unable to import the selected file", "Unable to import file. " _
                       & vbCrLf & vbCrLf & "The error was: " & ex.Message,
                       DialogImage.Stop)
            Return
        End Try
    End Sub

    Private Sub ImportCSV(ByVal CSVfileName As String)

        ' The wait cursor is restored in Finally even when the import throws, and the exception
        ' still reaches the click handler that reports it.
        Cursor = Cursors.WaitCursor
        Try
            ' The two settings are passed straight through. The callback lets CisCsv ask the user
            ' whether to keep records that lack a tax treatment status.
            CisCsv.ImportMonthlyReturn(dgvSubbies, CSVfileName, My.Settings.StripFirstLine, My.Settings.StripQuotes, AddressOf AcceptMissingTaxTreatments)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the user answers Yes. A count of 3 reads "3 subcontractor record(s)
    ''' need a tax treatment status…".
    ''' </summary>
    Private Function AcceptMissingTaxTreatments(ByVal count As Integer) As Boolean
        Return ESSMessage(DialogType.DisplayYesNo, "Missing tax treatment status", CStr(count) &
            " subcontractor record(s) need a tax treatment status. Import these records and correct the status in the grid?",
            DialogImage.Question) = DialogResult.Yes
    End Function

    Private Sub ExportCSV(ByVal CSVfileName As String)
        Cursor = Cursors.WaitCursor
        Try
            ' The same wait-cursor pattern as import; export errors propagate to the button
            ' handler.
            CisCsv.ExportMonthlyReturn(dgvSubbies, CSVfileName)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnExport_GatewaySolver_Click(ByVal sender As System.Object,
                                              ByVal e As System.EventArgs) _
                                              Handles btnExport_GatewaySolver.Click
        Using dialog = New SaveFileDialog()
            dialog.Title = "Export CIS300 monthly return CSV"
            dialog.Filter = "CSV files (*.csv)|*.csv"
            ' With AddExtension set, a name typed without an extension gets ".csv" added.
            dialog.AddExtension = True
            dialog.FileName = "Gateway_Solver_CIS300_Export.csv"
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Return
            Try
                ExportCSV(dialog.FileName)
            Catch ex As Exception
                ESSMessage(DialogType.DisplayOKOnly, "Unable to export monthly return CSV", ex.Message, DialogImage.Stop)
            End Try
        End Using
    End Sub

    Private Function IsRowFilled(ByVal oRow As DataGridViewRow) As Boolean
        Dim filled As Boolean = CBool(oRow.Cells("TotalPaymentsMade").Value.ToString().Trim() +
                     oRow.Cells("TotalAmountDeducted").Value.ToString().Trim())
    End Function

    ''' <summary>
    ''' Deletes all rows from the dgvSubbies DataGridView
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object,
                              ByVal e As System.EventArgs)
        dgvSubbies.Rows.Clear()
    End Sub

    ''' <summary>
    ''' Work out which monthly returns are available for filing
    ''' </summary>
    Private Sub ShowAvailableMonthlyReturns()
        LogThis("frmMonthlyReturnWizard.ShowAvailableMonthlyReturns IN")
        cboMonthlyReturnPeriod.Items.Clear()
        ' A new list replaces the old one on each call, so repeated calls do not pile up periods.
        PossiblePeriods = New ArrayList
        ' Period 1 starts 06 April
        ' Period 2 starts 06 May
        Dim startMonth As Integer = 0
        ' The loop runs from startMonth to -1, giving 28 earlier months normally or 102 when
        ' ancient returns are allowed. Entries are added oldest first.
        If My.Settings.AllowAncientCIS300 Then
            startMonth = -102
        Else
            startMonth = -28
        End If
        For month As Integer = startMonth To -1

            PossiblePeriods.Add(CurrentIRPeriod(DateAdd(DateInterval.Month, month, Now)))
        Next month

        ' Add the option to file CIS300 for this month.
        ' For now add the option to do just this month and the following 3 months
        PossiblePeriods.Add(CurrentIRPeriod(Now))
        ' With the current month added just above, these three lines give four entries from now
        ' on. The normal list therefore holds 28 + 4 = 32 periods.
        PossiblePeriods.Add(CurrentIRPeriod(DateAdd(DateInterval.Month, 1, Now)))
        PossiblePeriods.Add(CurrentIRPeriod(DateAdd(DateInterval.Month, 2, Now)))
        PossiblePeriods.Add(CurrentIRPeriod(DateAdd(DateInterval.Month, 3, Now)))

        ' Add the available months to combobox

        Dim ComboMonth As Integer
        ' Combo indexes match PossiblePeriods indexes because items are added in the same order.
        ' If more than one entry equals the current period, the last match stays selected.
        For ComboMonth = 0 To PossiblePeriods.Count - 1

            cboMonthlyReturnPeriod.Items.Add(PossiblePeriods.Item(ComboMonth))
            ' Select the current period
            If PossiblePeriods.Item(ComboMonth) = CurrentIRPeriod(Now) Then
                cboMonthlyReturnPeriod.SelectedIndex = ComboMonth
            End If
        Next ComboMonth
        LogThis("frmMonthlyReturnWizard.ShowAvailableMonthlyReturns OUT")
    End Sub

    ''' <summary>
    ''' Clear any error text associated with a row in dgvSubbies
    ''' </summary>
    Private Sub dgvSubbies_CellEndEdit(ByVal sender As System.Object,
                                       ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
                                       Handles dgvSubbies.CellEndEdit
        ' CellValidating cancels on bad input and keeps the cell in edit. This line therefore runs
        ' only after an accepted value, and only then clears that row's error text.
        dgvSubbies.Rows(e.RowIndex).ErrorText = String.Empty
        Return

    End Sub

    ''' <summary>
    ''' Note: This works on any row of any cell
    ''' </summary>
    Private Sub dgvSubbies_CellValidating(ByVal sender As System.Object,
                                          ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) _
                                          Handles dgvSubbies.CellValidating

        ' Columns with an empty Case accept any value. Only the tax treatment status, the three
        ' money columns and VerificationNumber can cancel the edit.
        Select Case dgvSubbies.Columns(e.ColumnIndex).Name

            Case "InternalRef"

            Case "FirstName"

            Case "SecondName"

            Case "Surname"

            Case "TradingName"

            Case "UTR"

            Case "NINO"

            Case "CRN"
                If String.IsNullOrEmpty(e.FormattedValue.ToString()) Then
                    ' Nothing to validate
                End If

            Case "TaxTreatmentStatus"

                ' An empty status sets the row error and keeps the user in the cell until a status
                ' is chosen.
                If String.IsNullOrEmpty(e.FormattedValue.ToString()) Then
                    dgvSubbies.Rows(e.RowIndex).ErrorText = "Please select a tax treatment status"
                    e.Cancel = True
                End If

            Case "TotalPaymentsMade", "TotalAmountDeducted", "DirectCostofMaterials"

                ' Every row must have a numeric (or empty) value in this cell

                If dgvSubbies.Rows(e.RowIndex).IsNewRow Then ' Do not try to validate the new row placeholder

                Else
                    Try
                        ' The return value is discarded; only an InvalidDataException counts as a
                        ' failure here. Its message becomes the row error and the edit is
                        ' cancelled.
                        ReturnHistory.FilingMoney(Convert.ToString(e.FormattedValue), False)
                    Catch ex As InvalidDataException
                        dgvSubbies.Rows(e.RowIndex).ErrorText = ex.Message
                        e.Cancel = True
                    End Try
                End If

            Case "VerificationNumber"

                ' StartsWith is case-sensitive, so "V1234" passes and "v1234" is rejected. An
                ' empty value is accepted.
                If String.IsNullOrEmpty(e.FormattedValue.ToString()) Then
                    ' Nothing to validate
                ElseIf e.FormattedValue.ToString().StartsWith("V") Then

                Else
                    dgvSubbies.Rows(e.RowIndex).ErrorText = "Verificaton Number must start with the letter V"
                    e.Cancel = True
                End If

        End Select

        Return

    End Sub


    ''' <remarks>Shows a dialog in which you can enter a date to use as the return period</remarks>
    Private Sub ButtonX1_Click(ByVal sender As System.Object,
                               ByVal e As System.EventArgs)
        ' The entered text is not checked here. The Earlier button later parses it strictly as
        ' yyyy-MM-dd, and a cancelled InputBox leaves the combo text empty.
        cboMonthlyReturnPeriod.Text = InputBox("Format: yyyy-mm-dd (e.g. 2007-05-05)",
                                               "Enter Override Period")
    End Sub

    Private Sub btnValidateGrid_Click(ByVal sender As System.Object,
                                      ByVal e As System.EventArgs) _
                                      Handles btnValidateGrid.Click
        ' Uses the default showSuccess, so a clean grid shows the success message; the result is
        ' not used here.
        ValidateGrid()
        Return
    End Sub

    ''' <summary>
    ''' Assemble subcontractor name from parts
    ''' </summary>
    Private Function ReadSubcontractornameFromRow(ByVal Row As DataGridViewRow,
                                                  ByVal IncludeInternalRef As Boolean) As String
        Dim FirstName As String = ""
        Dim SecondName As String = ""
        Dim Surname As String = ""
        Dim InternalRef As String = ""
        Dim TradingName As String = ""


        If Row.Cells("InternalRef").Value Is Nothing Then
            InternalRef = ""
        Else
            InternalRef = Row.Cells("InternalRef").Value
        End If

        If Row.Cells("FirstName").Value Is Nothing Then
            FirstName = ""
        Else
            FirstName = Row.Cells("FirstName").Value
        End If

        If Row.Cells("SecondName").Value Is Nothing Then
            SecondName = ""
        Else
            SecondName = Row.Cells("SecondName").Value
        End If

        If Row.Cells("Surname").Value Is Nothing Then
            Surname = ""
        Else
            Surname = Row.Cells("Surname").Value
        End If

        If Row.Cells("TradingName").Value Is Nothing Then
            TradingName = ""
        Else
            TradingName = Row.Cells("TradingName").Value
        End If

        If IncludeInternalRef Then
            Return InternalRef & " " & FirstName & " " & SecondName & " " & Surname & " " & TradingName
        Else
            Return FirstName & " " & SecondName & " " & Surname & " " & TradingName
        End If

    End Function

    ''' <summary>
    ''' Validate grid before saving
    ''' Checks for :
    ''' Periods with no numbers
    ''' Strings in numeric fields
    ''' Invalid (but not missing) UTR, NINO, verification numbers
    ''' Warn user
    ''' 
    ''' Will return true if grid validates
    ''' Otherwise returns false 
    ''' </summary>
    Private Function ValidateGrid(Optional showSuccess As Boolean = True) As Boolean
        ' EndEdit commits the cell being edited and returns False when CellValidating cancels it.
        ' In that case nothing else is checked.
        If Not dgvSubbies.EndEdit() Then
            MessageBox.Show(Me, "Complete the current grid edit before checking the return.",
                "Check monthly return grid")
            Return False
        End If

        Dim CIS300ValidationErrors As New CIS300ValidationErrors

        ' Check all required fields have correct data
        For Each Row As DataGridViewRow In dgvSubbies.Rows

            If Row.IsNewRow Then Continue For

            ' Amount checks stop at the first bad cell, in row order and then payments, materials,
            ' deductions. The method returns False without showing any errors collected for
            ' earlier rows.
            For Each columnName In {"TotalPaymentsMade", "DirectCostofMaterials", "TotalAmountDeducted"}
                Dim formCell = Row.Cells(columnName)
                Try
                    GridFilingAmount(formCell)
                Catch invalid As InvalidDataException
                    ' The cell is made current only when visible, because setting CurrentCell to a
                    ' hidden cell throws.
                    If formCell.Visible Then dgvSubbies.CurrentCell = formCell
                    dgvSubbies.Focus()
                    MessageBox.Show(Me, invalid.Message, "Check monthly return grid",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return False
                End Try
            Next

            ' Check Tax Treatment Status
            If Row.Cells("TaxTreatmentStatus").Value Is Nothing Then
                ' Only a Nothing value is flagged; an empty string in the status cell passes this
                ' check.
                AddValidationError(CIS300ValidationErrors, "Invalid: Tax Treatment Status",
                                   "The tax treatment status is not valid. Must be one of 'gross', 'net', 'unmatched'. " & vbCrLf & vbCrLf &
                                   "The affected subcontractor is: " & vbCrLf & ReadSubcontractornameFromRow(Row, True))
            End If

            ' Check trading name  or first name/surname 
            ' A subcontractor must have *either a Trading Name OR First Name and Surname*

            If String.IsNullOrWhiteSpace(Convert.ToString(Row.Cells("TradingName").Value)) _
                AndAlso Convert.ToString(Row.Cells("FirstName").Value).Trim() + Convert.ToString(
                    Row.Cells("Surname").Value).Trim() = "" Then
                ' An error is added only when the trading name is blank and the first name and
                ' surname, trimmed and joined, are empty too.
                AddValidationError(CIS300ValidationErrors, "A subcontractor is missing a name",
                                   "All subcontractors must have a Trading Name OR a personal name (First Name/Surname)." & vbCrLf & vbCrLf &
                                   "The affected subcontractor is: " & vbCrLf & ReadSubcontractornameFromRow(Row, True))
            End If


            ' Check UTR
            If Convert.ToString(Row.Cells("UTR").Value).Trim() <> "" Then
                ' The validator returns the string "True" on success; any other string is used as
                ' the error detail. A blank UTR is skipped.
                Dim UTRErrorDetail As String = CISQSValidate.ValidateCIS300_UTR(CStr(Row.Cells("UTR").Value))
                If UTRErrorDetail <> "True" Then
                    AddValidationError(CIS300ValidationErrors, "A subcontractor has an invalid UTR ('" &
                                       Convert.ToString(Row.Cells("UTR").Value).Trim() & "')",
                                       UTRErrorDetail)
                End If
            End If

            ' Check CRN
            If CISQSValidate.ValidateCIS300_CRN(Convert.ToString(Row.Cells("CRN").Value)) <> "True" Then
                AddValidationError(CIS300ValidationErrors, "A subcontractor has an invalid CRN", "The affected subcontractor is: " & vbCrLf &
                                   ReadSubcontractornameFromRow(Row, True))
            End If

            ' Check verification number
            If Row.Cells("VerificationNumber").Value <> "" Then

            End If

        Next

        ' With no errors, the success message shows unless showSuccess is False. Either way the
        ' final Return gives True.
        If CIS300ValidationErrors.Count = 0 Then
            If Not showSuccess Then Return True
            ESSMessage(DialogType.DisplayOKOnly, "No obvious errors found",
                       "No obvious errors have been found when checking your data for common mistakes. However a stricter check is performed by HM Revenue & Customs on submission and any subtle errors might be picked up at this stage.",
                       DialogImage.Information)

        ElseIf CIS300ValidationErrors.Count > 10 Then
            If ESSMessage(DialogType.DisplayYesNo, "There are more than 10 detected errors",
                          "Do you want to see them all, or only the first five?" & vbCrLf & vbCrLf &
                          "Yes: Show me the first five errors" & vbCrLf & vbCrLf & "No: Show me all the errors now",
                          DialogImage.Stop) = DialogResult.Yes Then
                ' The index starts at 1 and is incremented after each message, so the loop exits
                ' after the fifth error.
                Dim index As Integer = 1
                For Each Error1 As CIS300ValidationError In CIS300ValidationErrors
                    ESSMessage(DialogType.DisplayOKOnly, Error1.ErrorTitle, Error1.ErrorText, DialogImage.Warning)
                    index += 1
                    If index > 5 Then
                        Exit For
                    End If
                Next
            Else
                For Each Error2 As CIS300ValidationError In CIS300ValidationErrors
                    ESSMessage(DialogType.DisplayOKOnly, Error2.ErrorTitle, Error2.ErrorText, DialogImage.Warning)
                Next
            End If
        Else
            For Each Error3 As CIS300ValidationError In CIS300ValidationErrors
                ESSMessage(DialogType.DisplayOKOnly, Error3.ErrorTitle, Error3.ErrorText, DialogImage.Warning)
            Next
        End If

        ' True only when no errors were collected; amount failures have already returned False
        ' above.
        Return (CIS300ValidationErrors.Count = 0)
    End Function

    Private Shared Function GridFilingAmount(ByVal cell As DataGridViewCell) As Decimal
        ' Row numbers are shown 1-based, so RowIndex 2 in the Total Payments column reads "Monthly
        ' return grid row 3, <header text>. ".
        Dim location As String = "Monthly return grid row " & (cell.RowIndex + 1).ToString(CultureInfo.InvariantCulture) & ", " & cell.OwningColumn.HeaderText & ". "
        Dim text As String = Convert.ToString(cell.Value)
        ' A blank amount is rejected, so a zero must be typed in rather than left empty.
        If String.IsNullOrWhiteSpace(text) Then
            Throw New InvalidDataException(location & "Enter the amount, including zero where appropriate.")
        End If
        Try
            ' The second argument is True for payments and materials and False only for the
            ' deduction column. A parse failure is rethrown with the grid location added and the
            ' original kept as the inner exception.
            Return ReturnHistory.FilingMoney(text, cell.OwningColumn.Name <> "TotalAmountDeducted")
        Catch invalid As InvalidDataException
            Throw New InvalidDataException(location & "Enter a non-negative amount below £100,000,000, using pounds and up to two decimal places.", invalid)
        End Try
    End Function

    ' Convenience function to build and add a validation error
    Private Sub AddValidationError(ByRef CIS300ValidationErrors As CIS300ValidationErrors,
                                   ByVal ErrorTitle As String, ByVal ErrorTExt As String)
        ' Each call adds one new error object carrying the given title and text, in the order the
        ' checks run.
        Dim CIS300ValidationError As New CIS300ValidationError

        With CIS300ValidationError
            .ErrorText = ErrorTExt
            .ErrorTitle = ErrorTitle
            CIS300ValidationErrors.Add(CIS300ValidationError)
        End With

        CIS300ValidationError = Nothing

        Return

    End Sub

    Private Sub btnImport_EasybuildCIS300_Click(ByVal sender As System.Object,
                                                ByVal e As System.EventArgs) _
                                                Handles btnImport_EasybuildCIS300.Click
        ' Only an existing file chosen with OK is passed on. ImportEasyBuildCIS300XML catches and
        ' reports its own load errors.
        Try

            Dim XMLFileName As String = ""
            Using fd = New OpenFileDialog()
                fd.Title = "Please browse to the location of your Easybuild CIS300 .XML file"
                fd.Filter = "Easybuild XML files (*.xml)|*.xml"

                'set up a reference to a file and check it exists
                If (fd.ShowDialog() = DialogResult.OK) Then
                    XMLFileName = fd.FileName
                    ' The existence check skips import if the file vanished between choosing it
                    ' and this line.
                    If File.Exists(XMLFileName) Then
                        'import the file
                        ImportEasyBuildCIS300XML(XMLFileName)
                    End If
                End If
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub btnLoad_Click(ByVal sender As System.Object,
                              ByVal e As System.EventArgs) _
                              Handles btnLoad.Click

    End Sub

    Private Sub cboMonthlyReturnPeriod_SelectedValueChanged(ByVal Sender As System.Object,
                                                            ByVal e As System.EventArgs) _
                                                            Handles cboMonthlyReturnPeriod.SelectedValueChanged
        ' The warning needs the form loaded, no reviewed-month selection in progress and a
        ' selected item. DateDiff counts calendar-month boundaries, so a January period checked in
        ' March gives 2 and triggers it.
        If FormLoaded AndAlso Not selectingReviewedMonth AndAlso cboMonthlyReturnPeriod.SelectedItem IsNot Nothing AndAlso
            CInt(DateDiff(DateInterval.Month, CDate(cboMonthlyReturnPeriod.SelectedItem), Now)) >= 2 Then
            ESSMessage(DialogType.DisplayOKOnly, "Earlier CIS tax month",
                "Check return history for this contractor and period. An accepted return requires its supported correction route. Return history and amendments can prepare a local draft.",
                DialogImage.Alert)
        End If
    End Sub

    Private Sub BtnImportDataFromMSSQL_Click(ByVal sender As Object,
                                             ByVal e As EventArgs) _
                                             Handles btnImportDataFromMSSQL.Click
        ' The SQL import dialog is modal, owned by this form, and disposed when the Using block
        ' ends.
        Using imp As SqlImportInformationForm = New SqlImportInformationForm(Sub(address) DesktopLinks.Open(Me, address))
            imp.ShowDialog(Me)
        End Using
    End Sub

End Class
