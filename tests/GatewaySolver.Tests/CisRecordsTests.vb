Imports System.IO
Imports System.IO.Compression
Imports Gateway_Solver

' The CIS record jobs of the home page (payment and deduction statements, CIS132, repayment pack, agent authorisation) as
' MainMenu opens them, and the rules they rest on: year-store save and reopen, statement figures, pack contents, agent cases.
' The statement test prints through CUPS to Debian's cups-pdf printer "PDF" (output in ~/PDF, read with pdftotext).
Public Class CisRecordsTests
    Private Shared ReadOnly Settings As Gateway_Solver.My.MySettings = Gateway_Solver.My.MySettings.Default
    ''' <summary>
    ''' The tax office reference AB456 here matches the one SaveAcceptedReturn reviews against and
    ''' the agent tests use.
    ''' </summary>
    Private Shared ReadOnly Profile As New Dictionary(Of String, Object) From {
        {"CompanyName", "Hartley Build Ltd"}, {"UTR", "2234567890"}, {"AORef", "123PA00045678"},
        {"HMRCTaxOfficeNumber", "123"}, {"HMRCTaxOfficeReference", "AB456"}, {"GATEWAYSenderID", "STANDIN-SENDER"}, {"TestMode", True}}
    Private Shared ReadOnly LastYear As Integer = CisYearBook.TaxYear(Date.Today) - 1

    Private Shared Function Find(Of T As Control)(form As Control, test As Func(Of T, Boolean)) As T
        ' First throws if nothing matches, so a renamed control fails the test at this lookup.
        Return AllControls(form).OfType(Of T)().First(test)
    End Function

    Private Shared Sub Click(form As Control, text As String)
        ' Captions must match exactly, including & mnemonics and ellipsis characters.
        Find(Of Button)(form, Function(button) button.Text = text).PerformClick()
    End Sub

    ''' <summary>The field laid out beside the label with this text.</summary>
    Private Shared Function Beside(form As Control, caption As String) As Control
        Dim label = Find(Of Label)(form, Function(l) l.Text = caption)
        ' The label's parent must be a TableLayoutPanel; CType throws otherwise.
        Dim table = CType(label.Parent, TableLayoutPanel)
        ' The field is whatever sits in column 1 of the label's row.
        Return table.GetControlFromPosition(1, table.GetRow(label))
    End Function

    ''' <summary>Answers each window of a listed type (or "type:caption") once as it opens. The answer is posted, not run in
    ''' the tick, because Mono holds a timer's ticks while its handler runs, and an answer may open the next modal window.</summary>
    Private Shared Sub Answering(answers As Dictionary(Of String, Action(Of Form)))
        ' The set makes each form a one-shot across all ticks of this one timer.
        Dim answered As New HashSet(Of Form)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   ' The open forms are copied first, since answers posted from
                                   ' here can open or close forms.
                                   For Each open In Application.OpenForms.Cast(Of Form)().ToList()
                                       Dim answer As Action(Of Form) = Nothing
                                       ' The "type:caption" key is tried before the plain type
                                       ' name, so "DialogForm:Print" wins for the print dialog. A
                                       ' form is marked answered only when an answer was found, so
                                       ' a later entry can still catch it.
                                       If open.Visible AndAlso (answers.TryGetValue(open.GetType().Name & ":" & open.Text, answer) OrElse
                                           answers.TryGetValue(open.GetType().Name, answer)) AndAlso answered.Add(open) Then open.BeginInvoke(answer, open)
                                   Next
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>Types a file name under folder into Mono's file dialog and presses Save.</summary>
    Private Shared Sub SaveInto(dialog As Form, folder As String)
        ' The plain editable ComboBox in the file dialog holds the file name; subclasses are
        ' skipped by the exact-type check.
        Dim name = Find(Of ComboBox)(dialog, Function(box) box.GetType() Is GetType(ComboBox) AndAlso box.DropDownStyle = ComboBoxStyle.DropDown)
        name.Text = Path.Combine(folder, Path.GetFileName(name.Text))
        Click(dialog, "Save")
    End Sub

    Private Shared Function Run(file As String, ParamArray args As String()) As String
        ' Each argument is wrapped in double quotes and the child's standard output is redirected,
        ' which needs UseShellExecute False.
        Dim start As New ProcessStartInfo(file, String.Join(" ", args.Select(Function(a) """" & a & """"))) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using child = Process.Start(start)
            ' All output is read before WaitForExit, so a full output pipe cannot leave the child
            ' waiting on a reader that never comes.
            Dim output = child.StandardOutput.ReadToEnd()
            child.WaitForExit()
            Return output
        End Using
    End Function

    ''' <summary>An accepted CIS300 for two subcontractors saved in the contractor's test history, as a filing leaves it.</summary>
    Private Shared Sub SaveAcceptedReturn()
        ' The period is the fifth of the month that the date five days ago falls in; if today is
        ' the third, that is the previous month's fifth.
        Dim ending = Date.Today.AddDays(-5), period = New Date(ending.Year, ending.Month, 5).ToString("yyyy-MM-dd")
        Dim built As New CIS300(2) With {.GatewayTest = True, .PeriodEnd = period}
        built.AddContractor("2234567890", "123PA00045678")
        ' The first subcontractor has gross 1500, materials 200 and deducted 260, so the statement
        ' test expects 1500 − 260 = 1240 payable.
        built.AddSubcontractor("John", "", "Smith", "", 200D, "", "AB123456C", 260D, 1500D, False, "1111111111", "", "W12")
        ' The second has gross 1000, materials 100 and deducted 270, with a verification number,
        ' giving 1000 − 270 = 730 payable.
        built.AddSubcontractor("Anna", "", "Jones", "", 100D, "", "", 270D, 1000D, True, "9987654321", "V1234567890A", "W14")
        built.SetReviewedDeclarations(True, False, True, True, False)
        Dim envelope = ReturnHistory.Parse(built.ToXml()), document As New Xml.XmlDocument
        ' The marked document is loaded from unformatted text, as MarkOf-style marking needs, so
        ' formatting does not change the IRmark.
        document.LoadXml(envelope.ToString(SaveOptions.DisableFormatting))
        Dim record = ReturnHistory.Review(envelope, "Hartley Build Ltd", "2234567890", "123PA00045678", "123", "AB456", "STANDIN-SENDER", True, period)
        Dim mark = ReturnHistory.Mark(document), folder = ReturnHistory.Folder("2234567890", True)
        ' The irmark is set before BeginAttempt, so the stored attempt already carries it.
        record.SetAttributeValue("irmark", mark)
        ReturnHistory.BeginAttempt(folder, record)
        Dim success As XNamespace = "http://www.inlandrevenue.gov.uk/SuccessResponse", dsig As XNamespace = "http://www.w3.org/2000/09/xmldsig#"
        ' The receipt's DigestValue is the same mark, so it meets the rule that a receipt must
        ' carry the record's IRmark.
        ReturnHistory.Update(folder, record, "Accepted", "AB12CD34", New XElement(success + "SuccessResponse", New XElement(success + "IRmarkReceipt",
            New XElement(dsig + "Signature", New XElement(dsig + "SignedInfo", New XElement(dsig + "Reference", New XElement(dsig + "DigestValue", mark))),
                New XElement(dsig + "SignatureValue", "c2lnbmVk")), New XElement(success + "Message", "Received."))))
    End Sub

    <Fact>
    Public Sub StatementsFromAnAcceptedReturnPrintToPdfThroughCups()
        ' A one-second margin lets a PDF written in the same second as the start still count as
        ' this test's output.
        Dim started = Date.Now.AddSeconds(-1)
        Dim printers = Drawing.Printing.PrinterSettings.InstalledPrinters.Cast(Of String)().ToList()
        ' The test fails early with setup advice when the cups-pdf printer is missing, rather than
        ' timing out in PrintedPdf.
        Assert.True(printers.Contains("PDF"), "Start cupsd and add the cups-pdf printer PDF (see the report of .ci/run).")
        WithProfile(Profile, Function(home)
                        SaveAcceptedReturn()
                        OnStaThread(Function()
                                        Using form As New PaymentStatementsForm
                                            Answering(New Dictionary(Of String, Action(Of Form)) From {
                                                {"PaymentStatementsForm", Sub(f)
                                                                              ' Selects the second tab before asking for the
                                                                              ' statement review.
                                                                              Find(Of TabControl)(f, Function(t) True).SelectedIndex = 1
                                                                              Click(f, "&Review statement details…")
                                                                              f.Close()
                                                                          End Sub},
                                                {"CisStatementDialog", Sub(f)
                                                                           ' The dialog's address box is found by its
                                                                           ' accessible name, not its position.
                                                                           Find(Of TextBox)(f, Function(box) box.AccessibleName = "Contractor address").Text = "1 Quarry Lane, Leeds"
                                                                           ' Sets the first statement row's treatment to net
                                                                           ' before printing.
                                                                           Find(Of DataGridView)(f, Function(g) True).Rows(0).Cells("Treatment").Value = "net"
                                                                           Click(f, "P&rint...")
                                                                           f.Close()
                                                                       End Sub},
                                                {"DialogForm:Print", Sub(f) Click(f, "OK")}})
                                            form.ShowDialog()
                                        End Using
                                        Return True
                                    End Function)
                        Return True
                    End Function)
        ' pdftotext separates pages with a form feed (character 12), so one statement per page
        ' gives pages(0) and pages(1).
        Dim pages = PrintedPdf(started).Split(ChrW(12))
        ' 1500.00 gross less the 260 deducted gives the 1,240.00 payable shown on the first page.
        Assert.Matches("John Smith[\s\S]*Gross amount paid excluding VAT \(A\) +£1,500\.00[\s\S]*Amount payable \(A less B\) +£1,240\.00", pages(0))
        ' 1000.00 less 270.00 gives 730.00; the verification number must also print on the second
        ' page.
        Assert.Matches("Anna Jones[\s\S]*V1234567890A[\s\S]*Amount deducted \(B\) +£270\.00[\s\S]*Amount payable \(A less B\) +£730\.00", pages(1))
    End Sub

    <Fact>
    Public Sub Cis300ReceiptPrintsEveryLineWholeToPdf()
        Dim started = Date.Now.AddSeconds(-1)
        ' The receipt holds long unbroken tokens, so a printer that clipped or wrapped mid-word
        ' would drop part of one.
        Dim receipt = "HMRC received the CIS300 monthly return for the tax month ending 05/01/2027 with document ref: 123/HG45678 at 22.18 on 15/12/2026, correlation ID 8D5A3F0C1B2E4A6D9F7C3B1A0E2D4C6B, and the IRmark was: QWERTYUIOPASDFGHJKLZXCVBNM234567"
        OnStaThread(Function()
                        Using form As New MonthlyReturnSuccess
                            form.SetText(receipt)
                            ' The form is shown before the print button is pressed; Using disposes
                            ' it afterwards.
                            form.Show()
                            form.btnPrintReceipt.PerformClick()
                        End Using
                        Return True
                    End Function)
        Dim printed = PrintedPdf(started)
        ' Each space-separated word of the heading and receipt must appear whole in the PDF text.
        For Each word In ("CIS300 Monthly Return Success Receipt " & receipt).Split(" "c)
            Assert.Contains(word, printed)
        Next
    End Sub

    ''' <summary>The text of the PDF that cups-pdf writes to ~/PDF for a print started after started; the file is removed.</summary>
    Private Shared Function PrintedPdf(started As Date) As String
        ' cups-pdf writes into the PDF folder under HOME.
        Dim pdfFolder = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF"), pdf As String = Nothing
        ' Up to 60 checks at 500 ms, so the wait is about 30 seconds at most.
        For wait = 1 To 60
            ' Only a PDF written at or after started counts, so files left by earlier prints are
            ' ignored.
            pdf = If(Directory.Exists(pdfFolder), Directory.GetFiles(pdfFolder, "*.pdf").FirstOrDefault(Function(file) IO.File.GetLastWriteTime(file) >= started), Nothing)
            If pdf IsNot Nothing Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Assert.NotNull(pdf)
        ' A further second lets cups-pdf finish writing the file it has just created.
        Threading.Thread.Sleep(1000)
        ' -layout keeps the printed columns on one line, and "-" sends the text to standard
        ' output, which Run returns.
        Dim text = Run("pdftotext", "-layout", pdf, "-")
        ' The file is removed so a later test's search cannot pick it up.
        File.Delete(pdf)
        Return text
    End Function

    <Fact>
    Public Sub Cis132YearIsSavedReopenedAndExported()
        WithProfile(Profile, Function(home)
                        Dim reopened As String = Nothing, status As String = Nothing
                        OnStaThread(Function()
                                        Using form As New ReconciliationForm
                                            Answering(New Dictionary(Of String, Action(Of Form)) From {
                                                {"ReconciliationForm", Sub(f)
                                                                           Find(Of TextBox)(f, Function(box) box.AccessibleName = "Applicant UTR").Text = "6123123123"
                                                                           Find(Of NumericUpDown)(f, Function(box) True).Value = LastYear
                                                                           Click(f, "Open record")
                                                                           Beside(f, "Company or claimant name").Text = "Oakfield Groundworks Ltd"
                                                                           Dim received = Find(Of DataGridView)(f, Function(g) g.Columns.Contains("Deducted"))
                                                                           ' Month values come from the column's own item list,
                                                                           ' so each is an item the combo column accepts.
                                                                           Dim months = CType(received.Columns("Month"), DataGridViewComboBoxColumn).Items
                                                                           received.Rows.Add(months(0), "Hartley Build Ltd", "PDS-0525", "2000.00", "400.00", "", True)
                                                                           received.Rows.Add(months(1), "Castle Homes", "PDS-0625", "1500.00", "300.00", "", True)
                                                                           Dim payroll = Find(Of DataGridView)(f, Function(g) g.Columns.Contains("EPS"))
                                                                           ' Each tuple is (row, A, B, EPS); payroll row 1 is
                                                                           ' the month the comment below checks.
                                                                           For Each entry In {(0, "250.00", "150.00", "400.00"), (1, "100.00", "50.00", "650.00")}
                                                                               Dim cells = payroll.Rows(entry.Item1).Cells
                                                                               cells("A").Value = entry.Item2 : cells("B").Value = entry.Item3 : cells("EPS").Value = entry.Item4
                                                                           Next
                                                                           Click(f, "Save record")
                                                                           ' The status label is read straight after saving,
                                                                           ' while it still reports the save or says the record
                                                                           ' is unsaved.
                                                                           status = Find(Of Label)(f, Function(l) l.Text.StartsWith("Saved") OrElse l.Text.Contains("Unsaved")).Text
                                                                           Click(f, "Change record")
                                                                           ' Change then Open loads the record again, so the
                                                                           ' values read next come from the store and not from
                                                                           ' what was typed.
                                                                           Click(f, "Open record")
                                                                           reopened = Beside(f, "Company or claimant name").Text & " " & String.Join(" ", received.Rows.Cast(Of DataGridViewRow)().
                                                                               Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells("Reference").Value & "=" & r.Cells("Deducted").Value))
                                                                           Click(f, "Export CIS132 CSV...")
                                                                           f.Close()
                                                                       End Sub},
                                                {"DialogForm", Sub(f) SaveInto(f, home)}})
                                            form.ShowDialog()
                                        End Using
                                        Return True
                                    End Function)
                        ' The year number N is reported as the year ending 5 April N + 1.
                        Assert.Equal("Saved Oakfield Groundworks Ltd for the year ending 5 April " & (LastYear + 1) & ".", status)
                        Assert.Equal("Oakfield Groundworks Ltd PDS-0525=400.00 PDS-0625=300.00", reopened)
                        ' The file name is built from the UTR's last four digits and the year
                        ' number.
                        Dim bytes = File.ReadAllBytes(Path.Combine(home, "CIS132-3123-" & LastYear & ".csv"))
                        ' The export begins with three marker bytes, which the next line skips
                        ' before decoding the rest as UTF-8.
                        Assert.Equal(New Byte() {&HEF, &HBB, &HBF}, bytes.Take(3).ToArray())
                        ' Lines may end in CRLF or LF, and empty entries are dropped, so a
                        ' trailing newline adds no line.
                        Dim lines = Text.Encoding.UTF8.GetString(bytes, 3, bytes.Length - 3).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                        Assert.Equal(13, lines.Length)
                        ' June: liability 150 against 300 suffered sets off 150 and carries 150; filed EPS 650 is 50 short of 700.
                        Assert.Contains("""150.00"",""0.00"",""300.00"",""300.00"",""150.00"",""150.00"",""-50.00"",""50.00"",""0.00"",""700.00"",""650.00"",""-50.00""", lines(2))
                        Return True
                    End Function)
    End Sub

    <Fact>
    Public Sub RepaymentPackZipHoldsReviewCsvsAndEvidenceCopies()
        WithProfile(Profile, Function(home)
                        Dim statement = Path.Combine(home, "statement.pdf"), entries As String() = Nothing
                        File.WriteAllText(statement, "statement PDS-0525")
                        ' The book is saved straight into the store folder the form reads from, so
                        ' the form opens it as an existing record.
                        Dim book = CisYearBook.NewBook(CisYearBook.Company, "6123123123", "", LastYear)
                        book.Name = "Oakfield Groundworks Ltd"
                        book.Payments.Add(New CisReceivedPayment With {.Month = 1, .Contractor = "Hartley Build Ltd", .Reference = "PDS-0525", .Gross = 2000D, .Deducted = 400D, .Received = True})
                        ' One evidence item links a real file; the bank statement item below has
                        ' no path.
                        book.Evidence.Add(New CisEvidenceItem With {.Kind = "Received payment statement", .Reference = "PDS-0525", .Path = statement})
                        book.Evidence.Add(New CisEvidenceItem With {.Kind = "Bank statement", .Reference = "June"})
                        ' The store root is the same folder under LocalApplicationData the form
                        ' uses.
                        Call New CisYearStore(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Gateway Solver", "CIS records")).Save(book)
                        OnStaThread(Function()
                                        Using form As New RepaymentPackForm
                                            Answering(New Dictionary(Of String, Action(Of Form)) From {
                                                {"RepaymentPackForm", Sub(f)
                                                                          Find(Of TextBox)(f, Function(box) box.AccessibleName = "Applicant UTR").Text = "6123123123"
                                                                          Find(Of NumericUpDown)(f, Function(box) True).Value = LastYear
                                                                          Click(f, "Open record")
                                                                          Click(f, "Review repayment pack...")
                                                                          f.Close()
                                                                      End Sub},
                                                {"Form", Sub(f)
                                                             ' Ticking this box adds copies of linked evidence
                                                             ' files, which gives the evidence/001-statement.pdf
                                                             ' entry.
                                                             Find(Of CheckBox)(f, Function(box) box.Text = "Include copies of linked evidence files").Checked = True
                                                             Click(f, "Save ZIP...")
                                                         End Sub},
                                                {"DialogForm", Sub(f) SaveInto(f, home)}})
                                            form.ShowDialog()
                                        End Using
                                        Return True
                                    End Function)
                        Using zip = ZipFile.OpenRead(Path.Combine(home, "CIS-repayment-3123-" & LastYear & ".zip"))
                            Dim read = Function(name As String) New StreamReader(zip.GetEntry(name).Open()).ReadToEnd()
                            ' The exact order is checked; the copied evidence is numbered 001 and
                            ' keeps its file name.
                            Assert.Equal({"claim-review.txt", "received-deductions.csv", "cis132.csv", "evidence/001-statement.pdf", "evidence-index.csv"}, zip.Entries.Select(Function(e) e.FullName))
                            Assert.Contains("CIS deductions from incoming payments   £400.00", read("claim-review.txt"))
                            Assert.Equal("statement PDS-0525", read("evidence/001-statement.pdf"))
                            ' The evidence item with no file path is listed with an empty last
                            ' column.
                            Assert.Contains("""Bank statement"",""June"",""""", read("evidence-index.csv"))
                        End Using
                        Return True
                    End Function)
    End Sub

    <Fact>
    Public Sub AgentAuthorisationPractisesOfflineThenReachesCodeAcceptedOnTheStandIn()
        WithProfile(Profile, Function(home)
                        Dim seen As New List(Of String)
                        OnStaThread(Function()
                                        ' Requests go through CisAgentAuthorisationForm.PostToEts,
                                        ' and cases are kept in CisAgentCase.RecordFolder.
                                        Using form As New CisAgentAuthorisationForm(AddressOf CisAgentAuthorisationForm.PostToEts, CisAgentCase.RecordFolder())
                                            ' The first multiline read-only text box is the
                                            ' readout whose text the steps wait for.
                                            Dim readout = Find(Of TextBox)(form, Function(box) box.Multiline AndAlso box.ReadOnly)
                                            Dim field = Function(caption As String) Beside(form, caption)
                                            ' Each step runs once its screen text has appeared; message boxes are answered Yes.
                                            Dim steps As New Queue(Of (Wait As String, Act As Action))({
                                                ("Choose the fictional example", Sub() Click(form, "Load fictional example")),
                                                ("Choose Request authorisation", Sub() Click(form, "Request authorisation")),
                                                ("Request received", Sub() Click(form, "Check status")),
                                                ("A letter has been issued", Sub()
                                                                                 ' The practice round accepts this fixed code, as the
                                                                                 ' next step waiting for "The code was accepted"
                                                                                 ' shows.
                                                                                 field("Client's CIS letter code").Text = "CS00000000"
                                                                                 Click(form, "Enter letter code")
                                                                             End Sub),
                                                ("The code was accepted", Sub()
                                                                              Click(form, "New case")
                                                                              ' Switches to the combo's second entry; after this
                                                                              ' the readout's first line reads "HMRC external test
                                                                              ' service.", as asserted at the end.
                                                                              Find(Of ComboBox)(form, Function(box) True).SelectedIndex = 1
                                                                              For Each entry In {({"Agent name", "Ledger and Co Accountants"}), ({"IR agent reference", "123456"}),
                                                                                  ({"Client or contractor name", "Hartley Build Ltd"}), ({"Client's tax office number", "123"}),
                                                                                  ({"Client's tax office reference", "AB456"}), ({"Client's Accounts Office reference", "123PA00045678"}),
                                                                                  ({"SDST test Gateway user ID", "STANDIN-SENDER"}), ({"SDST test Gateway password", "standin-password"})}
                                                                                  field(entry(0)).Text = entry(1)
                                                                              Next
                                                                              ' The box whose caption begins "SDST supplied" is
                                                                              ' ticked before the request is sent.
                                                                              Find(Of CheckBox)(form, Function(box) box.Text.StartsWith("SDST supplied")).Checked = True
                                                                              Click(form, "Request authorisation")
                                                                          End Sub),
                                                ("Request received", Sub() Click(form, "Check status")),
                                                ("A letter has been issued", Sub()
                                                                                 ' The stand-in issues CS and the last eight digits of the request ID.
                                                                                 Dim id = Text.RegularExpressions.Regex.Match(readout.Text, "request ID: ([0-9]+)").Groups(1).Value
                                                                                 ' A request ID ending 12345678 would give the code
                                                                                 ' CS12345678.
                                                                                 field("Client's CIS letter code").Text = "CS" & id.Substring(id.Length - 8)
                                                                                 Click(form, "Enter letter code")
                                                                             End Sub),
                                                ("The code was accepted", Sub() form.Close())})
                                            ' A separate 200 ms timer drives the steps; it answers
                                            ' message boxes itself, and Answering is not used
                                            ' here.
                                            Dim timer As New Timer With {.Interval = 200}
                                            AddHandler timer.Tick, Sub()
                                                                       Dim boxes = Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                                                                       ' Every open message box is answered Yes; while any
                                                                       ' were open, the tick does nothing else, so no step
                                                                       ' starts over a box.
                                                                       boxes.ForEach(Sub(box) box.DialogResult = DialogResult.Yes)
                                                                       Dim poll = Find(Of Button)(form, Function(b) b.Text = "Check pending response")
                                                                       If boxes.Count > 0 Then Return
                                                                       ' A pending response is polled first, and the poll
                                                                       ' click is posted; the next step waits until nothing
                                                                       ' is pending.
                                                                       If poll.Enabled Then
                                                                           form.BeginInvoke(New Action(AddressOf poll.PerformClick))
                                                                       ElseIf steps.Count > 0 AndAlso readout.Text.Contains(steps.Peek().Wait) Then
                                                                           seen.Add(readout.Lines(0))
                                                                           ' Dequeue happens in the tick, but the action is
                                                                           ' posted, so a step that opens a modal box does not
                                                                           ' block this timer.
                                                                           form.BeginInvoke(steps.Dequeue().Act)
                                                                       End If
                                                                   End Sub
                                            timer.Start()
                                            form.ShowDialog()
                                            ' The timer is disposed once the window has closed, so
                                            ' no tick touches the disposed form.
                                            timer.Dispose()
                                        End Using
                                        Return True
                                    End Function)
                        ' All eight steps ran, one noted line each.
                        Assert.Equal(8, seen.Count)
                        ' The fifth step, the practice round's accepted code, ran with the offline
                        ' simulation.
                        Assert.Equal("Offline simulation.", seen(4))
                        Assert.Equal("HMRC external test service.", seen(7))
                        Dim saved = CisAgentCase.Load(Directory.GetFiles(CisAgentCase.RecordFolder(), "*.gsa").Single())
                        Assert.Equal("code-accepted", saved.StatusCode)
                        Return True
                    End Function)
    End Sub

    <Fact>
    Public Sub MonthlyCsvReviewOpensOnceTheMonthIsTicked()
        Dim csv = Path.GetTempFileName()
        ' Two records with the same UTR; the second has blank materials and deduction, and lines
        ' end in LF alone.
        File.WriteAllText(csv, "W12,John,,Smith,,net,1111111111,,AB123456C,,1500.00,200.00,260.00" & vbLf & "W15,John,,Smith,,net,1111111111,,,,500,,")
        Dim states = OnStaThread(Function()
                                     Using form As New PaymentStatementsForm(Path.GetTempPath(), "Hartley Build Ltd", "2234567890", "123PA00045678", "123", "AB456", True)
                                         form.SelectCsv(csv)
                                         ' review starts disabled because no month is ticked yet.
                                         Dim review = Find(Of Button)(form, Function(b) b.Text.StartsWith("&Review")), month = Find(Of DateTimePicker)(form, Function(p) True)
                                         Dim before = review.Enabled
                                         ' A click on the picker's box ticks it and raises MouseUp, as on screen.
                                         month.Checked = True
                                         ' OnMouseUp is protected on Control, so it is reached
                                         ' through reflection with non-public instance binding.
                                         GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(month, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
                                         ' BuildReview makes the review dialog without showing it,
                                         ' and Using disposes it after the row is read.
                                         Using dialog = form.BuildReview()
                                             ' Row 1 is the record with no deduction; its
                                             ' Deduction cell must stay editable.
                                             Return (before, review.Enabled, Find(Of DataGridView)(dialog, Function(g) True).Rows(1).Cells("Deduction").ReadOnly)
                                         End Using
                                     End Using
                                 End Function)
        File.Delete(csv)
        ' Review is disabled before the month is ticked, enabled after, and the blank deduction
        ' can be edited.
        Assert.Equal((False, True, False), states)
    End Sub

    Private Shared Function Pay(name As String, utr As String, treatment As String, gross As Decimal, materials As Decimal, deduction As Decimal, verification As String) As CisStatementPayment
        Return New CisStatementPayment With {.Name = name, .Utr = utr, .Treatment = treatment, .Gross = gross, .Materials = materials, .Deduction = deduction, .Verification = verification}
    End Function

    Private Shared Function Batch(rows As CisStatementPayment()) As CisStatementBatch
        Return CisStatementBatch.Create("Hartley Build Ltd", "1 Quarry Lane", "123/ab456", New Date(2026, 12, 5), rows, False)
    End Function

    <Fact>
    Public Sub StatementsTotalEachSubcontractorAndRefuseRowsThatDoNotAddUp()
        ' The third row has different letter case and a spaced UTR, yet joins the first statement.
        Dim made = Batch({Pay("John Smith", "1111111111", "net", 1500D, 200D, 260D, ""), Pay("Anna Jones", "9987654321", "unmatched", 1000D, 100D, 270D, "v1234567890a"),
                          Pay("john smith", "11111 11111", "net", 500D, 0D, 100D, "")})
        Assert.Equal("123/AB456", made.EmployerReference)
        ' Rows with the same UTR are added: gross 1500 + 500 = 2000, materials 200, liable 2000 −
        ' 200 = 1800, deduction 260 + 100 = 360, payable 2000 − 360 = 1640. The verification
        ' number is upper-cased.
        Assert.Equal({"1111111111 2000.00 200.00 1800.00 360.00 1640.00", "9987654321 1000.00 100.00 900.00 270.00 730.00 V1234567890A"},
                     made.Statements.Select(Function(s) String.Join(" ", {s.Utr, s.Gross.ToString("0.00"), s.Materials.ToString("0.00"), s.Liable.ToString("0.00"),
                                                                          s.Deduction.ToString("0.00"), s.Payable.ToString("0.00")}.Concat(s.VerificationNumbers))))
        ' The deduction of 301 is more than the 500 − 200 = 300 left after materials.
        For Each refused In {({Pay("John Smith", "1111111111", "net", 500D, 200D, 301D, "")}, "Check gross payment, materials and deduction"),
                             ({Pay("Brick and Co", "5555555555", "gross", 800D, 0D, 10D, "")}, "Check the deduction on this gross-payment row"),
                             ({Pay("Anna Jones", "9987654321", "unmatched", 1000D, 0D, 300D, "")}, "higher-rate verification number"),
                             ({Pay("John Smith", "1111111111", "net", 500D, 0D, 0D, ""), Pay("Jon Smith", "1111111111", "net", 500D, 0D, 0D, "")}, "Two different names share a UTR"),
                             ({Pay("John Smith", "2111111111", "net", 500D, 0D, 0D, "")}, "valid ten-digit subcontractor UTR")}
            ' Each refused batch raises InvalidDataException with its own message.
            Assert.Contains(refused.Item2, Assert.Throws(Of InvalidDataException)(Sub() Batch(refused.Item1)).Message)
        Next
    End Sub

    <Fact>
    Public Sub YearStoreReopensWhatWasSavedAndRefusesStaleOrMovedRecords()
        ' A unique folder per run keeps stores from different runs apart; it is deleted in
        ' Finally.
        Dim root = Path.Combine(Path.GetTempPath(), "cisyear-" & Guid.NewGuid().ToString("N")), store As New CisYearStore(root)
        Try
            Dim book = CisYearBook.NewBook(CisYearBook.Company, "61231 23123", "", LastYear)
            book.Name = "Oakfield Groundworks Ltd"
            book.Payments.Add(New CisReceivedPayment With {.Month = 2, .Contractor = "Castle Homes", .Reference = "PDS-0625", .Gross = 1500D, .Deducted = 300D, .Received = True})
            book.Payroll(1).NetTax = 100D : book.Payroll(1).EpsYtd = "650.00"
            store.Save(book)
            Dim loaded = store.Load(CisYearBook.Company, "6123123123", "", LastYear)
            ' The first save gives revision 1, and the fields read back come from the stored file.
            Assert.Equal((1, "Oakfield Groundworks Ltd", 300D, 100D, "650.00"), (loaded.Revision, loaded.Name, loaded.Payments.Single().Deducted, loaded.Payroll(1).NetTax, loaded.Payroll(1).EpsYtd))
            ' A copy opened before that save is stale; its save is refused and leaves the stored record.
            Dim stale = CisYearBook.NewBook(CisYearBook.Company, "6123123123", "", LastYear)
            stale.Name = "Other name"
            ' The stale copy is still at revision 0 while the store is at 1, so its save is
            ' refused with an IOException.
            Assert.Contains("changed in another window", Assert.Throws(Of IOException)(Sub() store.Save(stale)).Message)
            Assert.Equal(0, stale.Revision)
            Assert.Equal("Oakfield Groundworks Ltd", store.Load(CisYearBook.Company, "6123123123", "", LastYear).Name)
            ' The same year of another applicant is a separate record, and a file moved into its place is refused.
            Dim companyFile = Directory.GetFiles(root, "*.cisyear", SearchOption.AllDirectories).Single()
            ' Same UTR and year but a different applicant kind; its first load is a new book at
            ' revision 0.
            Dim other = CisYearBook.NewBook(CisYearBook.Sole, "6123123123", "", LastYear)
            Assert.Equal(0, store.Load(other.Kind, other.Utr, "", LastYear).Revision)
            other.Name = "A Sole Trader"
            store.Save(other)
            ' Copies the company's file over the sole trader's file.
            File.Copy(companyFile, Directory.GetFiles(root, "*.cisyear", SearchOption.AllDirectories).Single(Function(f) f <> companyFile), True)
            ' Load checks the applicant recorded inside the file, not just where the file sits.
            Assert.Contains("different applicant", Assert.Throws(Of InvalidDataException)(Sub() store.Load(other.Kind, other.Utr, "", LastYear)).Message)
        Finally
            Directory.Delete(root, True)
        End Try
    End Sub

    <Fact>
    Public Sub PackFollowsTheApplicantAndNeverCopiesItsOwnDestination()
        Dim folder = Path.Combine(Path.GetTempPath(), "cispack-" & Guid.NewGuid().ToString("N")), pack = Path.Combine(folder, "pack.zip")
        Directory.CreateDirectory(folder)
        Try
            Dim book = CisYearBook.NewBook(CisYearBook.Partner, "6123123123", "9246813579", LastYear)
            book.Name = "Pat Mason"
            ' Only the recorded share, 100 of the 200 deducted, counts for this partner; Received
            ' is left unset.
            book.Payments.Add(New CisReceivedPayment With {.Month = 3, .Contractor = "Hartley Build Ltd", .Reference = "PDS-0725", .Gross = 1000D, .Deducted = 200D, .Share = 100D})
            book.Evidence.Add(New CisEvidenceItem With {.Kind = "Partner allocation", .Reference = "Agreement", .Path = Path.Combine(folder, "agreement.txt")})
            File.WriteAllText(book.Evidence(0).Path, "agreed")
            CisClaimPack.Export(book, Date.Today, pack, False)
            Using zip = ZipFile.OpenRead(pack)
                Dim read = Function(name As String) New StreamReader(zip.GetEntry(name).Open()).ReadToEnd()
                ' No cis132.csv and no evidence/ copy appear in this partner pack.
                Assert.Equal({"claim-review.txt", "received-deductions.csv", "evidence-index.csv"}, zip.Entries.Select(Function(e) e.FullName))
                ' The claim uses the 100.00 share, not the 200.00 deducted.
                Assert.Contains("Claimant's recorded share of partnership CIS deductions   £100.00", read("claim-review.txt"))
                Assert.Contains("Self Assessment tax return", read("claim-review.txt"))
                ' The unset Received shows as "No" in the last column.
                Assert.Contains("""Hartley Build Ltd"",""PDS-0725"",""1000.00"",""200.00"",""100.00"",""No""", read("received-deductions.csv"))
                Assert.Contains("""Partner allocation"",""Agreement"",""""", read("evidence-index.csv"))
            End Using
            ' Evidence that names the pack itself is refused and the earlier pack stays whole.
            book.Evidence(0).Path = pack
            ' The evidence now points at the pack's own path, so the export is refused.
            Assert.Contains("different destination", Assert.Throws(Of InvalidDataException)(Sub() CisClaimPack.Export(book, Date.Today, pack, True)).Message)
            Using zip = ZipFile.OpenRead(pack)
                ' The refused export left the earlier three-entry pack in place.
                Assert.Equal(3, zip.Entries.Count)
            End Using
            ' A deduction for a tax month that has not begun is refused: month 3 begins on 6 June.
            Assert.Contains("future tax month", Assert.Throws(Of InvalidDataException)(Sub() CisClaimPack.Review(book, New Date(LastYear, 6, 5))).Message)
            ' The day after the one refused above is accepted, as that is the day month 3 begins.
            CisClaimPack.Review(book, New Date(LastYear, 6, 6))
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

    Private Shared Function AgentReply(qualifier As String, correlation As String, Optional body As XElement = Nothing) As String
        Dim gov = CisAgentCase.Gov
        ' The reply sets a poll interval of 5 seconds; with no body, Nothing is passed and
        ' XElement ignores it.
        Return New XElement(gov + "GovTalkMessage", New XElement(gov + "Header", New XElement(gov + "MessageDetails",
            New XElement(gov + "Class", "IR-AA-PAYE"), New XElement(gov + "Qualifier", qualifier), New XElement(gov + "Function", "submit"),
            New XElement(gov + "CorrelationID", correlation), New XElement(gov + "ResponseEndPoint", New XAttribute("PollInterval", "5")),
            New XElement(gov + "GatewayTest", "1"))), If(body Is Nothing, Nothing, New XElement(gov + "Body", body))).ToString()
    End Function

    <Fact>
    Public Sub AgentCaseTakesOnlyRepliesToItsOwnPendingConversation()
        ' sent is UTC, so PollAfter comparisons need no time-zone change.
        Dim folder = Path.Combine(Path.GetTempPath(), "cisagent-" & Guid.NewGuid().ToString("N")), rns = CisAgentCase.ResponseNs, sent = New Date(2026, 12, 1, 9, 0, 0, DateTimeKind.Utc)
        Try
            Dim practice As New CisAgentCase(True, "Ledger and Co", "123456", "Hartley Build Ltd", "123", "AB456", "123PA00045678", "")
            ' A practice case, first argument True, cannot be saved.
            Assert.Contains("stay in memory", Assert.Throws(Of InvalidDataException)(Sub() practice.Save(folder)).Message)
            Dim item As New CisAgentCase(False, "Ledger and Co", "123456", "Hartley Build Ltd", "123", "AB456", "123pa00045678", "HB-1")
            ' A status query needs a request ID, and none exists yet.
            Assert.Contains("usable HMRC request ID", Assert.Throws(Of InvalidDataException)(Sub() item.Body("Status", "", Date.Today)).Message)
            item.Start("Request", "", Date.Today)
            ' Once a request is started, other bodies are refused until its reply arrives.
            Assert.Contains("still pending", Assert.Throws(Of InvalidDataException)(Sub() item.Body("Status", "", Date.Today)).Message)
            item.Receive(AgentReply("acknowledgement", "C1"), sent)
            ' The acknowledgement sets the conversation's CorrelationID and PollAfter = sent +
            ' PollInterval, here 5 seconds.
            Assert.Equal(("C1", sent.AddSeconds(5)), (item.CorrelationID, item.PollAfter))
            Dim added = New XElement(rns + "AgentResponse", New XElement(rns + "Add", New XElement(rns + "AuthRequestID", "100000000000000009")))
            ' A response under another CorrelationID is refused, and the case keeps waiting for
            ' C1.
            Assert.Contains("different conversation", Assert.Throws(Of InvalidDataException)(Sub() item.Receive(AgentReply("response", "C2", added), sent)).Message)
            item.Receive(AgentReply("response", "C1", added), sent)
            ' The response gives the request ID, moves the status to requested and clears the
            ' pending operation.
            Assert.Equal(("100000000000000009", "requested", "", "123PA00045678"), (item.RequestID, item.StatusCode, item.PendingOperation, item.AccountsOffice))
            ' A second request is refused once a request ID is recorded.
            Assert.Contains("original request", Assert.Throws(Of InvalidDataException)(Sub() item.Body("Request", "", Date.Today)).Message)
            item.Save(folder)
            ' A second case for the same agent and client is refused; a saved case renamed is not opened.
            Dim again As New CisAgentCase(False, "Ledger and Co", "123456", "Hartley Build Ltd", "123", "ab456", "123PA00045678", "")
            Assert.Contains("already exists", Assert.Throws(Of IOException)(Sub() again.Save(folder)).Message)
            Dim saved = Directory.GetFiles(folder, "*.gsa").Single(), renamed = Path.Combine(folder, Guid.NewGuid().ToString("N") & ".gsa")
            Assert.Equal("100000000000000009", CisAgentCase.Load(saved).RequestID)
            File.Move(saved, renamed)
            ' A saved case is only opened under its own file name; after renaming, Load refuses
            ' it.
            Assert.Contains("Unrecognised case file", Assert.Throws(Of InvalidDataException)(Sub() CisAgentCase.Load(renamed)).Message)
        Finally
            ' Cleanup runs only if a save created the folder.
            If Directory.Exists(folder) Then Directory.Delete(folder, True)
        End Try
    End Sub
End Class
