Imports System.IO
Imports Gateway_Solver

' The CIS jobs of the home page (verify, CIS300 monthly return, return history) as MainMenu opens them, against the service
' stand-in (stubs/start), and the rules they rest on: CSV import, review refusals, IRmark, receipt and reply matching.
Public Class CisFilingTests
    Private Shared ReadOnly Settings As Gateway_Solver.My.MySettings = Gateway_Solver.My.MySettings.Default
    ''' <summary>
    ''' The identifiers here (UTR, accounts-office reference, tax-office number and reference,
    ''' sender ID) are the same values Reviewed passes to ReturnHistory.Review, so a return built or
    ''' filed under this profile passes review unless a test changes one of them.
    ''' </summary>
    Private Shared ReadOnly Profile As New Dictionary(Of String, Object) From {
        {"CompanyName", "Brickhall Builders Ltd"}, {"UTR", "2234567890"}, {"AORef", "123PA00045678"},
        {"HMRCTaxOfficeNumber", "123"}, {"HMRCTaxOfficeReference", "AB45678"}, {"GATEWAYSenderID", "STANDIN-SENDER"},
        {"GATEWAYAuthenticationValue", "standin-password"}, {"TestMode", True}, {"PollIntervalSeconds", 1}, {"MaxPollTimes", 20}, {"ProxyString", ""}}

    ''' <summary>Answers each window of a listed type once as it opens; notes gets each caption, for failure messages. Each
    ''' type has its own timer, as Mono does not tick a timer again while its handler waits in a nested dialog.</summary>
    Private Shared Sub Answering(notes As List(Of String), answers As Dictionary(Of String, Action(Of Form)))
        ' One set is shared by every timer, so a form is answered once across all ticks;
        ' HashSet.Add returns False for a form already seen.
        Dim answered As New HashSet(Of Form)
        For Each answer In answers
            Dim timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       ' The open forms are copied with ToList before any answer
                                       ' runs, because an answer can open or close forms and
                                       ' change Application.OpenForms during the loop; only
                                       ' visible forms whose type name equals the key are taken.
                                       For Each open In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible AndAlso f.GetType().Name = answer.Key).ToList()
                                           If Not answered.Add(open) Then Continue For
                                           ' The caption and every text box's text are noted
                                           ' before the answer changes them, so a failed assertion
                                           ' shows what each window said.
                                           notes.Add(open.Text & ": " & String.Join(" ", AllControls(open).OfType(Of TextBox)().Select(Function(box) box.Text)))
                                           ' The answer runs inside the tick itself; if it opens a
                                           ' modal dialog, this timer's ticks stay held until that
                                           ' dialog closes, which is why each type needs its own
                                           ' timer.
                                           answer.Value.Invoke(open)
                                       Next
                                   End Sub
            timer.Start()
        Next
    End Sub

    ''' <summary>Types a file name under folder into Mono's file dialog and presses Save or Open.</summary>
    Private Shared Sub ChooseFile(dialog As Form, folder As String)
        ' The exact-type check skips ComboBox subclasses in the dialog; the first plain editable
        ' drop-down is the file-name box, whose current text supplies the default file name.
        Dim name = AllControls(dialog).OfType(Of ComboBox)().First(Function(box) box.GetType() Is GetType(ComboBox) AndAlso box.DropDownStyle = ComboBoxStyle.DropDown)
        ' Only the folder changes: the default file name is kept and moved under folder, so tests
        ' find the file by pattern there.
        name.Text = Path.Combine(folder, Path.GetFileName(name.Text))
        ' The confirm button is labelled Save or Open depending on the dialog's mode; the first
        ' one found is pressed.
        AllControls(dialog).OfType(Of Button)().First(Function(button) button.Text = "Save" OrElse button.Text = "Open").PerformClick()
    End Sub

    ''' <summary>Files the two-subcontractor CSV from the Monthly return window; returns the receipt text, or "" when the window
    ''' is closed straight after HMRC's acknowledgement.</summary>
    Private Shared Function SendFromGrid(home As String, waitForReceipt As Boolean, notes As List(Of String)) As String
        ' Fields 10, 11 and 12 of each record are total payments, materials and deduction, in the
        ' order BuiltReturn passes them as 1500, 300 and 240; the second record's 800.50 is not a
        ' whole-pound payment.
        Dim csv = Path.Combine(home, "monthly.csv")
        File.WriteAllText(csv, "SUB001,,,,Oakfield Roofing Ltd,net,1111111111,12345678,,V1000000001,1500.00,300.00,240.00" & vbCrLf &
                               "SUB002,Ann,,Lee,,net,4222333444,,AB123456C,V1000000001,800.50,0,160.10" & vbCrLf)
        ' The window is shown on the thread OnStaThread provides, and the receipt captured there
        ' becomes the function's result.
        Return OnStaThread(Function()
                               Dim receipt = ""
                               Using form As New MonthlyReturn
                                   ' The answers are set up before ShowDialog, because ShowDialog
                                   ' blocks until the window closes; the timers tick on its modal
                                   ' message loop.
                                   Answering(notes, New Dictionary(Of String, Action(Of Form)) From {
                                       {"MonthlyReturn", Sub(f)
                                                             ' The grid is filled from the CSV once the window is
                                                             ' first seen open; the confirming function answers
                                                             ' True to whatever row count it is asked about.
                                                             CisCsv.ImportMonthlyReturn(form.dgvSubbies, csv, False, False, Function(count) True)
                                                             form.chkInformationCorrect.Checked = True
                                                             form.btnDoCIS300.PerformClick()
                                                             ' When no receipt is wanted the window closes as
                                                             ' soon as the send button's handler returns, so
                                                             ' receipt stays "".
                                                             If Not waitForReceipt Then form.Close()
                                                         End Sub},
                                       {"CisRecoveryQueueForm", Sub(f)
                                                                    ' If the recovery queue window appears, the
                                                                    ' other-workstations box is ticked and a new filing
                                                                    ' is chosen, so an earlier unfinished attempt cannot
                                                                    ' stop this one.
                                                                    CType(f.Controls.Find("CheckedOtherWorkstations", True)(0), CheckBox).Checked = True
                                                                    Press(f, "ContinueNewFiling")
                                                                End Sub},
                                       {"MessageBoxForm", Sub(f) f.DialogResult = DialogResult.Yes},
                                       {"MonthlyReturnSuccess", Sub(f)
                                                                    ' The receipt text is read before the success dialog
                                                                    ' closes and its controls are disposed.
                                                                    receipt = CType(f, MonthlyReturnSuccess).TextBoxX1.Text
                                                                    f.DialogResult = DialogResult.OK
                                                                    ' The close is posted, not called, so it runs after
                                                                    ' the success dialog's modal loop has unwound rather
                                                                    ' than inside it.
                                                                    form.BeginInvoke(New Action(AddressOf form.Close))
                                                                End Sub}})
                                   form.ShowDialog()
                               End Using
                               ' Still "" if the success dialog never appeared; the caller's
                               ' assertions then fail.
                               Return receipt
                           End Function)
    End Function

    ''' <summary>A return for two subcontractors built by the CIS300 class the way MonthlyReturn builds it from its grid.</summary>
    Private Shared Function BuiltReturn() As XDocument
        ' The figures match SendFromGrid's CSV, except that the second payment is already 800.00,
        ' as the filed return holds it.
        Dim built As New CIS300(3) With {.GatewayTest = True, .PeriodEnd = "2026-12-05"}
        built.AddContractor("2234567890", "123PA00045678")
        built.AddSubcontractor("", "", "", "Oakfield Roofing Ltd", 300.00D, "12345678", "", 240.00D, 1500.00D, False, "1111111111", "V1000000001", "SUB001")
        built.AddSubcontractor("Ann", "", "Lee", "", 0.00D, "", "AB123456C", 160.10D, 800.00D, False, "4222333444", "V1000000001", "SUB002")
        built.SetReviewedDeclarations(True, False, True, Nothing, False)
        ' Round-tripping through ToXml and ReturnHistory.Parse gives the tests the same XDocument
        ' shape a saved return is read back into.
        Return ReturnHistory.Parse(built.ToXml())
    End Function

    ''' <summary>
    ''' Defaults match the built return, so each refusal case changes exactly one input.
    ''' </summary>
    Private Shared Function Reviewed(envelope As XDocument, Optional test As Boolean = True, Optional period As String = "2026-12-05") As XElement
        Return ReturnHistory.Review(envelope, "Brickhall Builders Ltd", "2234567890", "123PA00045678", "123", "AB45678", "STANDIN-SENDER", test, period)
    End Function

    ''' <summary>
    ''' The mark is taken from an XmlDocument loaded from unformatted text, so indentation XDocument
    ''' would add never enters the digest.
    ''' </summary>
    Private Shared Function MarkOf(envelope As XDocument) As String
        Dim document As New Xml.XmlDocument
        document.LoadXml(envelope.ToString(SaveOptions.DisableFormatting))
        Return ReturnHistory.Mark(document)
    End Function

    ''' <summary>
    ''' Elements are matched by name in ReturnHistory's CIS namespace; names in other namespaces are
    ''' not found.
    ''' </summary>
    Private Shared Function Cis(envelope As XDocument, name As String) As IEnumerable(Of XElement)
        Return envelope.Descendants(ReturnHistory.Cis + name)
    End Function

    <Fact>
    Public Sub VerifiedSubcontractorsGetTheirResultsSavedBeforeHmrcsCopyIsCleared()
        WithProfile(Profile, Function(home)
                        ' status and results are filled on the window's thread and read later on
                        ' the test thread, after OnStaThread returns.
                        Dim csv = Path.Combine(home, "verify.csv"), notes As New List(Of String), status = "", results As String() = Nothing
                        ' One company record with a UTR and registration number, and one
                        ' sole-trader record with only a National Insurance number.
                        File.WriteAllText(csv, "SUB001,Oakfield Roofing Ltd,company,,,,1111111111,12345678,,,,," & vbCrLf & "SUB003,,soletrader,Pat,,Mason,,,,CD654321A,,," & vbCrLf)
                        OnStaThread(Function()
                                        Using form As New Verifications
                                            Answering(notes, New Dictionary(Of String, Action(Of Form)) From {
                                                {"Verifications", Sub(f)
                                                                      ' The verify button leads on to a message box
                                                                      ' (answered Yes), a file dialog (saved into home)
                                                                      ' and ESSDialog (accepted).
                                                                      CisCsv.ImportVerification(form.dgvSubbies, csv, False, False, False, False, False, "Verify")
                                                                      form.btnGetVerifications.PerformClick()
                                                                  End Sub},
                                                {"MessageBoxForm", Sub(f) f.DialogResult = DialogResult.Yes},
                                                {"DialogForm", Sub(f) ChooseFile(f, home)},
                                                {"ESSDialog", Sub(f)
                                                                 f.DialogResult = DialogResult.OK
                                                                 ' Posting Close ends the Verifications ShowDialog,
                                                                 ' so its label and grid can still be read before
                                                                 ' Using disposes it.
                                                                 form.BeginInvoke(New Action(AddressOf form.Close))
                                                             End Sub}})
                                            form.ShowDialog()
                                            status = form.lblStatus.Text
                                            ' The grid's blank new-row placeholder is skipped,
                                            ' leaving one result per imported record, in grid
                                            ' order.
                                            results = form.dgvSubbies.Rows.Cast(Of DataGridViewRow)().Where(Function(row) Not row.IsNewRow).
                                                Select(Function(row) CStr(row.Cells("TaxTreatment").Value) & " " & CStr(row.Cells("ReferenceNumber").Value)).ToArray()
                                        End Using
                                        Return True
                                    End Function)
                        Dim detail = String.Join(" | ", notes)
                        ' notes is the failure message, so a missing status shows every window's
                        ' text.
                        Assert.True(status.Contains("HMRC confirmed collection"), detail)
                        ' The matched company gets NET and a plain ten-digit number, while the
                        ' unmatched sole trader gets a number ending in a letter.
                        Assert.Matches("^NET V[0-9]{10}$", results(0))
                        Assert.Matches("^UNMATCHED V[0-9]{10}[A-Z]$", results(1))
                        ' Single fails unless exactly one results file exists; fields 20 and 21 of
                        ' each saved line hold treatment and reference.
                        Dim saved = File.ReadAllLines(Directory.GetFiles(home, "CIS-verification-*.csv").Single()).Select(Function(line) line.Split(","c))
                        ' The saved file must hold the same pairs, in the same order, as the grid
                        ' shows.
                        Assert.Equal(results, saved.Select(Function(fields) fields(20) & " " & fields(21)))
                        Return True
                    End Function)
    End Sub

    <Fact>
    Public Sub MonthlyReturnFromCsvIsFiledAndItsReceiptRecorded()
        WithProfile(Profile, Function(home)
                        Dim notes As New List(Of String)
                        Dim receipt = SendFromGrid(home, True, notes)
                        ' Single fails if the filing left no record or more than one for this UTR.
                        Dim record = ReturnHistory.ReadAll(ReturnHistory.Folder("2234567890", True)).Single()
                        Assert.True(CStr(record.Attribute("state")) = "Accepted", String.Join(" | ", notes))
                        ' The record's period is the current tax month as Globals.CurrentIRPeriod
                        ' works it out from Now.
                        Assert.Equal(Globals.CurrentIRPeriod(Now), CStr(record.Attribute("period")))
                        ' The receipt the user saw must name the same IRmark the record holds.
                        Assert.Contains("The associated IRmark was: " & CStr(record.Attribute("irmark")), receipt)
                        ' The CSV's 800.50 was filed as 800.00, so total payments go to HMRC in
                        ' whole pounds.
                        Assert.Equal({"1500.00", "800.00"}, ReturnHistory.Rows(record).Select(Function(row) ReturnHistory.Field(row, "TotalPayments")))
                        Return True
                    End Function)
    End Sub

    <Fact>
    Public Sub ReturnHistoryRechecksAnAcknowledgedReturnAndExportsItsReceipt()
        WithProfile(Profile, Function(home)
                        Dim notes As New List(Of String)
                        ' Closing straight after the acknowledgement leaves the receipt to be
                        ' fetched by the history window below.
                        SendFromGrid(home, False, notes)
                        OnStaThread(Function()
                                        Using history As New ReturnHistoryForm
                                            Answering(notes, New Dictionary(Of String, Action(Of Form)) From {
                                                {"ReturnHistoryForm", Sub(f)
                                                                          ' The button is found by its caption, including the
                                                                          ' & mnemonic marker.
                                                                          AllControls(f).OfType(Of Button)().First(Function(button) button.Text = "Check HMRC &receipt").PerformClick()
                                                                          Press(f, "ExportCisReceipt")
                                                                          f.Close()
                                                                      End Sub},
                                                {"MonthlyReturnSuccess", Sub(f)
                                                                             f.DialogResult = DialogResult.OK
                                                                             ' Posting Close to the success dialog's owner ends
                                                                             ' that window's modal loop once this dialog has
                                                                             ' closed.
                                                                             f.Owner.BeginInvoke(New Action(AddressOf f.Owner.Close))
                                                                         End Sub},
                                                {"DialogForm", Sub(f) ChooseFile(f, home)},
                                                {"MessageBoxForm", Sub(f) f.DialogResult = DialogResult.OK}})
                                            history.ShowDialog()
                                        End Using
                                        Return True
                                    End Function)
                        ' Still a single record: the recheck updates the existing record and does
                        ' not add a second.
                        Dim record = ReturnHistory.ReadAll(ReturnHistory.Folder("2234567890", True)).Single()
                        Assert.True(CStr(record.Attribute("state")) = "Accepted", String.Join(" | ", notes))
                        ' Single fails unless the export wrote exactly one receipt file into home.
                        Dim exported = XElement.Load(Directory.GetFiles(home, "CIS300-receipt-*.xml").Single())
                        Assert.Equal(CStr(record.Attribute("irmark")), CStr(exported.Attribute("irmark")))
                        ' The receipt's signature DigestValue must equal the IRmark; this is the
                        ' same rule ReceiptFor enforces.
                        Assert.Equal(CStr(record.Attribute("irmark")), exported.Descendants().Single(Function(e) e.Name.LocalName = "DigestValue").Value)
                        Return True
                    End Function)
    End Sub

    <Fact>
    Public Sub MonthlyCsvAmountsAreNormalisedAndOneBadFigureRefusesTheFile()
        Dim csv = Path.GetTempFileName()
        Try
            ' Record 1 holds an unquoted "£1,234.50" that splits at its comma and a quoted
            ' "£2,000.00"; the expected values show both read as plain decimals. Record 2 holds an
            ' escaped ampersand and the treatment "later".
            File.WriteAllText(csv, "A1,Ann,,Lee,,NET,4222333444,,,,£1,234.50,""£2,000.00"",99.9" & vbCrLf & "A2,,,,Acme &amp; Co,later,1111111111,,,,100,,0" & vbCrLf)
            Dim rows = CisCsv.ReadMonthlyRecords(csv, False, False)
            ' NET is lower-cased; 1234.50 and 2000.00 lose their £ and separators, and 99.9 is
            ' padded to 99.90.
            Assert.Equal({"net", "1234.50", "2000.00", "99.90"}, {rows(0)(5), rows(0)(10), rows(0)(11), rows(0)(12)})
            ' The ampersand entity is decoded; an unknown treatment and an empty amount become
            ' Nothing, and 100 and 0 gain two decimals.
            Assert.Equal({"Acme & Co", Nothing, "100.00", Nothing, "0.00"}, {rows(1)(4), rows(1)(5), rows(1)(10), rows(1)(11), rows(1)(12)})
            ' A non-numeric figure and a figure with three decimal places are both refused.
            For Each bad In {"12x.50", "1.505"}
                File.WriteAllText(csv, "A1,Ann,,Lee,,net,4222333444,,,,100,0,20" & vbCrLf & "A2,Bo,,Ray,,net,4222333444,,,," & bad & ",0,20" & vbCrLf)
                ' Record 1 is valid, yet the whole file is refused and the message names record 2,
                ' counting from 1.
                Assert.StartsWith("CSV record 2.", Assert.Throws(Of InvalidDataException)(Sub() CisCsv.ReadMonthlyRecords(csv, False, False)).Message)
            Next
        Finally
            ' The temp file is deleted even when an assertion fails.
            File.Delete(csv)
        End Try
    End Sub

    <Fact>
    Public Sub Cis300ForTwoSubcontractorsPassesTheSchemaAndItsIRmarkFollowsTheFigures()
        WithProfile(Profile, Function(home)
                        Dim envelope = BuiltReturn()
                        ' Review accepts the built return and keeps both subcontractor rows.
                        Assert.Equal(2, ReturnHistory.Rows(Reviewed(envelope)).Count)
                        Dim mark = MarkOf(envelope)
                        ' The IRmark element's own content is left out of the digest, so
                        ' overwriting it leaves the mark unchanged.
                        Cis(envelope, "IRmark").Single().Value = "anything"
                        Assert.Equal(mark, MarkOf(envelope))
                        ' Changing one figure by a penny, 240.00 to 240.01, changes the mark.
                        Cis(envelope, "TotalDeducted").First().Value = "240.01"
                        Assert.NotEqual(mark, MarkOf(envelope))
                        Return True
                    End Function)
    End Sub

    <Theory>
    <InlineData("required", "against the HMRC CIS monthly return schema")>
    <InlineData("utr", "contractor UTR does not match")>
    <InlineData("month", "selected tax month does not match")>
    <InlineData("fifth", "must end on the fifth")>
    <InlineData("live", "test or live marker differs")>
    <InlineData("nil", "nil return with no subcontractors")>
    <InlineData("twice", "exactly one CIS300 return")>
    Public Sub ReviewRefusesAReturnThatDoesNotMatch(fault As String, message As String)
        WithProfile(Profile, Function(home)
                        ' Each case makes the return differ from the review's expectations in one
                        ' way only.
                        Dim envelope = BuiltReturn(), test = True, period = "2026-12-05"
                        Select Case fault
                            ' Dropping a required declaration makes the return fail schema
                            ' validation.
                            Case "required" : Cis(envelope, "InformationCorrect").Single().Remove()
                            ' Replaces the contractor's first element (the UTR given to
                            ' AddContractor) with a different UTR.
                            Case "utr" : Cis(envelope, "Contractor").Elements().First().Value = "1111111111"
                            ' The envelope ends on the fifth of one month while the review expects
                            ' the month before.
                            Case "month" : period = "2026-11-05"
                            ' Envelope and expected period agree, but neither ends on the fifth,
                            ' so only that rule can refuse it.
                            Case "fifth" : Cis(envelope, "PeriodEnd").Single().Value = "2026-12-06" : period = "2026-12-06"
                            ' The envelope is a test return, but the review is told to expect
                            ' live.
                            Case "live" : test = False
                            ' A nil-return marker is added while both subcontractors remain in the
                            ' return.
                            Case "nil" : Cis(envelope, "Contractor").Single().AddAfterSelf(New XElement(ReturnHistory.Cis + "NilReturn", "yes"))
                            ' A full copy of the IRenvelope is added as its sibling, so the
                            ' document holds two returns.
                            Case "twice" : Cis(envelope, "IRenvelope").Single().AddAfterSelf(New XElement(Cis(envelope, "IRenvelope").Single()))
                        End Select
                        Assert.Contains(message, Assert.Throws(Of InvalidDataException)(Function() Reviewed(envelope, test, period)).Message)
                        Return True
                    End Function)
    End Sub

    <Fact>
    Public Sub AmendmentListsTheChangedFigureAndKeepsPaymentsInWholePounds()
        WithProfile(Profile, Function(home)
                        Dim record = Reviewed(BuiltReturn())
                        ' The grid is built from the reviewed record, and proposal reads the grid
                        ' again on each call, so later cell edits show up.
                        Dim grid = ReturnHistoryForm.CreateEditGrid(record)
                        Dim proposal = Function() ReturnHistoryForm.Proposal(record, grid, False, "", "yes", "yes", "")
                        ' 240.00 to 250.00 gives exactly one listed change, with a 1-based row
                        ' number, the name, the column caption, and old and new values.
                        grid.Rows(0).Cells("TotalDeducted").Value = "250"
                        Assert.Equal("Row 1 · Oakfield Roofing Ltd · Deducted (£)  240.00 → 250.00", ReturnHistoryForm.Compare(record, proposal()).Single())
                        ' A payment of 800.50 is refused, and the message names row 2, counting
                        ' from 1.
                        grid.Rows(1).Cells("TotalPayments").Value = "800.50"
                        Assert.Contains("whole pounds on row 2", Assert.Throws(Of InvalidDataException)(Function() proposal()).Message)
                        Return True
                    End Function)
    End Sub

    <Fact>
    Public Sub ReceiptIsTakenOnlyForItsOwnReferenceAndIRmark()
        ' GovTalk envelope, HMRC success response and XML digital signature namespaces, as a real
        ' CIS300 reply uses them.
        Dim gov As XNamespace = "http://www.govtalk.gov.uk/CM/envelope", ok As XNamespace = "http://www.inlandrevenue.gov.uk/SuccessResponse"
        Dim ds As XNamespace = "http://www.w3.org/2000/09/xmldsig#"
        ' Every reply built here carries CorrelationID ABC123, so only the qualifier and body
        ' vary.
        Dim reply = Function(qualifier As String, body As XElement) New XDocument(New XElement(gov + "GovTalkMessage",
            New XElement(gov + "Header", New XElement(gov + "MessageDetails", New XElement(gov + "Class", "IR-CIS-CIS300MR"),
                New XElement(gov + "Qualifier", qualifier), New XElement(gov + "Function", "submit"), New XElement(gov + "CorrelationID", "ABC123"))),
            New XElement(gov + "GovTalkDetails"), New XElement(gov + "Body", body)))
        ' A full receipt: its signature's DigestValue holds the IRmark "mark1=".
        Dim receipt = reply("response", New XElement(ok + "SuccessResponse", New XElement(ok + "IRmarkReceipt",
            New XElement(ds + "Signature", New XElement(ds + "SignedInfo", New XElement(ds + "Reference", New XElement(ds + "DigestValue", "mark1="))),
                New XElement(ds + "SignatureValue", "sig")), New XElement(ok + "Message", "HMRC has received it."))))
        ' A receipt whose reference and IRmark both match is returned.
        Assert.NotNull(ReturnHistory.ReceiptFor(receipt, "ABC123", "mark1="))
        ' An acknowledgement carries no receipt yet; this gives Nothing rather than an error, so
        ' polling can go on.
        Assert.Null(ReturnHistory.ReceiptFor(reply("acknowledgement", Nothing), "ABC123", "mark1="))
        ' The right reference with the wrong IRmark is refused, not ignored.
        Assert.Contains("IRmark", Assert.Throws(Of InvalidDataException)(Function() ReturnHistory.ReceiptFor(receipt, "ABC123", "mark2=")).Message)
        ' A receipt for another request reference is refused even though its IRmark matches.
        Assert.Contains("request reference", Assert.Throws(Of InvalidDataException)(Function() ReturnHistory.ReceiptFor(receipt, "XYZ789", "mark1=")).Message)
    End Sub

    <Fact>
    Public Sub VerificationRepliesAreMatchedToRowsByIdentityNotPosition()
        ' Each request row is a verify action that names its subcontractor by one identity
        ' element.
        Dim row = Function(identity As XElement) New XElement("Subcontractor", New XElement("Action", "verify"), identity)
        ' Request order is the UTR row, then the NINO row.
        Dim batch As New VerificationBatch(New XElement("CISrequest", New XElement("Contractor", New XElement("UTR", "2234567890"), New XElement("AOref", "123PA00045678")),
            row(New XElement("UTR", "1111111111")), row(New XElement("NINO", "CD654321A"))))
        Dim envelope = Function(qualifier As String, body As XElement) <GovTalkMessage><Header><MessageDetails><Class>IR-CIS-VERIFY</Class>
                                                                           <Qualifier><%= qualifier %></Qualifier><Function>submit</Function><CorrelationID>C1</CorrelationID>
                                                                       </MessageDetails></Header><GovTalkDetails/><Body><%= body %></Body></GovTalkMessage>.ToString()
        Dim result = Function(identity As XElement, matched As String, treatment As String, number As String) _
            <Subcontractor><%= identity %><Matched><%= matched %></Matched><TaxTreatment><%= treatment %></TaxTreatment><VerificationNumber><%= number %></VerificationNumber></Subcontractor>
        Dim answer = Function(first As XElement, second As XElement) envelope("response", <SuccessResponse><ResponseData><CISresponse>
                                                                                                  <Contractor><UTR>2234567890</UTR><AOref>123PA00045678</AOref></Contractor><%= first %><%= second %>
                                                                                              </CISresponse></ResponseData></SuccessResponse>)
        ' The acknowledgement is given before any poll reply is read.
        batch.Acknowledge(envelope("acknowledgement", Nothing))
        ' The reply lists the NINO subcontractor first; results still come back in request order,
        ' because each reply is matched by its identity.
        Dim results = batch.ReadPoll(answer(result(<NINO>CD654321A</NINO>, "unmatched", "unmatched", "V1000000002A"), result(<UTR>1111111111</UTR>, "matched", "net", "V1000000002")))
        Assert.Equal({"NET V1000000002", "UNMATCHED V1000000002A"}, results.Select(Function(r) r.Treatment & " " & r.ReferenceNumber))
        ' One result whose UTR was never requested refuses the whole reply, even though the other
        ' result matches.
        Assert.Throws(Of InvalidDataException)(Function() batch.ReadPoll(answer(result(<NINO>CD654321A</NINO>, "unmatched", "unmatched", "V1000000002A"), result(<UTR>7555666777</UTR>, "matched", "net", "V1000000002"))))
    End Sub
End Class
