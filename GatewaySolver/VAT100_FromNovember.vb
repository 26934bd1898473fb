Imports System.Xml
Imports QuabeLio
Imports Gateway_Solver.Globals
Imports Gateway_Solver.XMLCreation
Public Class VAT100_FromNovember
    ''' <summary>
    ''' Queue of returns waiting to be sent. The binding source and grid show it, and batch mode
    ''' reaches into it by position through VATDeclarationRowCounter, so the order of items here is
    ''' the order in which a batch run sends them.
    ''' </summary>
    Dim VAT100s As New VAT100s
    ''' <summary>
    ''' Chooses between two modes. When False, the timer polls the grid's current return and a
    ''' finished poll stops the timer. When True, the timer follows VATDeclarationRowCounter and a
    ''' finished poll calls TransmitNextVATRow to send the next return.
    ''' </summary>
    Dim transmitAllRows As Boolean = False
    ''' <summary>
    ''' Poll budget for the return being waited on. PollRow takes one per call, and
    ''' TransmitVATDeclaration and the timer's "continue waiting" branches reset it to MaxPollTimes.
    ''' The tick acts on it once it reaches zero or below.
    ''' </summary>
    Dim pollAttemptsLeft As Integer = My.Settings.MaxPollTimes
    Dim currentVATReturnRegistrationNumber As String
    ''' <summary>
    ''' Index into VAT100s of the return a batch run is working on. TransmitNextVATRow adds one
    ''' before sending, and the timer treats any value equal to or above the queue's count as the
    ''' end of the job.
    ''' </summary>
    Dim VATDeclarationRowCounter As Long = 0
    ''' <summary>
    ''' Sits between VAT100s and dgvCompany. Its Current item is the return that go, the Generate
    ''' XML button and the non-batch timer tick act on, and RemoveCurrent deletes through it.
    ''' </summary>
    Dim VATDeclarationRequest_BindingSource As New BindingSource

    Private Sub VAT100_FromNovember_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Stops the timer so no tick tries to poll and write to controls while the form is
        ' closing.
        timer_Poll.Stop()
    End Sub

    Private Sub VAT100_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The XML preview button is hidden on every load, so its handler only runs if something
        ' makes it visible again.
        btnDevGenerateXML.Visible = False
        ' Automatic calculation is turned on only here; ImportCSV turns it off once any row is
        ' imported.
        VAT100Page.AutomaticValueCalculation = True
        Databind()
    End Sub

    ''' <summary>
    ''' Builds one VAT100 from what is on VAT100Page and queues it. Company name and registration
    ''' number always come from the settings, so a typed-in return belongs to the single configured
    ''' company, whereas imported rows carry their own.
    ''' </summary>
    Private Sub btnAddNewVATReturn1_Click(sender As Object, e As EventArgs) Handles btnAddNewVATReturn1.Click
        Dim tmpVATDeclarationRequest As New VAT100()
        With tmpVATDeclarationRequest
            ' Box values are copied as the displayed text, formatting included; GenerateReturnXML
            ' strips pound signs and commas later.
            .Box1_VATDueOnOutputs = VAT100Page.VaT100Item1.Value_Calculated.Text
            .Box2_VATDueOnECAcquisitions = VAT100Page.VaT100Item2.Value_Calculated.Text
            .Box3_TotalVAT = VAT100Page.VaT100Item3.Value_Calculated.Text
            .Box4_VATReclaimedOnInputs = VAT100Page.VaT100Item4.Value_Calculated.Text
            .Box5_NetVAT = VAT100Page.VaT100Item5.Value_Calculated.Text
            .Box6_NetSalesAndOutputs = VAT100Page.VaT100Item6.Value_Calculated.Text
            .Box7_NetPurchasesAndInputs = VAT100Page.VaT100Item7.Value_Calculated.Text
            .Box8_NetECSupplies = VAT100Page.VaT100Item8.Value_Calculated.Text
            .Box9_NetECAcquisitions = VAT100Page.VaT100Item9.Value_Calculated.Text
            .AASBalancingPayment = AASBalancingPayment.Text
            ' FinalReturn is only ever set to "Yes" here; when the box is unchecked the property
            ' keeps whatever VAT100 starts with.
            If VAT100Page.chkFinalReturn.Checked = True Then
                .FinalReturn = "Yes"
            End If
            If Not VAT100Page.VATPeriod.IsEmpty Then
                ' Periods are stored as year and month text, so any day in the third month of a
                ' year becomes "yyyy-03". An empty picker gives "", which
                ' ShowVATFormForSelectedCompanyRow treats as "clear the picker".
                .VATPeriod = Format(VAT100Page.VATPeriod.Value, "yyyy") & "-" & Format(VAT100Page.VATPeriod.Value, "MM")
            Else
                .VATPeriod = ""
            End If
            If Not VAT100Page.PeriodFrom.IsEmpty Then
                .VATPeriodFrom = Format(VAT100Page.PeriodFrom.Value, "yyyy") & "-" & Format(VAT100Page.PeriodFrom.Value, "MM")
            Else
                .VATPeriodFrom = ""
            End If
            If Not VAT100Page.PeriodTo.IsEmpty Then
                .VATPeriodEnd = Format(VAT100Page.PeriodTo.Value, "yyyy") & "-" & Format(VAT100Page.PeriodTo.Value, "MM")
            Else
                .VATPeriodEnd = ""
            End If
            .CompanyName = My.Settings.CompanyName
            .VATRegistrationNumber = My.Settings.VATReg
        End With
        VAT100s.Add(tmpVATDeclarationRequest)
    End Sub
    ''' <summary>
    ''' Rebuilds the grid's four columns and rebinds it to the queue. It runs on load and after
    ''' every import.
    ''' </summary>
    Sub Databind()
        Me.Cursor = Cursors.WaitCursor
        ' Clearing first keeps repeated calls from stacking duplicate columns.
        dgvCompany.Columns.Clear()
        VATDeclarationRequest_BindingSource.DataSource = VAT100s
        ' With AutoGenerateColumns off, only the four columns added below appear, whatever other
        ' properties VAT100 exposes.
        dgvCompany.AutoGenerateColumns = False
        dgvCompany.DataSource = VATDeclarationRequest_BindingSource
        Dim col As New DataGridViewTextBoxColumn()
        ' DataPropertyName must match the VAT100 property name exactly. Name is what ColourGrid,
        ' PollRow and CellValueChanged look cells up by. Those callers use upper-case names such
        ' as "SUBMISSION_STATUS", which still resolve because DataGridView matches column names
        ' without regard to case.
        col.DataPropertyName = "CompanyName"
        col.Name = "CompanyName"
        col.Width = 140
        col.HeaderText = "Company"
        dgvCompany.Columns.Add(col)


        col = New DataGridViewTextBoxColumn()
        col.DataPropertyName = "VATRegistrationNumber"
        col.Name = "VATRegistrationNumber"
        col.HeaderText = "VAT Reg No."
        dgvCompany.Columns.Add(col)

        col = New DataGridViewTextBoxColumn()
        col.DataPropertyName = "Submission_Status"
        col.Name = "Submission_Status"
        col.HeaderText = "Submission Status"
        col.Width = 130
        dgvCompany.Columns.Add(col)

        col = New DataGridViewTextBoxColumn()
        col.DataPropertyName = "Correlation_ID"
        col.Name = "Correlation_ID"
        col.HeaderText = "Correlation/Ticket ID"
        dgvCompany.Columns.Add(col)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnRemoveSelectedVATreturn1_Click(sender As Object, e As EventArgs) Handles btnRemoveSelectedVATreturn1.Click
        ' Needs a current item; BindingSource.RemoveCurrent throws when the queue is empty or
        ' nothing is positioned. The clearing below only resets the on-screen form and leaves
        ' every other queued return untouched.
        VATDeclarationRequest_BindingSource.RemoveCurrent()
        VATDeclarationRequest_BindingSource.EndEdit()
        'clear the data on screen
        VAT100Page.VaT100Item1.Value_Calculated.Text = ""
        VAT100Page.VaT100Item2.Value_Calculated.Text = ""
        VAT100Page.VaT100Item3.Value_Calculated.Text = ""
        VAT100Page.VaT100Item4.Value_Calculated.Text = ""
        VAT100Page.VaT100Item5.Value_Calculated.Text = ""
        VAT100Page.VaT100Item6.Value_Calculated.Text = ""
        VAT100Page.VaT100Item7.Value_Calculated.Text = ""
        VAT100Page.VaT100Item8.Value_Calculated.Text = ""
        VAT100Page.VaT100Item9.Value_Calculated.Text = ""

        ' Resetting the pickers makes them report empty again, so an Add straight after a Remove
        ' stores blank periods.
        VAT100Page.PeriodTo.Value = Nothing
        VAT100Page.PeriodFrom.Value = Nothing
        VAT100Page.VATPeriod.Value = Nothing
        VAT100Page.chkFinalReturn.Checked = False
        AASBalancingPayment.Text = ""

    End Sub

    ''' <summary>
    ''' Lets the user pick several CSV files and imports each one in turn into the same queue. The
    ''' grid is rebuilt in Finally so that returns already added show even when a later step fails.
    ''' </summary>
    Private Sub btnImportVATFiles_Click(sender As Object, e As EventArgs) Handles btnImportVATFiles.Click
        Try
            Using VATCSVFileToOpenDialog As New System.Windows.Forms.OpenFileDialog
                With VATCSVFileToOpenDialog
                    .Title = "Please browse to the location of your VAT 100 .CSV file(s)"
                    .Filter = "VAT 100 CSV files (*.csv)|*.csv"
                    .Multiselect = True
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        For Each filePath As String In VATCSVFileToOpenDialog.FileNames
                            ' Paths that no longer exist by the time they are read are skipped
                            ' silently.
                            If System.IO.File.Exists(filePath) Then
                                ImportCSV(filePath)
                            End If
                        Next
                    End If
                End With
            End Using
        Catch Ex As Exception
            Throw Ex
        Finally
            ' Runs after every file has been processed, so one rebuild covers all of them.
            Databind() 'refresh the page, which now contains our new values, in the same style as the VAT100 figures
        End Try
    End Sub
    ''' <summary>
    ''' Reads one return per CSV row with a fixed layout: 0 internal ID, 1 company, 2 VAT number, 3
    ''' final-return flag, 4–6 period, from and to, 7–11 boxes 1–5, 12–15 boxes 6–9, 16 AAS payment.
    ''' Any exception, such as a row with fewer than 17 fields, ends this file at that row; rows
    ''' already queued stay queued.
    ''' </summary>
    Sub ImportCSV(ByVal FileName As String)
        Dim Reader As Microsoft.VisualBasic.FileIO.TextFieldParser = Nothing
        Try
            Me.Cursor = Cursors.WaitCursor
            LogThis("Reading VAT file")
            Dim CurrentLine() As String
            Dim HaveStrippedFirstLine As Boolean = False

            ' TextFieldParser treats quoted fields as single values by default, so a quoted
            ' "£1,234" stays one field instead of splitting at its comma.
            Reader = New Microsoft.VisualBasic.FileIO.TextFieldParser(FileName)
            Reader.SetDelimiters(",")
            While (Reader.EndOfData <> True)
                ' With StripFirstLine on, the first pass through the loop reads one row and throws
                ' it away, then reads the next. A file that holds only a header row reaches
                ' ReadFields with nothing left, and what follows is handled by the Catch below.
                If My.Settings.StripFirstLine = True Then
                    'If we've already stripped the first line then do nothing, go on and run the code.
                    If HaveStrippedFirstLine = False Then
                        HaveStrippedFirstLine = True
                        CurrentLine = Reader.ReadFields()
                    End If
                End If
                CurrentLine = Reader.ReadFields()
                ' A header row that was not stripped stops reading this file. Rows read before it
                ' stay in the queue, and the remaining files still go through.
                If CurrentLine(0).ToUpper.Contains("COMPANYID") Then
                    ESS_Generic.ESSMessage(ESS_Generic.DialogType.OK_Only, "Import error. Import stopped.", "Read unexpected 'COMPANYID' in first line of import file. Please set 'strip header row from CSV import'", ESS_Generic.DialogImage.Stop_Red, "", "")
                    Exit While
                End If
                ' Only columns 1 to 9 decide emptiness. A row whose fields 1–9 are all blank is
                ' skipped with a warning even if it holds box 4 onwards in columns 10–16, and a
                ' row with fewer than 10 fields throws here instead.
                If CurrentLine(1) & CurrentLine(2) & CurrentLine(3) & CurrentLine(4) & CurrentLine(5) & CurrentLine(6) & CurrentLine(7) & CurrentLine(8) & CurrentLine(9) = "" Then
                    ESS_Generic.ESSMessage(ESS_Generic.DialogType.OK_Only, "WARNING: Empty lines imported", "One (or more) of the lines of data imported are empty. Ignoring the empty line", ESS_Generic.DialogImage.Default_Notification, "", "")
                Else
                    ' Switched off before any imported return can be shown on VAT100Page, and only
                    ' VAT100_Load switches it back on.
                    VAT100Page.AutomaticValueCalculation = False
                    Dim tmpVATDeclarationRequest As New VAT100()
                    tmpVATDeclarationRequest.InternalCompanyID = CurrentLine(0)
                    tmpVATDeclarationRequest.CompanyName = CurrentLine(1)
                    tmpVATDeclarationRequest.VATRegistrationNumber = CurrentLine(2)
                    tmpVATDeclarationRequest.FinalReturn = CurrentLine(3)
                    tmpVATDeclarationRequest.VATPeriod = CurrentLine(4)
                    tmpVATDeclarationRequest.VATPeriodFrom = CurrentLine(5)
                    tmpVATDeclarationRequest.VATPeriodEnd = CurrentLine(6)
                    ' Boxes 1–5 keep pence. VB's FormatCurrency rounds to two places in the
                    ' current culture's currency form, so "1234.5" becomes "£1,234.50" under a UK
                    ' culture.
                    tmpVATDeclarationRequest.Box1_VATDueOnOutputs = FormatCurrency(CurrentLine(7), 2)
                    tmpVATDeclarationRequest.Box2_VATDueOnECAcquisitions = FormatCurrency(CurrentLine(8), 2)
                    tmpVATDeclarationRequest.Box3_TotalVAT = FormatCurrency(CurrentLine(9), 2)
                    tmpVATDeclarationRequest.Box4_VATReclaimedOnInputs = FormatCurrency(CurrentLine(10), 2)
                    ' Removing "-" turns a negative net VAT into its unsigned amount when the
                    ' culture writes negatives with a minus sign; "-12" becomes "£12.00".
                    tmpVATDeclarationRequest.Box5_NetVAT = FormatCurrency(CurrentLine(11), 2).Replace("-", "")
                    ' Boxes 6–9 and the AAS payment go through the whole-pound formatter instead
                    ' of FormatCurrency, matching the split GenerateReturnXML uses when it builds
                    ' the message.
                    tmpVATDeclarationRequest.Box6_NetSalesAndOutputs = FormatMonetaryValue_WholePounds(CurrentLine(12))
                    tmpVATDeclarationRequest.Box7_NetPurchasesAndInputs = FormatMonetaryValue_WholePounds(CurrentLine(13))
                    tmpVATDeclarationRequest.Box8_NetECSupplies = FormatMonetaryValue_WholePounds(CurrentLine(14))
                    tmpVATDeclarationRequest.Box9_NetECAcquisitions = FormatMonetaryValue_WholePounds(CurrentLine(15))
                    tmpVATDeclarationRequest.AASBalancingPayment = FormatMonetaryValue_WholePounds(CurrentLine(16))
                    VAT100s.Add(tmpVATDeclarationRequest)
                End If
            End While
        Catch Ex As Exception
            ESS_Generic.ESSMessage(ESS_Generic.DialogType.OK_Only, "An unhandled exception occurred while importing VAT file", Ex.ToString, ESS_Generic.DialogImage.Default_Error, "", "")
        Finally
            ' Runs on every exit path. The count covers the whole queue, including earlier files
            ' and typed-in returns, because nothing clears VAT100s between imports.
            LogLineToScreenAndFile("Subtotal of records imported so far...   Total VAT100 returns: " & VAT100s.Count)
            dgvCompany.ClearSelection()
            If Reader IsNot Nothing Then Reader.Close()
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Adds a timestamped line to the progress list and passes the text on to LogThis. Text
    ''' containing "ERROR" turns red. Text containing "SUCCES" turns green, which catches both
    ''' SUCCESS and SUCCESSFUL. The ERROR test runs first, so "SUCCESS WITH ERROR" is red.
    ''' </summary>
    Sub LogLineToScreenAndFile(ByVal Text As String)
        Dim lvw As New ListViewItem(CStr(Now))
        lvw.SubItems.Add(Text)
        If Text.ToUpper.Contains("ERROR") Then
            lvw.ForeColor = Color.Red
            lvw.SubItems(1).ForeColor = Color.Red
        ElseIf Text.ToUpper.Contains("SUCCES") Then
            lvw.ForeColor = Color.Green
            lvw.SubItems(1).ForeColor = Color.Green
        End If
        With lvwProgress
            .Items.Add(lvw)
            'ensure that the listview is scrolled to the bottom
            lvw = Nothing
            ' Scrolling to the newest item keeps the latest message visible while a batch runs.
            .Items(.Items.Count - 1).EnsureVisible()
            LogThis(Text)
        End With

    End Sub
    ''' <summary>
    ''' Copies every log line, time and message separated by tabs, into a text viewer. Nothing is
    ''' written to disk by this handler itself.
    ''' </summary>
    Private Sub btnDumpLogToFile_Click(sender As Object, e As EventArgs) Handles btnDumpLogToFile.Click
        Dim FinalTextToDisplay As String = "Time" & vbTab & vbTab & "Message" & vbCrLf & vbCrLf
        Using DumpText As New QuabeLio.TextDisplayer
            For Each Item As ListViewItem In lvwProgress.Items
                FinalTextToDisplay = FinalTextToDisplay & Item.Text & vbTab & vbTab & Item.SubItems(1).Text & vbCrLf
            Next
            DumpText.DisplayText = FinalTextToDisplay
            DumpText.ShowDialog()
        End Using
    End Sub

    Private Sub btnDumpErrorsToFile_Click(sender As Object, e As EventArgs) Handles btnDumpErrorsToFile.Click
        Dim FinalTextToDisplay As String = "Log entries containing the keyword: 'ERROR'. For more detail, export the full log and search through it manually" & vbCrLf & vbCrLf
        FinalTextToDisplay = FinalTextToDisplay & "Date" & vbTab & "Error"
        For Each Item As ListViewItem In lvwProgress.Items
            ' Matches "ERROR" in any case inside the message column only; the time column is never
            ' searched.
            If Item.SubItems(1).Text.ToUpper.Contains("ERROR") Then
                FinalTextToDisplay = FinalTextToDisplay & vbCrLf & Item.Text & vbTab & Item.SubItems(1).Text
            End If
        Next
        Using DumpErrorText As New QuabeLio.TextDisplayer
            DumpErrorText.DisplayText = FinalTextToDisplay
            DumpErrorText.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Shows the selected grid row's return on VAT100Page. Both the selection and cell-click
    ''' handlers call it. Blank period strings clear the matching pickers, and the final-return
    ''' box is ticked only when FinalReturn is "Yes".
    ''' </summary>
    Private Sub ShowVATFormForSelectedCompanyRow()
        'get the company details as held in the VATDeclarationRequest class, which is held and bound to the grid
        Dim SelectedRow As DataGridViewRow = dgvCompany.CurrentRow
        ' CurrentRow is Nothing while the grid is being rebuilt or has no selection, and the
        ' new-row placeholder has no bound item.
        If SelectedRow Is Nothing OrElse SelectedRow.IsNewRow Then Return
        ' TryCast gives Nothing for anything that is not a VAT100, and then nothing on screen
        ' changes.
        Dim DeclarationToDisplay As VAT100 = TryCast(SelectedRow.DataBoundItem, VAT100)
        If DeclarationToDisplay IsNot Nothing Then
            'we have a valid VAT declaration to display
            Me.Cursor = Cursors.WaitCursor 'have to be aware of setting .Cursor and .UseWaitCursor at the same time
            Try
                With VAT100Page
                    .VaT100Item1.BoxValue = DeclarationToDisplay.Box1_VATDueOnOutputs
                    .VaT100Item2.BoxValue = DeclarationToDisplay.Box2_VATDueOnECAcquisitions
                    .VaT100Item3.BoxValue = DeclarationToDisplay.Box3_TotalVAT
                    .VaT100Item4.BoxValue = DeclarationToDisplay.Box4_VATReclaimedOnInputs
                    .VaT100Item5.BoxValue = DeclarationToDisplay.Box5_NetVAT
                    .VaT100Item6.BoxValue = DeclarationToDisplay.Box6_NetSalesAndOutputs
                    .VaT100Item7.BoxValue = DeclarationToDisplay.Box7_NetPurchasesAndInputs
                    .VaT100Item8.BoxValue = DeclarationToDisplay.Box8_NetECSupplies
                    .VaT100Item9.BoxValue = DeclarationToDisplay.Box9_NetECAcquisitions
                    If DeclarationToDisplay.VATPeriod <> "" Then .VATPeriod.Value = CDate(DeclarationToDisplay.VATPeriod) Else .VATPeriod.Value = Nothing
                    If DeclarationToDisplay.VATPeriodFrom <> "" Then .PeriodFrom.Value = CDate(DeclarationToDisplay.VATPeriodFrom) Else .PeriodFrom.Value = Nothing
                    If DeclarationToDisplay.VATPeriodEnd <> "" Then .PeriodTo.Value = CDate(DeclarationToDisplay.VATPeriodEnd) Else .PeriodTo.Value = Nothing
                    .chkFinalReturn.Checked = (DeclarationToDisplay.FinalReturn = "Yes")
                End With
            Catch Ex As Exception
                ' A failure such as CDate on text that is not a date stops the remaining
                ' assignments. Fields already filled stay filled.
                ESS_Generic.ESSMessage(ESS_Generic.DialogType.OK_Only, "Error displaying VAT form", Ex.ToString, ESS_Generic.DialogImage.Exclamation, "", "")
            Finally
                Me.Cursor = Cursors.Default 'have to be aware of setting .Cursor and .UseWaitCursor at the same time
            End Try
        End If
    End Sub
    Private Sub btnDevGenerateXML_Click(sender As Object, e As EventArgs) Handles btnDevGenerateXML.Click
        Try
            ' The preview always uses the binding source's current item, not necessarily the
            ' highlighted row.
            Dim ReturnDetails As VAT100 = CType(VATDeclarationRequest_BindingSource.Current, VAT100)
            Dim XMLString As String = GenerateReturnXML(ReturnDetails)
            Using DumpXMLToDeveloper As New QuabeLio.TextDisplayer
                DumpXMLToDeveloper.DisplayText = XMLString
                DumpXMLToDeveloper.ShowDialog()
            End Using
        Catch ex As Exception
            ' Every failure gets this one message, including having no current item, which leaves
            ' ReturnDetails as Nothing.
            ESS_Generic.ESSMessage(ESS_Generic.DialogType.OK_Only, "Unable to generate XML for selected company", "An error occurred whilst attempting to generate the XML message for the selected company. Have you selected a company?", ESS_Generic.DialogImage.Exclamation, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Turns one queued return into the signed submission XML. Each box is reformatted, then has
    ''' pound signs and thousands commas removed, so "£1,234.50" becomes "1234.50". Boxes 1–5 keep
    ''' pence and boxes 6–9 are whole pounds. The message is then serialised, given its IRmark, and
    ''' has the declaration namespace added by text replacement.
    ''' </summary>
    Private Function GenerateReturnXML(ByVal VAT100 As VAT100) As String
        Dim VATDeclFromNovemberReturn As New VATDeclaration_FromNovemberReturn(VAT100.VATPeriod)
        Dim FinalXML As String = ""
        ' The same TestMode setting also picks the test or live URL in TransmitVATDeclaration, so
        ' the message flag and the endpoint always agree.
        VATDeclFromNovemberReturn.GatewayTest = My.Settings.TestMode

        VATDeclFromNovemberReturn.VATDeclaration = New VAT_Message_FromNovember.VATDeclarationRequest
        VATDeclFromNovemberReturn.VATRegistrationNumber = VAT100.VATRegistrationNumber
        With VATDeclFromNovemberReturn.VATDeclaration
            .NetECAcquisitions = FormatMonetaryValue_WholePounds(VAT100.Box9_NetECAcquisitions).Replace("£", "").Replace(",", "")
            .NetECSupplies = FormatMonetaryValue_WholePounds(VAT100.Box8_NetECSupplies).Replace("£", "").Replace(",", "")
            .NetPurchasesAndInputs = FormatMonetaryValue_WholePounds(VAT100.Box7_NetPurchasesAndInputs).Replace("£", "").Replace(",", "")
            .NetSalesAndOutputs = FormatMonetaryValue_WholePounds(VAT100.Box6_NetSalesAndOutputs).Replace("£", "").Replace(",", "")
            .NetVAT = FormatMonetaryValue(VAT100.Box5_NetVAT, False).Replace("£", "").Replace(",", "")
            .TotalVAT = FormatMonetaryValue(VAT100.Box3_TotalVAT, False).Replace("£", "").Replace(",", "")
            .VATDueOnECAcquisitions = FormatMonetaryValue(VAT100.Box2_VATDueOnECAcquisitions, False).Replace("£", "").Replace(",", "")
            .VATDueOnOutputs = FormatMonetaryValue(VAT100.Box1_VATDueOnOutputs, False).Replace("£", "").Replace(",", "")
            .VATReclaimedOnInputs = FormatMonetaryValue(VAT100.Box4_VATReclaimedOnInputs, False).Replace("£", "").Replace(",", "")
            ' The AAS payment is included only when the text is non-empty and, with "£" removed,
            ' compares greater than zero. VB converts the string to a number for that comparison,
            ' so "£0" is left out and "£150" becomes 150. Text that cannot be read as a number
            ' throws.
            If VAT100.AASBalancingPayment <> "" Then
                If VAT100.AASBalancingPayment.Replace("£", "") > 0 Then
                    .AASBalancingPayment = CDec(VAT100.AASBalancingPayment.Replace("£", ""))
                    ' Setting the Specified flag next to the value is what marks the optional AAS
                    ' amount as present.
                    .AASBalancingPaymentSpecified = True
                End If
            End If
        End With

        'Begin declaration generation code
        FinalXML = VATDeclFromNovemberReturn.ToXml()

        Dim MyXMLDoc As New System.Xml.XmlDocument
        ' The IRmark is applied to a loaded document. The namespace is added only afterwards, by
        ' text replacement on the final string, and that replacement only matches an IRenvelope
        ' opening tag with no attributes.
        MyXMLDoc.LoadXml(FinalXML)
        ApplyIRMark(MyXMLDoc, MessageType.VAT100_FromNovember2009)
        'add the VAT declaration namespace to the root element, IRenvelope
        Return MyXMLDoc.OuterXml.Replace("<IRenvelope>", "<IRenvelope xmlns=""http://www.govtalk.gov.uk/taxation/vat/vatdeclaration/2"">")
    End Function

    Private Sub btnTransmitAllPollLater_Click(sender As Object, e As EventArgs) Handles btnTransmitAllPollLater.Click
        ' Batch mode: after this return resolves, PollRow moves on through TransmitNextVATRow
        ' instead of stopping.
        transmitAllRows = True
        VATDeclarationRowCounter = 0
        VATDeclarationRequest_BindingSource.Position = 0
        go()
    End Sub
    Private Sub btnTransmitSelectedReturn_Click(sender As Object, e As EventArgs) Handles btnTransmitSelectedReturn.Click
        transmitAllRows = False
        go()
    End Sub
    ''' <summary>
    ''' Checks for a connection, then sends the binding source's current return. In batch mode the
    ''' later returns are sent from PollRow through TransmitNextVATRow, not from here. Any exception
    ''' is logged, stops polling and goes to ReportException.
    ''' </summary>
    Private Sub go()
        Try
            Me.Cursor = Cursors.WaitCursor
            If IsOnline() = False Then
                LogThis("No internet connection detected")
                ESS_Generic.ESSMessage(ESS_Generic.DialogType.OK_Only, "No internet connection detected", "You need to be online to send a VAT return. Please ensure that access to the internet is available and try again", ESS_Generic.DialogImage.Default_Notification, "", "")
                Exit Sub
            End If
            ' With no current item this cast gives Nothing, and the call below then ends in the
            ' Catch.
            Dim currentVatreturnDeclarationRequestsDeclarationRequest As VAT100 = CType(VATDeclarationRequest_BindingSource.Current, VAT100)
            TransmitVATDeclaration(currentVatreturnDeclarationRequestsDeclarationRequest)
        Catch ex As Exception
            ' The word "error" in this message makes LogLineToScreenAndFile show it in red and
            ' include it in the errors dump.
            LogLineToScreenAndFile("An error occurred during the preparation or transmission of your VAT Return. Please try again, and if the error persists open a support ticket with us at: www.helpdesk.example/help or email: support@helpdesk.example. The error is: " & vbNewLine & ex.ToString)
            timer_Poll.Stop()
            LogLineToScreenAndFile("Stopping all activity")
            ReportException(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub btnStopPolling_Click(sender As Object, e As EventArgs) Handles btnStopPolling.Click
        ' Only stops the timer. Correlation IDs and statuses stay, so btnPollSelected can check
        ' the same returns later.
        timer_Poll.Stop()
        LogLineToScreenAndFile("User stopped polling")
    End Sub
    ''' <summary>
    ''' Sends one return unless it already succeeded or already has a Correlation_ID. In both skip
    ''' cases the timer is still started, so the next tick polls or moves on. Otherwise it builds
    ''' the XML, picks the live or test URL, sends, stores the correlation ID and status, and starts
    ''' the timer.
    ''' </summary>
    Private Sub TransmitVATDeclaration(ByRef VAT100 As VAT100)
        ' Each new transmission gets a full poll budget, even when it is skipped.
        pollAttemptsLeft = My.Settings.MaxPollTimes
        If VAT100.Submission_Status.Contains("SUCCESS") Then
            LogLineToScreenAndFile("The return for " & VAT100.CompanyName & " has already been successfully submitted. I am skipping checking this return and moving on to the next one..")
            timer_Poll.Start()
            Exit Sub
        End If
        If VAT100.Correlation_ID <> "" Then
            LogLineToScreenAndFile("Already transmitted the return for " & VAT100.CompanyName & ". I am skipping transmitting this return again and moving on to the next one..")
            timer_Poll.Start()
            Exit Sub
        End If
        Dim toSubmit As String = GenerateReturnXML(VAT100)
        Dim GatewayConnection As Transmit
        If My.Settings.TestMode = False Then
            GatewayConnection = New Transmit(Transmit.URLType.LiveSubmit)
        Else
            GatewayConnection = New Transmit(Transmit.URLType.TestSubmit)
        End If

        Dim FromGateway As String = ""
        Try
            Me.Cursor = Cursors.WaitCursor
            currentVATReturnRegistrationNumber = VAT100.VATRegistrationNumber
            LogLineToScreenAndFile("Transmitting VAT100 for: " & VAT100.CompanyName & " [" & VAT100.InternalCompanyID & "]")
            FromGateway = GatewayConnection.sendMessage(toSubmit)
            ' This check only adds a log line; the error details come from
            ' ReadResponseCorrelationID parsing the same response.
            If FromGateway.ToUpper.Contains("ERROR") Then
                LogLineToScreenAndFile("Gateway REJECTED the VAT100 return for " & VAT100.CompanyName & " [" & VAT100.InternalCompanyID & "]. See below for error detail")
            End If
            If My.Settings.DebugMode = True Then
                DumpXMLToDisk(toSubmit, "VAT100_" & VAT100.CompanyName)
            End If
            ' Returns "" when the gateway reported an error. PollRow and btnPollSelected then
            ' treat the return as never sent and do not poll it, and the ERROR status set there is kept.
            VAT100.Correlation_ID = ReadResponseCorrelationID(FromGateway, VAT100)
            If VAT100.Correlation_ID <> "" Then VAT100.Submission_Status = "Transmitted to Gateway at " & Now()
            timer_Poll.Start()
        Catch ex As Exception
            ' Every exception from building, sending or reading the response arrives here under
            ' this one message.
            ESS_Generic.ESSMessage(ESS_Generic.DialogType.OK_Only, "The XML file is not valid or well formed", "There was an error loading the XML. The XML file is not valid or well formed. The error was: " & ex.ToString, ESS_Generic.DialogImage.Exclamation, "", "")
        Finally
            Me.Cursor = Cursors.Default
            ' Logged on every path, failures included.
            LogLineToScreenAndFile("Initial transmission finished")
        End Try
    End Sub

    ''' <summary>
    ''' Gets the correlation ID from a gateway response. The envelope's default namespace is removed
    ''' as text so the unprefixed XPath paths below can match. LoadXml sits outside the Try, so a
    ''' response that is not XML throws to the caller. Inside the Try, a missing CorrelationID node
    ''' is swallowed and "" is returned.
    ''' </summary>
    Private Function ReadResponseCorrelationID(ByVal XMLString As String, ByRef VAT100 As VAT100) As String
        LogThis("VAT100_UpToOctober.ReadResponseCorrelationID IN")
        Dim XmlDoc As New System.Xml.XmlDocument

        'strip out the envelope namespace
        XMLString = XMLString.ToString.Replace("xmlns=""http://www.govtalk.gov.uk/CM/envelope""", "")
        XmlDoc.LoadXml(XMLString)
        Dim RetVal As String = ""
        Try
            Dim errorInResponseNode As XmlNode = _
                XmlDoc.SelectSingleNode("//GovTalkMessage/GovTalkDetails/GovTalkErrors/Error/Text")
            ' No error text node means success, and the correlation ID is read from the header.
            If errorInResponseNode Is Nothing Then
                LogThis("VATBulkImporter.ReadResponseCorrelationID - No Errors Found")
                RetVal = XmlDoc.SelectSingleNode("//GovTalkMessage/Header/MessageDetails/CorrelationID").InnerText
            Else
                'the error node is not empty - Errors were found. 
                If Not errorInResponseNode.InnerText = "" Then
                    ' Stopping, and setting Enabled to False, keeps ticks from firing while
                    ' ReturnErrorBodyString may be showing its modal dialog, which pumps messages.
                    ' The Start at the end resumes ticking, so a batch carries on after an error.
                    timer_Poll.Stop()
                    LogLineToScreenAndFile("VAT100_UpToOctober.ReadResponseCorrelationID - Error found")
                    LogLineToScreenAndFile("ERROR: " & errorInResponseNode.InnerText & " [Company: " & VAT100.CompanyName & " ID: " & VAT100.InternalCompanyID & "]")
                    If My.Settings.DebugMode = True Then
                        DumpXMLToDisk(XMLString, "VAT100_ERROR_" & VAT100.CompanyName)
                    End If
                    timer_Poll.Enabled = False
                    LogLineToScreenAndFile(ReturnErrorBodyString(XMLString) & " [Company: " & VAT100.CompanyName & " ID: " & VAT100.InternalCompanyID & "]")
                    ' This "ERROR" status is what the timer's batch loop counts and what
                    ' ColourGrid paints salmon.
                    VAT100.Submission_Status = "ERROR FROM HMRC - SEE LOG"
                    timer_Poll.Start()
                    RetVal = ""
                End If
            End If
        Catch ex As Exception
        End Try
        XmlDoc = Nothing
        LogThis("VAT100_UpToOctober.ReadResponseCorrelationID : Correlation_ID/RetVal = " & RetVal)
        LogThis("VAT100_UpToOctober.ReadResponseCorrelationID OUT")
        Return RetVal
    End Function
    ''' <summary>
    ''' Builds readable text from an error response. Known namespace declarations and the "err:"
    ''' prefix are removed as text so plain XPath names match. Without a Body/ErrorResponse, it
    ''' returns the first GovTalkErrors text. Otherwise it makes one "ERROR DETAIL n" line per Error
    ''' child, for example two lines for two errors, and shows them in a dialog unless unattended.
    ''' An ErrorResponse with no children gives "".
    ''' </summary>
    Private Function ReturnErrorBodyString(ByVal XMLString As String) As String

        XMLString = XMLString.Replace("xmlns:gti=""http://www.govtalk.gov.uk/CM/envelope""", "")
        XMLString = XMLString.Replace("xmlns:gti=""http://www.govtalk.gov.uk/CM/errorresponse""", "")
        XMLString = XMLString.Replace("xmlns:erp=""http://www.govtalk.gov.uk/CM/errorresponse""", "")
        XMLString = XMLString.Replace("xmlns=""http://www.govtalk.gov.uk/CM/errorresponse""", "")
        XMLString = XMLString.Replace("xmlns:auto-ns1=""http://www.govtalk.gov.uk/CM/envelope""", "")
        XMLString = XMLString.Replace("xmlns:err=""http://www.govtalk.gov.uk/CM/errorresponse""", "")
        ' This removes "err:" wherever it appears in the response, including inside element text.
        XMLString = XMLString.Replace("err:", "")

        Dim MyXMLDoc As New XmlDocument
        MyXMLDoc.LoadXml(XMLString)
        'get the number of errors to loop through and display them
        Dim NumberOfErrors As Integer = 0
        Dim ReturnString As String = ""
        If MyXMLDoc.SelectSingleNode("//Body/ErrorResponse") Is Nothing Then
            NumberOfErrors += 1
            ReturnString = MyXMLDoc.SelectSingleNode("//GovTalkErrors/Error/Text").InnerText
        ElseIf MyXMLDoc.SelectSingleNode("//Body/ErrorResponse").ChildNodes.Count > 0 Then
            Using errorDialog As New ErrorsFromHMRC
            For Each ErrorDetail As XmlNode In MyXMLDoc.SelectNodes("//Body/ErrorResponse/Error")
                NumberOfErrors += 1
                ' Each Error element must have Text, Location and Type children; if one is
                ' missing, the indexer returns Nothing and reading InnerText throws.
                LogThis("ERROR DETAIL" & CStr(NumberOfErrors) & ": " & ErrorDetail("Text").InnerText & ", Location: " & ErrorDetail("Location").InnerText & ", Type: " & ErrorDetail("Type").InnerText & vbCrLf)
                ReturnString = ReturnString & "ERROR DETAIL " & NumberOfErrors & ": " & ErrorDetail("Text").InnerText & ", Location: " & ErrorDetail("Location").InnerText & ", Type: " & ErrorDetail("Type").InnerText & vbCrLf
                errorDialog.AddLine(ErrorDetail.InnerText & "  HMRC error code: " & ErrorDetail.SelectSingleNode("Number").InnerText)
            Next
            ' The dialog is modal, which is why the caller stops the timer before reaching here.
            If My.Settings.UnattendedOperation = False Then errorDialog.ShowDialog()
            End Using
        End If
        LogThis(ReturnString)
        Return ReturnString
    End Function
    ''' <summary>
    ''' Finds a success receipt in a poll response for several message types and returns a readable
    ''' summary, or "" when there is none. For this form's type it builds "VAT submission
    ''' successful" plus any payment due date, narrative and net VAT found, and saves the receipt.
    ''' Any exception is swallowed and whatever RetVal holds at that point is returned.
    ''' </summary>
    Private Function ReadForSuccessString(ByVal XMLString As String, ByVal MessageType As Globals.MessageType, ByVal CompanyName As String) As String
        LogThis("VAT100_UpToOctober.ReadForSuccessString IN")

        Dim XmlDoc As New System.Xml.XmlDocument
        XMLString = StripXMLNamespaces(XMLString)

        XmlDoc.LoadXml(XMLString)
        Dim RetVal As String = ""
        Try
            Dim successResponseNode As XmlNode = Nothing
            Select Case MessageType
                Case Globals.MessageType.IR_PAYE_EXB 'The second part of the IR Envelope errors with duplicate submissions
                    successResponseNode = XmlDoc.SelectSingleNode("//MessageDetails/Qualifier")
                Case Globals.MessageType.EasyBuildP35
                    successResponseNode = XmlDoc.SelectSingleNode("//Body/SuccessResponse")
                Case Globals.MessageType.Verify, Globals.MessageType.CIS300MR
                    successResponseNode = XmlDoc.SelectSingleNode("//Body/SuccessResponse/IRmarkReceipt/Message")
                Case Globals.MessageType.IR_PAYE_MOV
                    successResponseNode = XmlDoc.SelectSingleNode("//Body/SuccessResponse/IRmarkReceipt/Message")
                Case Globals.MessageType.VAT100_UpToNovember2009
                    Dim xmlnsManager As XmlNamespaceManager = New XmlNamespaceManager(XmlDoc.NameTable)
                    xmlnsManager.AddNamespace("suc", "http://www.inlandrevenue.gov.uk/SuccessResponse")
                    xmlnsManager.AddNamespace("ns", "http://www.govtalk.gov.uk/taxation/vat/vatdeclaration/1")
                    xmlnsManager.AddNamespace("ns1", "http://www.govtalk.gov.uk/taxation/vat/core/1")
                    successResponseNode = XmlDoc.SelectSingleNode("//suc:SuccessResponse/suc:ResponseData/ns:VATDeclarationResponse/ns:Body", xmlnsManager)
                Case Globals.MessageType.VAT100_FromNovember2009
                    successResponseNode = XmlDoc.SelectSingleNode("//Body/SuccessResponse")
            End Select
            If successResponseNode Is Nothing Then
                RetVal = ""
            ElseIf successResponseNode.InnerText = "error" Then
                RetVal = ""
            ElseIf MessageType = Globals.MessageType.VAT100_FromNovember2009 And successResponseNode IsNot Nothing Then
                Dim xmlnsManager As XmlNamespaceManager = New XmlNamespaceManager(XmlDoc.NameTable)
                xmlnsManager.AddNamespace("ns1", "http://www.govtalk.gov.uk/taxation/vat/vatdeclaration/2")
                Dim vatDeclarationReference As XmlNode = XmlDoc.SelectSingleNode("VATDeclarationReference", xmlnsManager)
                RetVal = "VAT submission successful" & vbCrLf & vbCrLf
                ' Each optional line is appended only when its node is found. A receipt with a due
                ' date and a net VAT but no narrative gives the heading plus two lines.
                If successResponseNode.SelectSingleNode("//ns1:Body/ns1:PaymentDueDate", xmlnsManager) IsNot Nothing Then RetVal = RetVal & "Payment due date: " & successResponseNode.SelectSingleNode("//ns1:Body/ns1:PaymentDueDate", xmlnsManager).InnerText & vbCrLf
                If successResponseNode.SelectSingleNode("//ns1:Body/ns1:PaymentNotification", xmlnsManager) IsNot Nothing Then
                    If successResponseNode.SelectSingleNode("//ns1:Body/ns1:PaymentNotification/ns1:Narrative", xmlnsManager) IsNot Nothing Then RetVal = RetVal & successResponseNode.SelectSingleNode("//ns1:Body/ns1:PaymentNotification/ns1:Narrative", xmlnsManager).InnerText & vbCrLf
                    If successResponseNode.SelectSingleNode("//ns1:Body/ns1:PaymentNotification/ns1:NetVAT", xmlnsManager) IsNot Nothing Then RetVal = RetVal & "Net VAT: " & successResponseNode.SelectSingleNode("//ns1:Body/ns1:PaymentNotification/ns1:NetVAT", xmlnsManager).InnerText & vbCrLf
                End If
                ' The receipt is written for this message type every time, not only in DebugMode
                ' as the other dumps are.
                DumpXMLToDisk(XMLString, "VAT100_RECEIPT_" & CompanyName & ".xml")
            ElseIf successResponseNode.InnerText <> "" And successResponseNode.InnerText <> "acknowledgement" Then
                If successResponseNode.ChildNodes.Count > 1 Then 'HACK for monthly filing
                    For Each node As XmlNode In successResponseNode.ChildNodes
                        RetVal = RetVal & node.Name & ": " & node.InnerText & vbCrLf
                    Next
                Else
                    RetVal = successResponseNode.InnerText
                End If
            Else
                RetVal = ""
            End If
        Catch ex As Exception
        End Try

        LogThis("VAT100_UpToOctober.ReadForSuccessString OUT")
        Return RetVal
    End Function

    ''' <summary>
    ''' Polls every queued return that has a correlation ID, once each, whatever row is selected.
    ''' Batch mode is switched off first, so a success stops the timer rather than sending further
    ''' returns. Each call also uses up one poll attempt.
    ''' </summary>
    Private Sub btnPollSelected_Click(sender As Object, e As EventArgs) Handles btnPollSelected.Click
        transmitAllRows = False
        For Each VAT100 As VAT100 In VAT100s
            If VAT100.Correlation_ID <> "" Then
                LogLineToScreenAndFile("Manually checking for a response from the Gateway for " & VAT100.CompanyName)
                VAT100.Submission_Status = "Last polled at " & Format(Now, "hh:mm:ss")
                PollRow(VAT100)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Paints rows salmon when the status contains "ERROR" and green when it contains "SUCCESS",
    ''' matching case. Rows with neither keep their current colour, and a status containing both
    ''' ends green because that test runs second.
    ''' </summary>
    Private Sub ColourGrid()
        For Rownumber As Integer = 0 To Me.dgvCompany.Rows.Count - 1
            If Me.dgvCompany.Rows(Rownumber).Cells("SUBMISSION_STATUS").Value IsNot Nothing Then
                If Me.dgvCompany.Rows(Rownumber).Cells("SUBMISSION_STATUS").Value.ToString.Contains("ERROR") Then Me.dgvCompany.Rows(Rownumber).DefaultCellStyle.BackColor = Color.LightSalmon
                If Me.dgvCompany.Rows(Rownumber).Cells("SUBMISSION_STATUS").Value.ToString.Contains("SUCCESS") Then Me.dgvCompany.Rows(Rownumber).DefaultCellStyle.BackColor = Color.LightGreen
            End If
        Next
    End Sub

    ''' <summary>
    ''' One poll for one return, with four outcomes. Already successful: move on or stop. Success
    ''' found: log, show a dialog, mark the row, then move on or stop. Error or no correlation ID in
    ''' the response: move on or stop. Anything else: still waiting, status updated. "Move on"
    ''' applies only when transmitAllRows is set.
    ''' </summary>
    Private Sub PollRow(ByRef VAT100 As VAT100)
        If VAT100.Submission_Status.Contains("SUCCESS") Then
            LogLineToScreenAndFile("The return for " & VAT100.CompanyName & " has already been successfully submitted. I am skipping checking this return and moving on to the next one..")
            ' In batch mode the timer is left running while the next return is sent; otherwise it
            ' is started and stopped again at once.
            timer_Poll.Start()
            ' In a single-line If, everything after Else is the Else branch.
            If transmitAllRows = True Then TransmitNextVATRow() Else timer_Poll.Stop()
            Exit Sub
        End If
        ColourGrid()
        ' The budget drops before the poll, so with MaxPollTimes at 5 the fifth poll leaves 0 and
        ' the next tick goes to the budget prompt.
        pollAttemptsLeft -= 1
        If My.Settings.BasicLogging = False Then LogLineToScreenAndFile("Polling attempts left = " & pollAttemptsLeft)
        Dim FullXMLFromHMRC As String = CheckPollMessage(VAT100.Correlation_ID, MessageType.VAT100_FromNovember2009)
        Dim tmpString As String = ReadForSuccessString(FullXMLFromHMRC, MessageType.VAT100_FromNovember2009, VAT100.CompanyName)
        If tmpString <> "" Then
            'VAT100   SUCCESS
            timer_Poll.Stop()
            LogLineToScreenAndFile("******************************")
            LogLineToScreenAndFile("*  SUCCESSFUL FILING OF VAT  *")
            LogLineToScreenAndFile("VAT FILING SUCCESS FOR " & VAT100.CompanyName)
            LogLineToScreenAndFile("******************************")
            LogLineToScreenAndFile(tmpString)
            If My.Settings.UnattendedOperation = False Then
                Using ReturnSuccess As New MonthlyReturnSuccess
                    ReturnSuccess.SetTitle("VAT 100 Declaration Return Success!")
                    ReturnSuccess.SetText(tmpString)
                    ReturnSuccess.ShowDialog()
                End Using
            End If
            'Find the Correlation ID so we can update the grid with the status
            For Descriptor As Integer = 0 To Me.dgvCompany.Rows.Count - 1
                ' Rows are found by correlation ID, not by position, because the grid order can
                ' differ from the batch counter's position.
                If Me.dgvCompany.Rows(Descriptor).Cells("CORRELATION_ID").Value = VAT100.Correlation_ID Then
                    ' The "SUCCESS" prefix is what later skips this return in
                    ' TransmitVATDeclaration and PollRow, and what ColourGrid paints green.
                    Me.dgvCompany.Rows(Descriptor).Cells("SUBMISSION_STATUS").Value = "SUCCESS: " & tmpString
                    Me.dgvCompany.Rows(Descriptor).DefaultCellStyle.BackColor = Color.LightGreen
                    Exit For
                End If
            Next
            'VAT100   SUCCESS
            If transmitAllRows = True Then TransmitNextVATRow() Else timer_Poll.Stop() : Exit Sub

        ElseIf ReadResponseCorrelationID(FullXMLFromHMRC, VAT100) = "" Then
            If transmitAllRows = True Then TransmitNextVATRow() Else timer_Poll.Stop() : Exit Sub
        Else
            ' "hh" is the 12-hour clock, so a poll at 14:05:09 shows "02:05:09".
            VAT100.Submission_Status = "Last polled at: " & Format(Now, "hh:mm:ss")
            If My.Settings.BasicLogging = False Then LogLineToScreenAndFile("SUBMISSION_ACKNOWLEDGE received from Gateway.. waiting for HMRC response")
        End If
    End Sub
    ''' <summary>
    ''' Moves the batch to the next queued return. With three returns and the counter at 2, it
    ''' becomes 3, which is not below 3, so the completion message shows instead. The timer's
    ''' end-of-job check then sees the same counter and stops polling.
    ''' </summary>
    Private Sub TransmitNextVATRow()
        VATDeclarationRowCounter += 1
        If VATDeclarationRowCounter < VAT100s.Count Then
            TransmitVATDeclaration(VAT100s(VATDeclarationRowCounter)) 'go again, with the next VATDeclarationRequest object
        Else
            'There are no more VATDeclarationRequest objects to submit. We've reached the last object in the collection. Therefore we are in effect 'done'
            ESS_Generic.ESSMessage(ESS_Generic.DialogType.OK_Only, "Batch transmission and polling completed", "Your VAT returns have been submitted. Please check the grid and the logs for any errors and resubmit as necessary", ESS_Generic.DialogImage.Tick_Green, "", "")
        End If
    End Sub
    ''' <summary>
    ''' Runs every Interval milliseconds, 1000 as set in the designer. It picks the return to poll:
    ''' the current item when not in batch mode, otherwise the one at VATDeclarationRowCounter. It
    ''' then either polls it or, once the budget is spent, asks or restarts.
    ''' </summary>
    Private Sub timer_Poll_Tick(sender As Object, e As EventArgs) Handles timer_Poll.Tick
        Dim VAT100 As VAT100 = Nothing
        Dim CorrelationID As String = ""
        Dim TotalErrorStrings As String = ""
        Dim TotalNumberOfErrors As Integer = 0
        If transmitAllRows = False Then
            VAT100 = CType(VATDeclarationRequest_BindingSource.Current, VAT100)
            CorrelationID = VAT100.Correlation_ID
        Else
            ' Counts the returns whose status contains ERROR on every tick, so the list is rebuilt
            ' from scratch each time instead of accumulating.
            For ROW As Integer = 0 To VAT100s.Count - 1
                VAT100 = VAT100s(ROW)
                If VAT100.Submission_Status.ToUpper.Contains("ERROR") Then
                    If transmitAllRows = False Then timer_Poll.Stop()
                    If My.Settings.UnattendedOperation = True Then
                        TotalErrorStrings = TotalErrorStrings & " " & VAT100.CompanyName & ", "
                        TotalNumberOfErrors += 1
                    Else
                        TotalErrorStrings = TotalErrorStrings & " " & VAT100.CompanyName & ", "
                        TotalNumberOfErrors += 1
                    End If
                End If
            Next
            If My.Settings.BasicLogging = False Then
                ' Without basic logging this line is written on every tick, which is about once a
                ' second while any return has errored.
                If Not TotalErrorStrings = "" Then LogLineToScreenAndFile("ERROR - " & TotalNumberOfErrors & " returns have errored so far. I am therefore not polling for a response for: " & TotalErrorStrings)
            End If
            ' Once the counter has passed the last return, polling ends. The summary line always
            ' contains "ERROR", so it shows red even when the count is zero.
            If VATDeclarationRowCounter >= VAT100s.Count Then
                'I've reached the end of the job. Stop polling. This is significant as if ReadResponseCorrelationID = "" then we will print out details of every company with no response against their batch job
                'We need to do this to stop after the 'last' VAT100 is transmitted
                LogLineToScreenAndFile("I've reached the end of the job. Stopping polling now.")
                LogLineToScreenAndFile("ERROR - " & TotalNumberOfErrors & " returns have errored. The returns have errored for: " & TotalErrorStrings)
                timer_Poll.Stop()
                Exit Sub
            End If
            VAT100 = VAT100s(VATDeclarationRowCounter)
            CorrelationID = VAT100.Correlation_ID
        End If
        ' An exhausted budget never triggers a poll on this tick. Unattended mode refills it and
        ' keeps going with no limit; otherwise the user chooses.
        If pollAttemptsLeft <= 0 Then
            'poll interval has expired without any response from HMRC
            timer_Poll.Stop()
            If My.Settings.UnattendedOperation = True Then
                pollAttemptsLeft = My.Settings.MaxPollTimes
                LogLineToScreenAndFile("Continuing polling.")
                timer_Poll.Start()
            Else
                If ESS_Generic.ESSMessage(ESS_Generic.DialogType.Yes_No, "Would you like to continue waiting?", "No response was received from HMRC within the designated polling period. ", ESS_Generic.DialogImage.Default_Question, "", "") = Windows.Forms.DialogResult.Yes Then
                    pollAttemptsLeft = My.Settings.MaxPollTimes
                    LogLineToScreenAndFile("Continuing polling.")
                    timer_Poll.Start()
                Else
                    timer_Poll.Stop()
                    LogLineToScreenAndFile("Stopping polling. User aborted")
                End If
            End If
        Else
            ' PollRow takes the next attempt from the budget.
            PollRow(VAT100)
        End If
    End Sub

    Private Sub dgvCompany_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvCompany.CellContentClick
        ShowVATFormForSelectedCompanyRow()
    End Sub

    Private Sub dgvCompany_SelectionChanged(sender As Object, e As EventArgs) Handles dgvCompany.SelectionChanged
        ' Selection also changes while the grid is being rebuilt or cleared;
        ' ShowVATFormForSelectedCompanyRow returns early when there is no usable current row.
        ShowVATFormForSelectedCompanyRow()
    End Sub

    ''' <summary>
    ''' Reacts only to changes in the first column, Company, and paints the row salmon when its
    ''' status contains "ERROR". Status changes themselves are coloured by ColourGrid and PollRow.
    ''' </summary>
    Private Sub dgvCompany_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvCompany.CellValueChanged
        'colour the grid
        If e.ColumnIndex = 0 Then
            If dgvCompany.Rows(e.RowIndex).Cells("SUBMISSION_STATUS").Value.ToString.Contains("ERROR") Then dgvCompany.Rows(e.RowIndex).DefaultCellStyle.BackColor = Color.LightSalmon
        End If
    End Sub
End Class
