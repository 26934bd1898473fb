Imports System.IO
Imports System.IO.Compression
Imports Gateway_Solver

' The report and filing jobs of the home page's "Reports and services" tab (employment intermediaries and ERS, Companies
' House accounts, EC sales list, HMRC message queue) as MainMenu opens them, against the service stand-in (stubs/start),
' and the rules they rest on.
Public Class ReportsAndFilingTests
    Private Shared ReadOnly Settings As Gateway_Solver.My.MySettings = Gateway_Solver.My.MySettings.Default
    ''' <summary>
    ''' Profile values passed to WithProfile by the tests that file returns or store records.
    ''' TestMode is True, and the UTR and office references are the ones the CIS300 tests check
    ''' against.
    ''' </summary>
    Private Shared ReadOnly Contractor As New Dictionary(Of String, Object) From {
        {"CompanyName", "Fernhill Build Ltd"}, {"UTR", "2234567890"}, {"AORef", "123PA00012345"},
        {"HMRCTaxOfficeNumber", "123"}, {"HMRCTaxOfficeReference", "AB456"}, {"GATEWAYSenderID", "STANDIN-SENDER"},
        {"GATEWAYAuthenticationValue", "standin-password"}, {"TestMode", True}, {"ProxyString", ""}}

    Private Shared Function Find(Of T As Control)(form As Form, name As String) As T
        ' Controls.Find with True searches all nested containers by control Name. Index 0 throws
        ' if no control has that name.
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Function Labelled(Of T As Control)(form As Form, caption As String) As T
        ' Matches either Text or AccessibleName, so controls whose caption is not their Text, such
        ' as the "Report checks" box, can be found by their accessible name.
        Return AllControls(form).OfType(Of T)().First(Function(c) c.Text = caption OrElse c.AccessibleName = caption)
    End Function

    ''' <summary>Answers each window of a listed type once as it opens, as a person would, until owner closes; the answer runs outside
    ''' the timer's tick, so windows it opens in turn are answered too.</summary>
    Private Shared Sub Answering(owner As Form, answers As Dictionary(Of String, Action(Of Form)))
        ' One record per form instance, so a form that stays open across many ticks is answered
        ' only once.
        Dim answered As New HashSet(Of Form)
        Dim timer As New Timer With {.Interval = 100}
        ' Disposing the timer stops its ticks once the owner closes; forms opened after that are
        ' no longer answered.
        AddHandler owner.FormClosed, Sub() timer.Dispose()
        AddHandler timer.Tick, Sub()
                                   For Each open In Application.OpenForms.Cast(Of Form)().ToList()
                                       Dim answer As Action(Of Form) = Nothing
                                       ' Add comes last in the condition, so a form is marked only
                                       ' when it is visible and its type name has an answer.
                                       ' BeginInvoke runs the answer after this tick returns.
                                       If open.Visible AndAlso answers.TryGetValue(open.GetType().Name, answer) AndAlso answered.Add(open) Then open.BeginInvoke(New Action(Sub() answer(open)))
                                   Next
                               End Sub
        ' The timer ticks on the thread that created it, so the owner must be shown on this same
        ' thread.
        timer.Start()
    End Sub

    ''' <summary>Lets the screen work (replies, polls, other windows) until ready holds or 30 seconds pass.</summary>
    Private Shared Sub WaitFor(ready As Func(Of Boolean))
        Dim deadline = Date.UtcNow.AddSeconds(30)
        ' Returns quietly at the deadline; a wait that ran out shows up as the caller's next
        ' failed assertion.
        Do Until ready() OrElse Date.UtcNow > deadline
            ' DoEvents processes replies, poll timers and new windows while the caller is waiting
            ' inside an answer action.
            Application.DoEvents()
            ' The 50 ms sleep keeps the loop from spinning between checks.
            Threading.Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>Types a full file name into Mono's file dialog and presses Open or Save.</summary>
    Private Shared Sub Pick(dialog As Form, file As String)
        ' The exact type test excludes subclasses of ComboBox, so the editable DropDown box that
        ' is picked is the dialog's file name box.
        AllControls(dialog).OfType(Of ComboBox)().First(Function(box) box.GetType() Is GetType(ComboBox) AndAlso box.DropDownStyle = ComboBoxStyle.DropDown).Text = file
        ' Whichever of Save or Open the dialog shows is pressed, so one helper serves both kinds
        ' of file dialog.
        AllControls(dialog).OfType(Of Button)().First(Function(button) button.Text = "Save" OrElse button.Text = "Open").PerformClick()
    End Sub

    ''' <summary>
    ''' Setting DialogResult on a modal form closes it and returns that result from ShowDialog.
    ''' </summary>
    Private Shared ReadOnly Yes As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.Yes

    ''' <summary>An intermediary CSV in the layout's template: rows 1-6 labelled, row 7 empty, row 8 headings, then workers.</summary>
    Private Shared Function IntermediaryCsv(ParamArray workers As String()) As String
        ' The label and heading texts come from the program's own layout, so the file keeps
        ' matching the template the checker reads.
        Dim layout = ReportFile.Layouts.Element("intermediaries")
        Dim values = {"Fernhill Staffing Ltd", "12 Quarry Lane", "Ashford", "", "", "TN24 8AB"}
        Dim lines = layout.Elements("label").Select(Function(label, n) label.Value & "," & values(n)).ToList()
        lines.Add("")
        lines.Add(String.Join(",", layout.Elements("field").Select(Function(field) field.Value)))
        lines.AddRange(workers)
        ' Each line, including the last, ends in CRLF.
        Return String.Join(vbCrLf, lines) & vbCrLf
    End Function

    ''' <summary>An ODS workbook of one sheet whose headings sit in row 9, as in HMRC's templates.</summary>
    Private Shared Function Ods(sheet As String, headings As IEnumerable(Of String), ParamArray rows As String()()) As Byte()
        ' Only content.xml is written; that is all the checker needs to read the sheet here.
        Dim t As XNamespace = "urn:oasis:names:tc:opendocument:xmlns:table:1.0", o As XNamespace = "urn:oasis:names:tc:opendocument:xmlns:office:1.0"
        Dim text As XNamespace = "urn:oasis:names:tc:opendocument:xmlns:text:1.0"
        Dim row = Function(cells As IEnumerable(Of String)) New XElement(t + "table-row", cells.Select(Function(c) New XElement(t + "table-cell", New XElement(text + "p", c))))
        ' One row element repeated 8 times stands for eight empty rows, so the headings land in
        ' row 9 and the data from row 10.
        Dim content = New XElement(o + "document-content", New XElement(o + "body", New XElement(o + "spreadsheet",
            New XElement(t + "table", New XAttribute(t + "name", sheet),
                New XElement(t + "table-row", New XAttribute(t + "number-rows-repeated", 8), New XElement(t + "table-cell")),
                row(headings), rows.Select(row)))))
        Using buffer As New MemoryStream()
            ' The True argument leaves the MemoryStream open after the archive is disposed.
            Using zip As New ZipArchive(buffer, ZipArchiveMode.Create, True)
                ' Disposing the entry writer and then the archive writes the zip's central
                ' directory, which must happen before ToArray on the next lines.
                Using entry As New StreamWriter(zip.CreateEntry("content.xml").Open())
                    entry.Write(content.ToString())
                End Using
            End Using
            Return buffer.ToArray()
        End Using
    End Function

    ''' <summary>
    ''' Headings of the Non-TASS_Grants_V7 sheet from the program's layouts; First throws if the
    ''' layouts have no such sheet.
    ''' </summary>
    Private Shared ReadOnly Grants As String() = ReportFile.Layouts.Descendants("sheet").First(Function(s) s.@name = "Non-TASS_Grants_V7").Elements("field").Select(Function(f) f.Value).ToArray()

    ''' <summary>Opens a report form as the home page does, picks source, exports to saveAs when the check allows; returns the results.</summary>
    Private Shared Function CheckAndExport(open As Func(Of Form), source As String, saveAs As String, prepare As Action(Of Form)) As String
        ' The first file dialog gets the source and the second gets the export path, so the two
        ' dialogs must open in that order.
        Dim files As New Queue(Of String)({source, saveAs})
        Return OnStaThread(Function()
                               Using form = open()
                                   ' The report form's answer clicks Browse, whose file dialog is
                                   ' answered by the same timer. Export is clicked only when the
                                   ' form enabled it after a clean check, and a second dialog then
                                   ' takes saveAs.
                                   Answering(form, New Dictionary(Of String, Action(Of Form)) From {
                                       {form.GetType().Name, Sub(f)
                                                                 prepare?.Invoke(f)
                                                                 Labelled(Of Button)(f, "Browse…").PerformClick()
                                                                 Dim export = Labelled(Of Button)(f, "Export checked copy")
                                                                 If export.Enabled Then export.PerformClick()
                                                                 f.Close()
                                                             End Sub},
                                       {"DialogForm", Sub(f) Pick(f, files.Dequeue())}})
                                   ' Close in the answer only hides a form shown with ShowDialog,
                                   ' so the check results can still be read below before Using
                                   ' disposes it.
                                   form.ShowDialog()
                                   Return Labelled(Of TextBox)(form, "Report checks").Text
                               End Using
                           End Function)
    End Function

    <Fact>
    Public Sub IntermediaryCsvAndErsWorkbookAreCheckedAndTheirCheckedCopiesExported()
        WithProfile(Contractor, Function(folder)
                       ' The tax year starts on 6 April: today in January gives last year, and
                       ' today in May gives this year.
                       Dim taxYear = If(Date.Today < New Date(Date.Today.Year, 4, 6), Date.Today.Year - 1, Date.Today.Year)
                       ' The worker start date is the first day of that tax year, in the CSV's
                       ' dd/MM/yyyy form.
                       Dim csv = Path.Combine(folder, "workers.csv"), start = New Date(taxYear, 4, 6).ToString("dd/MM/yyyy")
                       ' Row 9 has a NINO and payment details under reason A. Row 10 has reason F,
                       ' no NINO, a date of birth and sex, and an empty postal code in column K.
                       File.WriteAllText(csv, IntermediaryCsv("Ada,,Crane,,,AB123456C,3 Mill Road,Canterbury,,,CT1 2AA,A,1234567890," & start & ",,4200.50,GBP,Y,Crane Consulting Ltd,3 Mill Road,Canterbury,,,CT1 2AA,01234567",
                                                              "Bram,,Stokes,14/02/1985,M,,Rue de la Paix 5,Paris,,,,F,," & start))
                       ' The export name carries the tax year's start date.
                       Dim copy = Path.Combine(folder, "Intermediaries-" & taxYear & "-04-06.csv")
                       Dim shown = CheckAndExport(Function() New IntermediariesReportForm, csv, copy, Nothing)
                       ' Both workers are counted; the reason F row's empty postal code is only a
                       ' warning, so the export still goes ahead.
                       Assert.Contains("Data rows: 2", shown)
                       Assert.Contains("Row 10, K — check that the worker's overseas address has no postal code.", shown)
                       Assert.Contains("Saved the checked file to " & copy, shown)
                       ' The exported copy must be byte-identical to the checked source.
                       Assert.Equal(File.ReadAllBytes(csv), File.ReadAllBytes(copy))

                       ' An upload from 6 April 2027 takes the 2027 template, whose grants sheet is Non-TASS_Grants_V7.
                       Dim workbook = Path.Combine(folder, "grants.ods"), upload = If(Date.Today < #2027-04-06#, #2027-05-04#, Date.Today)
                       ' A single grant row under the V7 headings, with a date in the 2025 tax
                       ' year and a market value given to four decimal places.
                       File.WriteAllBytes(workbook, Ods("Non-TASS_Grants_V7", Grants, {"2025-06-01", "2", "9.5000", "500.00"}))
                       shown = CheckAndExport(Function() New ErsReturnForm, workbook, Path.Combine(folder, "checked.ods"),
                                              Sub(f)
                                                  ' The tax year, upload date and scheme name are set
                                                  ' before Browse, because the check uses them to
                                                  ' choose the template.
                                                  Labelled(Of NumericUpDown)(f, "Tax year starting in April").Value = 2025
                                                  Labelled(Of DateTimePicker)(f, "Planned upload date").Value = upload
                                                  Labelled(Of TextBox)(f, "Registered scheme name").Text = "Fernhill Growth Share Plan"
                                              End Sub)
                       ' The scheme type is shown as OTHER with tax year 2025/26 for a scheme year
                       ' of 2025.
                       Assert.Contains("Scheme and tax year: OTHER · 2025/26", shown)
                       Assert.Contains("File checks passed.", shown)
                       ' As with the CSV, the exported workbook keeps the source's exact bytes.
                       Assert.Equal(File.ReadAllBytes(workbook), File.ReadAllBytes(Path.Combine(folder, "checked.ods")))
                       Return True
                   End Function)
    End Sub

    Private Shared Function ExampleAccounts() As Byte()
        ' The demo stream is copied into memory, so callers get their own byte array and both
        ' streams are disposed here.
        Using source = AccountsReviewer.Demo(), copy As New MemoryStream()
            source.CopyTo(copy)
            Return copy.ToArray()
        End Using
    End Function

    ''' <summary>The fictional accounts as a prepared file of another company, which may go to the test gateway.</summary>
    Private Shared Function HarrierAccounts() As Byte()
        ' Every occurrence of the example's company number and name is replaced, turning the
        ' example into a prepared file for company 09876543.
        Return Text.Encoding.UTF8.GetBytes(Text.Encoding.UTF8.GetString(ExampleAccounts()).Replace("00000000", "09876543").Replace("Kestrel Works Ltd", "Harrier Joinery Ltd"))
    End Function

    <Fact>
    Public Sub FictionalAccountsArePractisedAndAPreparedCopyIsFiledToTheTestGatewayAndFoundInHistory()
        WithProfile(Contractor, Function(folder)
                       ' Receipts collects one line per filing window, in the order the windows
                       ' close.
                       Dim prepared = Path.Combine(folder, "harrier.xhtml"), receipts As New List(Of String)
                       File.WriteAllBytes(prepared, HarrierAccounts())
                       ' Answers each filing window. When the service list offers more than one
                       ' entry, index 1 is chosen and presenter details are entered; with only one
                       ' entry the form is left on it.
                       Dim filing As Action(Of Form) =
                           Sub(f)
                               Dim service = Find(Of ComboBox)(f, "CompaniesHouseService"), filings = Find(Of ListView)(f, "CompanyFilings")
                               ' The third column of the first filing row, or empty when the list
                               ' has no rows.
                               Dim state = Function() If(filings.Items.Count = 0, "", filings.Items(0).SubItems(2).Text)
                               If service.Items.Count > 1 Then
                                   service.SelectedIndex = 1
                                   Find(Of TextBox)(f, "PresenterId").Text = "STANDIN0001"
                                   Find(Of TextBox)(f, "PresenterCode").Text = "standin-code"
                                   Find(Of TextBox)(f, "CompanyCode").Text = "HJ4821"
                               End If
                               ' Sends only when no filing is listed. The window opened from
                               ' Filing history already lists the earlier filing, so nothing is
                               ' sent again.
                               If filings.Items.Count = 0 Then
                                   Find(Of CheckBox)(f, "ConfirmAccounts").Checked = True
                                   Press(f, "SendAccounts")
                                   ' WaitFor keeps the messages flowing until the send is recorded
                                   ' as Received; the status check is pressed only after that.
                                   WaitFor(Function() state() = "Received")
                                   Press(f, "CheckFilingStatus")
                               End If
                               ' Selecting the row shows its receipt; the wait then lasts until
                               ' the status check has marked the filing Accepted.
                               filings.Items(0).Selected = True
                               WaitFor(Function() state() = "Accepted")
                               ' The window title comes first, so receipt 2 can be identified by
                               ' the history window's title.
                               receipts.Add(f.Text & ": " & Find(Of TextBox)(f, "FilingReceipt").Text)
                               f.Close()
                           End Sub
                       OnStaThread(Function()
                                       Using accounts As New CompaniesHouseAccountsForm
                                           Answering(accounts, New Dictionary(Of String, Action(Of Form)) From {
                                               {"CompaniesHouseAccountsForm", Sub(f)
                                                                                  ' Order matters: the example is checked and filed
                                                                                  ' for practice first, then the prepared file is
                                                                                  ' browsed, checked against the expected number
                                                                                  ' 09876543 and filed, and then the history is
                                                                                  ' opened.
                                                                                  Press(f, "ExampleAccounts")
                                                                                  Press(f, "ContinueFiling")
                                                                                  Press(f, "BrowseAccounts")
                                                                                  ' The expected number must equal the number in the
                                                                                  ' prepared file, which the test receipt later
                                                                                  ' confirms.
                                                                                  Find(Of TextBox)(f, "ExpectedCompany").Text = "09876543"
                                                                                  Press(f, "CheckAccounts")
                                                                                  Press(f, "ContinueFiling")
                                                                                  Press(f, "FilingHistory")
                                                                                  f.Close()
                                                                              End Sub},
                                               {"DialogForm", Sub(f) Pick(f, prepared)},
                                               {"CompaniesHouseFilingForm", filing}})
                                           ' All three filing windows open and close inside this
                                           ' modal loop, so once ShowDialog returns every receipt
                                           ' has been collected.
                                           accounts.ShowDialog()
                                       End Using
                                       Return True
                                   End Function)
                       ' Three receipts, in order: the practice filing, the test gateway filing
                       ' and the filing history.
                       Assert.Equal(3, receipts.Count)
                       Assert.Contains("Practice reference  000001   ·   Accepted", receipts(0))
                       Assert.Contains("Test reference  000001   ·   Accepted", receipts(1))
                       Assert.Contains("Confirmed company number  09876543", receipts(1))
                       Assert.StartsWith("Companies House filing history: Harrier Joinery Ltd  (09876543)", receipts(2))
                       Assert.Contains("Companies House accepted this accounts submission.", receipts(2))
                       Return True
                   End Function)
    End Sub

    ''' <summary>A VAT101 bulk file for last month's declaration of trader 123456789.</summary>
    Private Shared Function SalesCsv(ParamArray lines As String()) As String
        ' Last month: run in March, the period is February of the same year; run in January, it is
        ' December of the year before.
        Dim period = Date.Today.AddMonths(-1)
        ' The header line gives trader 123456789, branch 000, the period as year then month, and
        ' the currency before the sales lines.
        Return EcSalesDeclaration.CsvTitle & vbCrLf & "123456789,000," & period.ToString("yyyy,MM") & ",GBP,Ruth Baird,0" & vbCrLf & String.Join(vbCrLf, lines) & vbCrLf
    End Function

    <Fact>
    Public Sub SalesListIsImportedSubmittedPolledCollectedExportedAndItsSavedRecordReopened()
        WithProfile(Contractor, Function(folder)
                       ' The import dialog takes the first path in the queue and the export dialog
                       ' the second, for both forms in turn.
                       Dim csv = Path.Combine(folder, "import.csv"), copy = Path.Combine(folder, "export.csv"), files As New Queue(Of String)({csv, copy})
                       ' Values 15000 and 2300 give net sales of £17,300. Indicators 4 and 6 are
                       ' call-off stock with no value, and the indicator 6 line carries a fifth
                       ' field, the new acquirer.
                       File.WriteAllText(csv, SalesCsv("DE,123456789,15000,0", "FR,AB123456789,2300,2", "IE,1234567T,,4", "NL,123456789B01,,6,987654321B02"))
                       Dim outcomes As New List(Of String)
                       ' Import, confirm Northern Ireland, fill the profile, review, submit, poll
                       ' until the result is final, confirm collection and export. The outcome
                       ' text is recorded after review and after polling.
                       Dim listing As Action(Of Form) =
                           Sub(f)
                               Dim outcome = Find(Of TextBox)(f, "Outcome")
                               Press(f, "ImportVat101Csv")
                               Find(Of CheckBox)(f, "ConfirmNorthernIreland").Checked = True
                               ' Opens a plain Form whose answer enters the postcode, sender ID
                               ' and password and saves the profile.
                               Press(f, "EcSalesProfile")
                               Press(f, "ReviewDeclaration")
                               outcomes.Add(outcome.Text)
                               Press(f, "SubmitDeclaration")
                               ' First waits for HMRC's acknowledgement, then keeps pressing
                               ' ResumePoll whenever it is enabled until the outcome is no longer
                               ' Pending.
                               WaitFor(Function() outcome.Text.StartsWith("Pending. HMRC acknowledged"))
                               WaitFor(Function()
                                           If outcome.Text.StartsWith("Pending") AndAlso Find(Of Button)(f, "ResumePoll").Enabled Then Press(f, "ResumePoll")
                                           Return Not outcome.Text.StartsWith("Pending")
                                       End Function)
                               outcomes.Add(outcome.Text)
                               ' Collection must be confirmed before the export; the next wait
                               ' lasts until the outcome text records it.
                               Press(f, "ConfirmCollection")
                               WaitFor(Function() outcome.Text.Contains("HMRC confirmed receipt collection."))
                               Press(f, "ExportVat101Csv")
                               f.Close()
                           End Sub
                       ' A new form on the same profile folder: entering the VAT number and
                       ' resuming the poll must reload the saved record, which is already Accepted
                       ' and collected.
                       Dim reopen As Action(Of Form) =
                           Sub(f)
                               Find(Of TextBox)(f, "VatNumber").Text = "123456789"
                               Press(f, "ResumePoll")
                               WaitFor(Function() Find(Of TextBox)(f, "Outcome").Text.StartsWith("Accepted"))
                               outcomes.Add(Find(Of TextBox)(f, "Outcome").Text)
                               f.Close()
                           End Sub
                       OnStaThread(Function()
                                       ' Both passes share one answer table and one file queue, so
                                       ' the second pass opens no file dialog.
                                       For Each act In {listing, reopen}
                                           Using form As New EcSalesListForm
                                               Answering(form, New Dictionary(Of String, Action(Of Form)) From {
                                                   {"EcSalesListForm", act},
                                                   {"DialogForm", Sub(f) Pick(f, files.Dequeue())},
                                                   {"MessageBoxForm", Yes},
                                                   {"Form", Sub(f)
                                                                ' The "Form" key matches only windows whose runtime
                                                                ' type is exactly Form, such as the profile window,
                                                                ' and not any of the named form types.
                                                                Find(Of TextBox)(f, "Profile2").Text = "BT1 1AA"
                                                                Find(Of TextBox)(f, "Profile3").Text = "STANDIN-SENDER"
                                                                Find(Of TextBox)(f, "Profile4").Text = "standin-password"
                                                                Labelled(Of Button)(f, "&Save profile").PerformClick()
                                                            End Sub}})
                                               form.ShowDialog()
                                           End Using
                                       Next
                                       Return True
                                   End Function)
                       Dim detail = String.Join(" | ", outcomes)
                       ' Three outcomes: the review, the final poll and the reopened record.
                       Assert.True(outcomes.Count = 3, detail)
                       ' The review counts four lines, two of them call-off stock, and net sales
                       ' of £17,300.
                       Assert.Contains("4 lines, including 2 call-off stock entries. Net sales £17,300.", outcomes(0))
                       Assert.StartsWith("Accepted. 4 of 4 lines acknowledged. Total £17,300.", outcomes(1))
                       ' The export must reproduce the imported file; carriage returns are removed
                       ' first, so only line endings may differ.
                       Assert.Equal(File.ReadAllText(csv).Replace(vbCr, ""), File.ReadAllText(copy).Replace(vbCr, ""))
                       ' The reopened record keeps both the accepted totals and the collection
                       ' note.
                       Assert.StartsWith("Accepted. 4 of 4 lines acknowledged. Total £17,300.", outcomes(2))
                       Assert.Contains("HMRC confirmed receipt collection.", outcomes(2))
                       Return True
                   End Function)
    End Sub

    ''' <summary>Files a one-subcontractor CIS300 the way MonthlyReturn does and leaves it acknowledged; returns HMRC's reference.</summary>
    Private Shared Function AcknowledgedReturn(folder As String) As String
        ' The period end is the current IR period for today, and GatewayTest sends the return to
        ' the test service.
        Dim built As New CIS300(1) With {.GatewayTest = True, .PeriodEnd = Globals.CurrentIRPeriod(Now)}
        built.AddContractor("2234567890", "123PA00012345")
        built.AddSubcontractor("", "", "", "Oakfield Roofing Ltd", 300D, "12345678", "", 240D, 1500D, False, "1111111111", "V1000000001", "SUB001")
        built.SetReviewedDeclarations(True, False, True, Nothing, False)
        ' The built XML is parsed and checked into a history record using the same company, UTR
        ' and office references as the profile.
        Dim envelope = ReturnHistory.Parse(built.ToXml())
        Dim record = ReturnHistory.Review(envelope, "Fernhill Build Ltd", "2234567890", "123PA00012345", "123", "AB456", "STANDIN-SENDER", True)
        Dim document As New Xml.XmlDocument
        ' DisableFormatting keeps whitespace from being added, so the document that is marked is
        ' the same text that is sent.
        document.LoadXml(envelope.ToString(SaveOptions.DisableFormatting))
        Dim mark = ReturnHistory.Mark(document)
        ' The IRmark is stored both as an attribute of the record and in the IRheader of the
        ' record's body.
        record.SetAttributeValue("irmark", mark)
        ReturnHistory.One(ReturnHistory.One(ReturnHistory.BodyOf(record), "IRheader"), "IRmark").Value = mark
        ' The attempt is recorded before sending; after the send, the CorrelationID from the test
        ' reply is stored as the acknowledged reference.
        ReturnHistory.BeginAttempt(folder, record)
        Dim reply = ReturnHistory.Parse(New Transmit(Transmit.URLType.TestSubmit).SendFilingMessage(document.OuterXml).Response)
        Dim reference = ReturnHistory.Field(ReturnHistory.ResponseDetails(reply, ""), "CorrelationID")
        ReturnHistory.PersistInitialAcknowledgement(folder, record, reference)
        Return reference
    End Function

    <Fact>
    Public Sub CollectedCis300ReceiptIsSavedBeforeItsConversationIsCleared()
        WithProfile(Contractor, Function(folder)
                       ' The history folder for this UTR in test mode; the return filed into it
                       ' gives the reference that the queue test looks for.
                       Dim history = ReturnHistory.Folder("2234567890", True), reference = AcknowledgedReturn(history), outcomes As New List(Of String)
                       OnStaThread(Function()
                                       Using queue As New HMRC_ListMessages(AddressOf HMRC_ListMessages.DeliverRequest, Function() ReleaseConfiguration.VendorId, ReleaseConfiguration.IsPreview, Nothing, Nothing)
                                           Answering(queue, New Dictionary(Of String, Action(Of Form)) From {
                                               {"HMRC_ListMessages", Sub(f)
                                                                         ' Lists the conversations, then selects the one
                                                                         ' whose third column holds the filed return's
                                                                         ' reference. Single fails on zero or several
                                                                         ' matches.
                                                                         queue.cmdListRequest.PerformClick()
                                                                         outcomes.Add(queue.outcome.Text)
                                                                         queue.ListView1.Items.Cast(Of ListViewItem)().Single(Function(item) item.SubItems(2).Text = reference).Selected = True
                                                                         ' Clear first, so it is refused while the receipt is
                                                                         ' not yet saved. Check reply then saves the receipt,
                                                                         ' and the second Clear is allowed.
                                                                         For Each action In {queue.cmdClearAllMessages, queue.cmdCheckReply, queue.cmdClearAllMessages}
                                                                             action.PerformClick()
                                                                             outcomes.Add(queue.outcome.Text)
                                                                         Next
                                                                         ' Lists again, so the last outcome shows whether the
                                                                         ' cleared conversation is gone from the queue.
                                                                         queue.cmdListRequest.PerformClick()
                                                                         outcomes.Add(String.Join(",", queue.ListView1.Items.Cast(Of ListViewItem)().Select(Function(item) item.SubItems(2).Text)))
                                                                         f.Close()
                                                                     End Sub},
                                               {"MessageBoxForm", Yes}})
                                           queue.ShowDialog()
                                       End Using
                                       Return True
                                   End Function)
                       Dim detail = String.Join(" | ", outcomes)
                       ' Five outcomes: the first list, the three actions and the final list of
                       ' references.
                       Assert.True(outcomes.Count = 5, detail)
                       Assert.Matches("^[0-9]+ conversation\(s\) returned", outcomes(0))
                       Assert.Equal("Keep this conversation until its final receipt is saved in Return history.", outcomes(1))
                       Assert.Equal("The matched CIS300 receipt is saved. Open Return history to view or print it.", outcomes(2))
                       Assert.Equal("HMRC confirmed that the selected conversation was cleared. The local receipt is retained.", outcomes(3))
                       ' The cleared conversation's reference must be absent from the second
                       ' listing.
                       Assert.DoesNotContain(reference, outcomes(4))
                       Dim records = ReturnHistory.ReadAll(history)
                       ' The saved receipt must be in the history records on disk, matched on
                       ' reference and the full profile identity.
                       Assert.True(HMRC_ListMessages.HasCollectedReceipt(records, reference, "2234567890", "123PA00012345", "123", "AB456", True), detail)
                       Return True
                   End Function)
    End Sub

    <Fact>
    Public Sub IntermediaryRowsAreCheckedAgainstTheTemplateAndEachWorkersReason()
        ' The quarter starts in April, and the upload comes after the worker's start date in that
        ' quarter.
        Dim quarter = #2026-04-06#, upload = #2026-07-20#
        Dim worker = "Ada,,Crane,,,AB123456C,3 Mill Road,Canterbury,,,CT1 2AA,A,1234567890,01/05/2026,,4200.50,GBP,Y,Crane Consulting Ltd,3 Mill Road,Canterbury,,,CT1 2AA,01234567"
        ' The file is checked as UTF-8 bytes, as it would be read from disk, with the quarter
        ' start and the upload date.
        Dim check = Function(csv As String, start As Date) IntermediariesReport.Check(Text.Encoding.UTF8.GetBytes(csv), start, upload)
        ' The complete reason A row gives no errors.
        Assert.Empty(check(IntermediaryCsv(worker), quarter).Errors)
        ' A quarter starting in May is rejected, with only that one error.
        Assert.Equal({"Choose a reporting quarter beginning on 6 April, July, October or January."}, check(IntermediaryCsv(worker), #2026-05-06#).Errors)
        ' Renaming the second label gives an error at row 2, column A.
        Assert.Contains("Row 2, A — Restore the label from the HMRC template.", check(IntermediaryCsv(worker).Replace("Address line 1,", "Address 1,"), quarter).Errors)
        ' Replacing the first blank line with text puts "notes" in row 7, the separator row.
        Assert.Contains("Row 7, A–Y — Leave the template's separator row empty.", check(IntermediaryCsv(worker).Replace(vbCrLf & vbCrLf, vbCrLf & "notes" & vbCrLf), quarter).Errors)
        ' Reason D with the column Y value removed gives only the Companies House number error for
        ' column Y.
        Assert.Equal({"Row 9, Y — Enter the Companies House number as two letters and six digits, or six to eight digits."},
                     check(IntermediaryCsv(worker.Replace(",A,", ",D,").Replace(",01234567", ",")), quarter).Errors)
        ' An end date on the first day of the next quarter lies outside the quarter, so column O
        ' is the only error.
        Assert.Equal({"Row 9, O — Enter an end date within this quarter, on or after the start date and on or before upload."},
                     check(IntermediaryCsv(worker.Replace("01/05/2026,,", "01/05/2026,06/07/2026,")), quarter).Errors)
        ' Reason F needs no payment details; without a NINO the date of birth and sex are required.
        Dim overseas = check(IntermediaryCsv("Bram,,Stokes,14/02/1985,M,,Rue de la Paix 5,Paris,,,,F,,10/04/2026"), quarter)
        ' Reason F with a date of birth and sex but no NINO passes, with one warning for the empty
        ' postal code.
        Assert.Empty(overseas.Errors)
        Assert.Single(overseas.Warnings)
        ' Without a NINO, the empty date of birth and sex give one error each, for columns D and
        ' E, in column order.
        Assert.Equal({"Row 9, D — Enter a date of birth in dd/mm/yyyy within the last 130 years.", "Row 9, E — Use the template's M or F code."},
                     check(IntermediaryCsv("Bram,,Stokes,,,,Rue de la Paix 5,Paris,,,,F,,10/04/2026"), quarter).Errors)
    End Sub

    <Fact>
    Public Sub ErsFilesMustMatchTheTemplateOfTheSchemeYearAndUploadDate()
        ' A one-row CSV as UTF-8 bytes.
        Dim grant = Function(row As String) Text.Encoding.UTF8.GetBytes(row & vbCrLf)
        ' The two upload dates fall on either side of the change to the newer grants template.
        Dim before = #2026-12-15#, after = #2027-04-06#
        ' Before the change the V4 name is accepted; after it only the V7 name is, and the error
        ' gives the expected filename.
        Assert.Empty(ErsReport.Check(grant("2025-06-01,2,9.5000,500.00"), "Other_Grants_V4.csv", "OTHER", 2025, before).Errors)
        Assert.Empty(ErsReport.Check(grant("2025-06-01,2,9.5000,500.00"), "Non-TASS_Grants_V7.csv", "OTHER", 2025, after).Errors)
        Assert.Equal({"For this scheme, tax year and upload date the CSV filename must match its worksheet exactly. Expected Non-TASS_Grants_V7.csv."},
                     ErsReport.Check(grant("2025-06-01,2,9.5000,500.00"), "Other_Grants_V4.csv", "OTHER", 2025, after).Errors)
        ' A 2024 grant date falls outside the 2025 tax year. The market value 9.5 is refused while
        ' 9.5000 passes, so four decimal places are required.
        Assert.Equal({"Row 1, Other_Grants_V4 A (1. Date of grant (yyyy-mm-dd)) — The date of grant falls outside the selected tax year.",
                      "Row 1, Other_Grants_V4 C (3. Unrestricted market value per security at date of grant £ e.g. 10.1234) — Use up to 13 whole-number digits and four decimal places."},
                     ErsReport.Check(grant("2024-06-01,2,9.5,500.00"), "Other_Grants_V4.csv", "OTHER", 2025, before).Errors)
        ' Only the second heading, index 1, is renamed.
        Dim renamed = Grants.Select(Function(heading, n) If(n = 1, "2. Employees", heading))
        ' In the ODS the headings are row 9, so the renamed heading is reported at row 9, column
        ' B.
        Assert.Contains("Row 9, Non-TASS_Grants_V7 B — Restore the official column heading for 2. Number of employees granted options.",
                        ErsReport.Check(Ods("Non-TASS_Grants_V7", renamed, {"2025-06-01", "2", "9.5000", "500.00"}), "grants.ods", "OTHER", 2025, after).Errors)
        ' Skip(1) drops the first error and checks only the rest, so the wrong sheet name must
        ' give exactly this one further error.
        Assert.Equal({"Expected exactly one worksheet called 'Non-TASS_Grants_V7'."},
                     ErsReport.Check(Ods("Grants", Grants, {"2025-06-01", "2", "9.5000", "500.00"}), "grants.ods", "OTHER", 2025, after).Errors.Skip(1))
    End Sub

    <Fact>
    Public Sub CheckedCopyIsExportedOnlyUnchangedAndUnderItsWorksheetName()
        Dim folder = Path.Combine(Path.GetTempPath(), "ers-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Try
            ' The copy goes in a separate upload folder under the worksheet's exact filename.
            Dim source = Path.Combine(folder, "Other_Grants_V4.csv"), copy = Path.Combine(folder, "upload", "Other_Grants_V4.csv")
            Directory.CreateDirectory(Path.GetDirectoryName(copy))
            File.WriteAllText(source, "2025-06-01,2,9.5000,500.00" & vbCrLf)
            Dim report = ErsReport.Check(File.ReadAllBytes(source), source, "OTHER", 2025, #2026-12-15#)
            ' A lower-case destination name is refused, because the case of the worksheet filename
            ' must be kept.
            Assert.Equal("Keep the exact HMRC worksheet filename, including capital letters.", Assert.Throws(Of IOException)(Sub() report.Save(copy.ToLowerInvariant(), source)).Message)
            Assert.Equal("Keep the checked report's file extension.", Assert.Throws(Of IOException)(Sub() report.Save(Path.ChangeExtension(copy, ".ods"), source)).Message)
            ' Saving over the source itself is refused.
            Assert.Equal("Choose a separate destination to keep the source file.", Assert.Throws(Of IOException)(Sub() report.Save(source, source)).Message)
            ' Adding a row changes the source after the check, so Save refuses to export.
            File.AppendAllText(source, "2025-07-01,1,9.5000,10.00" & vbCrLf)
            Assert.Equal("The source changed after the check. Check it again before exporting.", Assert.Throws(Of IOException)(Sub() report.Save(copy, source)).Message)
            ' None of the failed saves created the copy.
            Assert.False(File.Exists(copy))
        Finally
            ' The temporary folder is removed even when an assertion fails.
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub FictionalAccountsPassTheReviewAndTheGatewaysOwnChecksButAreNeverFiledLive()
        Dim example = ExampleAccounts()
        ' The expected company number, period, Companies House target and micro basis all match
        ' the example, so there are no findings.
        Dim review = AccountsReviewer.Review(New MemoryStream(example), "00000000", #2025-04-01#, #2026-03-31#, AccountsReviewer.CompaniesHouse, AccountsReviewer.Micro)
        Assert.Empty(review.Findings)
        Assert.Equal("Kestrel Works Ltd", review.CompanyName)
        ' The practice gateway's own validation accepts the example without throwing.
        Using practice = CompaniesHouseGateway.Practice()
            practice.ValidateAccounts("00000000", review.CompanyName, "ABC123", #2026-03-31#, example, review.ApprovalDate)
        End Using
        ' The live gateway refuses the same document with an ArgumentException.
        Using live = CompaniesHouseGateway.ForLive("STANDIN0001", "standin-code", "LIVE0001", True)
            Assert.Equal("The fictional example cannot be filed as live company accounts.",
                         Assert.Throws(Of ArgumentException)(Sub() live.ValidateAccounts("00000000", review.CompanyName, "ABC123", #2026-03-31#, example, review.ApprovalDate)).Message)
        End Using
        ' The review holds the document to the company, period and basis the user expects.
        Assert.NotEmpty(AccountsReviewer.Review(New MemoryStream(example), "09876543", #2025-04-01#, #2026-03-31#, AccountsReviewer.CompaniesHouse, AccountsReviewer.Micro).Findings)
        ' A period start one month later than the document's gives findings; so do a different
        ' company number and the small basis.
        Assert.NotEmpty(AccountsReviewer.Review(New MemoryStream(example), "00000000", #2025-05-01#, #2026-03-31#, AccountsReviewer.CompaniesHouse, AccountsReviewer.Micro).Findings)
        Assert.NotEmpty(AccountsReviewer.Review(New MemoryStream(example), "00000000", #2025-04-01#, #2026-03-31#, AccountsReviewer.CompaniesHouse, AccountsReviewer.Small).Findings)
    End Sub

    <Fact>
    Public Sub GatewayRepliesAreMatchedToTheFilingBeforeTheHistoryRecordsThem()
        WithProfile(Contractor, Function(folder)
                       ' The filing history is kept in the profile folder, and each reservation
                       ' carries the accounts' digest.
                       Dim history As New CompaniesHouseFilingHistory(folder), accounts = HarrierAccounts()
                       Dim reserve = Function() history.Reserve("Test", "STANDIN0001", "09876543", "Harrier Joinery Ltd", #2025-04-01#, #2026-03-31#, AccountsReviewer.Micro, CompaniesHouseFilingHistory.Digest(accounts))
                       ' Submits the reserved row and saves the gateway's outcome onto it; the
                       ' True flag marks this as a submission outcome.
                       Dim submit = Function(gateway As CompaniesHouseGateway, row As XElement) history.SaveOutcome(row, "STANDIN0001",
                                        gateway.SubmitAsync(row.@reference, "09876543", "Harrier Joinery Ltd", "HJ4821", #2026-03-31#, accounts, #2026-06-12#).Result, True)
                       ' Wrong presenter credentials leave the row refused, and the next
                       ' reservation for the same company and period is still allowed.
                       Using wrong = CompaniesHouseGateway.ForTest("STANDIN0001", "not-the-code")
                           Assert.Equal("Presenter not authenticated", submit(wrong, reserve()).@state)
                       End Using
                       Using gateway = CompaniesHouseGateway.ForTest("STANDIN0001", "standin-code")
                           Dim row = submit(gateway, reserve())
                           ' A received filing blocks any further reservation for the same company
                           ' and period.
                           Assert.Equal("Received", row.@state)
                           Assert.Equal("There is already a filing for this company and period. Open Filing history and check its outcome.",
                                        Assert.Throws(Of InvalidOperationException)(Function() reserve()).Message)
                           ' A status naming another company is not taken as this filing's decision.
                           Assert.Equal("Unknown", gateway.StatusAsync(row.@reference, "09876542").Result.Outcome)
                           ' The status for the right number is saved with the flag False and
                           ' moves the row to Accepted.
                           Assert.Equal("Accepted", history.SaveOutcome(row, "STANDIN0001", gateway.StatusAsync(row.@reference, "09876543").Result, False).@state)
                           ' A number with a prefix is sent and confirmed whole: "SC876543", not "876543".
                           Dim scottishAccounts = Text.Encoding.UTF8.GetBytes(Text.Encoding.UTF8.GetString(accounts).Replace("09876543", "SC876543"))
                           Dim scottish = history.Reserve("Test", "STANDIN0001", "SC876543", "Harrier Joinery Ltd", #2025-04-01#, #2026-03-31#, AccountsReviewer.Micro, CompaniesHouseFilingHistory.Digest(scottishAccounts))
                           history.SaveOutcome(scottish, "STANDIN0001", gateway.SubmitAsync(scottish.@reference, "SC876543", "Harrier Joinery Ltd", "HJ4821", #2026-03-31#, scottishAccounts, #2026-06-12#).Result, True)
                           ' The prefixed number is sent and confirmed whole, and the filing
                           ' reaches Accepted.
                           Assert.Equal("Accepted", history.SaveOutcome(scottish, "STANDIN0001", gateway.StatusAsync(scottish.@reference, "SC876543").Result, False).@state)
                       End Using
                       Return True
                   End Function)
    End Sub

    Private Shared Function Refusal(csv As String, Optional quarterly As Boolean = False, Optional ni As Boolean = True) As String
        ' ReadText must throw InvalidDataException, and its message is returned. The defaults are
        ' a monthly declaration with Northern Ireland movement confirmed.
        Return Assert.Throws(Of InvalidDataException)(Function() EcSalesDeclaration.ReadText(csv, quarterly, ni, Date.Today)).Message
    End Function

    <Fact>
    Public Sub SalesListsHmrcWouldRefuseAreStoppedBeforeSending()
        ' Moves the header's period to March 2021, a period that allows checking rules that depend
        ' on the date.
        Dim year2021 = Function(line As String) SalesCsv(line).Replace(Date.Today.AddMonths(-1).ToString("yyyy,MM"), "2021,03")
        Assert.Equal("Sales line 1. Services (3) apply only to periods before January 2021.", Refusal(year2021("DE,123456789,1500,3")))
        ' A call-off stock line with a value is refused.
        Assert.Equal("Sales line 1. Leave the value blank for call-off stock (4, 5 or 6).", Refusal(SalesCsv("IE,1234567T,250,4")))
        ' An indicator 6 line must name a new acquirer different from the original customer.
        Assert.Equal("Sales line 1. Enter a different new acquirer's VAT number for the same EU country.", Refusal(SalesCsv("NL,123456789B01,,6,123456789B01")))
        ' A fifth field is allowed only with indicator 6.
        Assert.Equal("Sales line 1. Enter four fields, or five for indicator 6.", Refusal(SalesCsv("FR,AB123456789,2300,2,987654321")))
        Assert.Equal("Sales line 2. Check the customer VAT number format for DE. Enter the number without its country code.", Refusal(SalesCsv("DE,123456789,1500,0", "DE,DE123456789,10,0")))
        ' A quarterly declaration ending in February is refused.
        Assert.Equal("Quarterly declarations must end in March, June, September or December.", Refusal(year2021("DE,123456789,1500,0").Replace("2021,03", "2021,02"), True))
        Assert.Equal("Confirm that the trader moved qualifying goods from Northern Ireland to the EU in this period.", Refusal(SalesCsv("DE,123456789,1500,0"), ni:=False))
        ' A negative value and a blank indicator 5 line are accepted, and CsvText reproduces the
        ' input with the platform's line endings.
        Dim csv = SalesCsv("DE,123456789,-250,0", "IE,1234567T,,5")
        Assert.Equal(csv.Replace(vbCrLf, Environment.NewLine), EcSalesDeclaration.ReadText(csv, False, True, Date.Today).CsvText())
    End Sub

    <Fact>
    Public Sub AReceiptThatDoesNotReconcileLeavesTheListPendingAndASecondSubmissionIsRefused()
        WithProfile(Contractor, Function(folder)
                       ' The declaration's two lines total 15000, with the call-off line carrying
                       ' no value.
                       Dim declaration = EcSalesDeclaration.ReadText(SalesCsv("DE,123456789,15000,0", "IE,1234567T,,4"), False, True, Date.Today)
                       Dim profile As New EcSalesProfile With {.SenderId = "STANDIN-SENDER", .Secret = "standin-password", .Postcode = "BT1 1AA", .VatNumber = "123456789"}
                       ' Submits to the test submission address, or to the poll address when
                       ' polling is True.
                       Dim live As EcSalesFiling.ExchangeRequest = Function(xml, polling) New Transmit(If(polling, Transmit.URLType.TestPoll, Transmit.URLType.TestSubmit)).SendQueueMessage(xml)
                       ' Wraps the real exchange and rewrites the acknowledged total to 16000.
                       ' That no longer matches the 15000 declared, so the receipt does not
                       ' reconcile.
                       Dim inflated As EcSalesFiling.ExchangeRequest = Function(xml, polling)
                                                                           Dim reply = XElement.Parse(live(xml, polling))
                                                                           reply.Descendants().Single(Function(e) e.Name.LocalName = "TotalValueOfAcknowledgedSales").Value = "16000"
                                                                           Return reply.ToString(SaveOptions.DisableFormatting)
                                                                       End Function
                       Dim pollAgain = Function(exchange As EcSalesFiling.ExchangeRequest) EcSalesFiling.ResumePoll("123456789", "000", declaration.Year, declaration.Month, False, True, exchange)
                       ' The first start is Pending; a second start for the same trader, branch
                       ' and period is refused.
                       Assert.Equal("Pending", EcSalesFiling.Start(declaration, profile, "", True, live).State)
                       Assert.Equal("A submission already exists for this trader, branch and period. Open its receipt or resume polling before taking further action.",
                                    Assert.Throws(Of InvalidDataException)(Function() EcSalesFiling.Start(declaration, profile, "", True, live)).Message)
                       Threading.Thread.Sleep(2500)
                       ' The unreconciled receipt leaves the state Pending, with a message
                       ' explaining why.
                       Dim doubtful = pollAgain(inflated)
                       Assert.Equal("Pending", doubtful.State)
                       Assert.StartsWith("The final response could not be verified. The HMRC receipt's line count or value did not reconcile", doubtful.Message)
                       ' A later poll with the real reply is accepted, so the doubtful reply did
                       ' not end the submission.
                       Assert.Equal("Accepted", pollAgain(live).State)
                       Return True
                   End Function)
    End Sub

    <Fact>
    Public Sub QueueRequestsAndRepliesAreCheckedBeforeAnyConversationIsShown()
        WithProfile(Contractor, Function(folder)
                       Dim problem = Function(work As Action) Assert.Throws(Of QueueProblem)(work).Message
                       ' Builds a list request for the monthly class with the given password and
                       ' delivers it to the test service.
                       Dim list = Function(password As String) HMRC_ListMessages.DeliverRequest(HmrcQueue.Request(HmrcQueue.Monthly, "list", "", "STANDIN-SENDER", password, True, "9999"), "list", True)
                       ' An empty password gives the settings message.
                       Assert.Equal("Enter the Gateway user ID and password for the selected service in Options and settings.", problem(Sub() list("")))
                       ' A poll needs a valid conversation reference.
                       Assert.Equal("The selected HMRC conversation has an invalid reference.", problem(Sub() HmrcQueue.Request(HmrcQueue.Monthly, "poll", "not-a-reference", "", "", True, "9999")))
                       ' A wrong password comes back as HMRC error 1046, and ListRows reports it.
                       Assert.Equal("HMRC reported an error (1046). Check the Gateway account, service and destination in Troubleshoot HMRC 1046.",
                                    problem(Sub() HmrcQueue.ListRows(list("wrong-password"), HmrcQueue.Monthly, "STANDIN-SENDER", True)))
                       Dim reply = list("standin-password")
                       ' SenderID is optional in a list reply; one without it is still read.
                       Dim withoutSender = XDocument.Parse(reply)
                       ' Removes only the SenderID inside StatusReport; reading that reply must
                       ' not throw.
                       withoutSender.Descendants().Single(Function(e) e.Name.LocalName = "SenderID" AndAlso e.Parent.Name.LocalName = "StatusReport").Remove()
                       HmrcQueue.ListRows(withoutSender.ToString(), HmrcQueue.Monthly, "STANDIN-SENDER", True)
                       ' A reply for another sender ID is refused.
                       Assert.Equal("The returned message list belongs to a different Gateway user.", problem(Sub() HmrcQueue.ListRows(reply, HmrcQueue.Monthly, "OTHER-SENDER", True)))
                       ' Reading the monthly reply as the verification class is refused.
                       Assert.Equal("HMRC returned a different message class. Check the selected service.", problem(Sub() HmrcQueue.ListRows(reply, HmrcQueue.Verification, "STANDIN-SENDER", True)))
                       Return True
                   End Function)
    End Sub
End Class
