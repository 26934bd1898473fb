Imports System.IO
Imports System.Globalization
Imports System.Xml

''' <summary>
''' Every public entry point below takes the per-record lock from Gate before it reads the record
''' and holds it until it returns, so a read, its checks and the following save cannot interleave
''' with another window working on the same record.
''' </summary>
Friend Module EcSalesFiling
    ''' <summary>
    ''' Builds the request and checks availability, then under the lock refuses a second submission
    ''' unless the saved one was Rejected. It saves an "Outcome unknown" record before sending
    ''' anything, and only afterwards overwrites that record with the analysed response or the
    ''' failure outcome.
    ''' </summary>
    Friend Function Start(ByVal declaration As EcSalesDeclaration, ByVal profile As EcSalesProfile,
                          ByVal vendor As String, ByVal test As Boolean,
                          Optional ByVal exchange As ExchangeRequest = Nothing) As EcSalesOutcome

        ' A GUID in "N" format gives 32 uppercase hex characters. The same value goes into the
        ' request and into the saved record, where Recover later uses it to pick the matching
        ' conversation.
        Dim clientId As String = Guid.NewGuid().ToString("N").ToUpperInvariant()
        Dim xml As String = EcSalesProtocol.BuildSubmit(declaration, profile, vendor, test, clientId)
        ' The preview, live-switch and demonstration VAT checks apply only when no exchange
        ' delegate is supplied. With a delegate, Send is never called, so none of these gates run.
        If exchange Is Nothing AndAlso (ReleaseConfiguration.IsPreview OrElse
           (Not test AndAlso Not EcSalesProtocol.LiveEnabled)) Then
            Throw New InvalidDataException("Submission is unavailable in this installation.")
        End If
        If exchange Is Nothing AndAlso declaration.VatNumber = "000000000" Then
            Throw New InvalidDataException("The demonstration VAT number is for offline preparation only.")
        End If
        ' HistoryPath validates the VAT number, branch and period before any lock file or
        ' directory is created.
        Dim path As String = HistoryPath(declaration.VatNumber, declaration.Branch,
                                         declaration.Year, declaration.Month, declaration.Quarterly, test)
        ' The lock spans the existence check, the pre-send save and the send, so two windows
        ' cannot both find no record and both submit.
        Using pathLock As FileStream = Gate(path)
            Dim existing As XElement = EcSalesStore.ReadRecord(path)
            ' Only a Rejected record may be replaced. It is first copied to a sibling path ending
            ' in ".rejected-" plus a fresh GUID, so every earlier rejection is kept and never
            ' overwritten.
            If existing IsNot Nothing Then
                If CStr(existing.Element("State")) <> "Rejected" Then Throw New InvalidDataException("A submission already exists for this trader, branch and period. Open its receipt or resume polling before taking further action.")
                EcSalesStore.SaveRecord(path & ".rejected-" & Guid.NewGuid().ToString("N"), existing)
            End If
            Dim created As DateTime = DateTime.UtcNow
            ' The test and quarter attributes are checked again by OpenOutcome. The sender
            ' fingerprint and clientId are checked by Recover.
            Dim submission As New XElement("EcSalesSubmission",
                                           New XAttribute("created", created.ToString("o", CultureInfo.InvariantCulture)),
                                           New XAttribute("clientId", clientId),
                                           New XAttribute("sender", ReturnHistory.SenderFingerprint(profile.SenderId)),
                                           New XAttribute("test", test),
                                           New XAttribute("quarter", declaration.Quarterly),
                                           New XAttribute("ni", declaration.NorthernIreland),
                                           New XElement("Csv", declaration.CsvText()),
                                           New XElement("State", "Outcome unknown"),
                                           New XElement("Message", "Delivery could not be confirmed. Check with HMRC before considering another submission."))
            ' Saving before the send means a crash, or an exception that the filter below does not
            ' catch, leaves "Outcome unknown" on disk. Start then refuses further submissions, and
            ' only Recover can move the record on.
            EcSalesStore.SaveRecord(path, submission)
            Dim outcome As EcSalesOutcome
            Try
                ' No correlation is known yet, so Analyse gets an empty one. An
                ' InvalidDataException thrown while analysing is handled by the same filter as a
                ' transport failure.
                outcome = EcSalesProtocol.Analyse(If(exchange Is Nothing, Send(xml, test, False), exchange(xml, False)), declaration, "", test)
            Catch ex As Exception When ExpectedFailure(ex)
                outcome = New EcSalesOutcome() With {.State = "Outcome unknown",
                                                     .Message = "The submission outcome could not be verified. " & SafeFailure(ex) & " Check with HMRC before submitting again."}
                SaveOutcome(path, submission, outcome)
                Return outcome
            End Try
            SaveOutcome(path, submission, outcome)
            Return outcome
        End Using
    End Function

    ''' <summary>
    ''' The availability check is repeated here so that polls, collections and recovery requests
    ''' sent without a delegate are gated just as the first submission is.
    ''' </summary>
    Private Function Send(ByVal xml As String, ByVal test As Boolean, ByVal polling As Boolean) As String
        If ReleaseConfiguration.IsPreview OrElse (Not test AndAlso Not EcSalesProtocol.LiveEnabled) Then Throw New InvalidDataException("Submission is unavailable in this installation.")
        ' Picks the Transmit.URLType value: test poll 3, test send 1, live poll 2, live send 0.
        Return New Transmit(CType(If(test, If(polling, 3, 1), If(polling, 2, 0)), Transmit.URLType)).SendQueueMessage(xml)
    End Function

    ''' <summary>
    ''' Example: VAT 123456789, branch 001, year 2000, month 3, quarterly produces
    ''' "123456789-001-200003-Q.gse". EcSalesStore.Location then places that name according to the
    ''' test flag, so test and live records never share a path.
    ''' </summary>
    Private Function HistoryPath(ByVal vat As String, ByVal branch As String, ByVal year As Integer, ByVal month As Integer, ByVal quarterly As Boolean, ByVal test As Boolean) As String
        ' Accepted ranges: a 9-digit VAT number, a 3-digit branch, years 2000 to 9999 and months 1
        ' to 12. The year range also keeps the "0000" format at four digits.
        If Not EcSalesDeclaration.Matches(vat, "[0-9]{9}") OrElse Not EcSalesDeclaration.Matches(branch, "[0-9]{3}") OrElse year < 2000 OrElse year > 9999 OrElse month < 1 OrElse month > 12 Then Throw New InvalidDataException("Enter the trader VAT number, branch and reporting period to open its local receipt.")
        Return EcSalesStore.Location(test, String.Format(CultureInfo.InvariantCulture, "{0}-{1}-{2:0000}{3:00}-{4}.gse",
                                                         vat, branch, year, month, If(quarterly, "Q", "M")))
    End Function

    ''' <summary>
    ''' The lock is a sibling ".lock" file opened with FileShare.None, so opening it fails while
    ''' another handle is open. Any IOException during the open, not only a sharing conflict, is
    ''' reported as another window being busy.
    ''' </summary>
    Private Function Gate(ByVal filePath As String) As FileStream
        ' Creates the store directory so that the first record in a new location can get its lock
        ' file.
        Directory.CreateDirectory(Path.GetDirectoryName(filePath))
        Try
            Return New FileStream(filePath & ".lock", FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.None)
        Catch ex As IOException
            Throw New InvalidDataException("Another window is currently working on this trader and reporting period.")
        End Try
    End Function

    ''' <summary>
    ''' When supplied, this replaces Send for every exchange. It receives the request XML and
    ''' whether the request is a poll.
    ''' </summary>
    Friend Delegate Function ExchangeRequest(ByVal xml As String, ByVal polling As Boolean) As String

    ''' <summary>
    ''' This is the exception filter for the send and poll blocks. Anything it rejects propagates to
    ''' the caller unchanged.
    ''' </summary>
    Private Function ExpectedFailure(ByVal ex As Exception) As Boolean
        Return TypeOf ex Is IOException OrElse TypeOf ex Is Net.WebException OrElse
               TypeOf ex Is InvalidDataException OrElse TypeOf ex Is UnauthorizedAccessException OrElse
               TypeOf ex Is System.Security.Cryptography.CryptographicException
    End Function

    ''' <summary>
    ''' Turns an exception into a user message without exception details. The exception is tested
    ''' for HmrcHttpException first, so that message wins if it also matches a later test. Example:
    ''' a WebException with status Timeout gives "The HMRC service could not be reached (Timeout)."
    ''' </summary>
    Friend Function SafeFailure(ByVal ex As Exception) As String
        Dim http As HmrcHttpException = TryCast(ex, HmrcHttpException)
        If http IsNot Nothing Then Return "HMRC returned HTTP " & http.StatusCode.ToString(CultureInfo.InvariantCulture) & "."
        If TypeOf ex Is InvalidDataException Then Return ex.Message
        Dim webMessage As Net.WebException = TryCast(ex, Net.WebException)
        If webMessage IsNot Nothing Then Return "The HMRC service could not be reached (" & webMessage.Status.ToString() & ")."
        Return "The local file or service response could not be read or saved."
    End Function

    ''' <summary>
    ''' Writes every outcome field onto the same record element and saves the whole record.
    ''' SetElementValue removes an element whose value is Nothing, and OpenOutcome reads a missing
    ''' string element back as "". Booleans are written as "true" or "false", which matches
    ''' OpenOutcome's comparisons.
    ''' </summary>
    Private Sub SaveOutcome(ByVal path As String, ByVal record As XElement, ByVal outcome As EcSalesOutcome)
        record.SetElementValue("State", outcome.State)
        record.SetElementValue("Correlation", outcome.Correlation)
        record.SetElementValue("Reference", outcome.Reference)
        record.SetElementValue("ReceiptTime", outcome.ReceiptTime)
        record.SetElementValue("Message", outcome.Message)
        record.SetElementValue("CanCollect", outcome.CanCollect)
        record.SetElementValue("Collected", outcome.Collected)
        record.SetElementValue("CollectionRoute", outcome.CollectionRoute)
        ' NextPoll is stored as an absolute UTC time. For example, PollSeconds 30 stores now plus
        ' 30 seconds, so a later ResumePoll can tell whether HMRC's wait has passed.
        record.SetElementValue("NextPoll", DateTime.UtcNow.AddSeconds(outcome.PollSeconds).ToString("o", CultureInfo.InvariantCulture))
        EcSalesStore.SaveRecord(path, record)
    End Sub

    ''' <summary>
    ''' Shared by ResumePoll (collect False) and CollectReceipt (collect True). It reloads the
    ''' record, checks it against the caller's inputs and rebuilds the declaration from the saved
    ''' CSV, so later analysis is checked against the data that was actually submitted.
    ''' </summary>
    Private Function OpenOutcome(ByVal vat As String, ByVal branch As String, ByVal year As Integer,
                                 ByVal month As Integer, ByVal quarterly As Boolean, ByVal test As Boolean,
                                 ByVal collect As Boolean, ByVal exchange As ExchangeRequest) As EcSalesOutcome
        Dim path As String = HistoryPath(vat, branch, year, month, quarterly, test)
        Using pathLock As FileStream = Gate(path)
            Dim record As XElement = EcSalesStore.ReadRecord(path)
            If record Is Nothing Then Throw New InvalidDataException("There is no saved ECSL submission for this trader, branch, environment and reporting period.")
            ' The file name alone is not trusted. The root name and the test and quarter
            ' attributes must match the request.
            If record.Name <> "EcSalesSubmission" OrElse CBool(record.Attribute("test")) <> test OrElse CBool(record.Attribute("quarter")) <> quarterly Then Throw New InvalidDataException("The saved submission does not match this environment and period.")
            Dim created As DateTime = XmlConvert.ToDateTime(CStr(record.Attribute("created")), XmlDateTimeSerializationMode.Utc)
            Dim declaration As EcSalesDeclaration = EcSalesDeclaration.ReadText(CStr(record.Element("Csv")), quarterly, CBool(record.Attribute("ni")), created, True)
            ' The trader, branch and period are checked against the parsed CSV content as well as
            ' against the path.
            If declaration.VatNumber <> vat OrElse declaration.Branch <> branch OrElse declaration.Year <> year OrElse declaration.Month <> month Then Throw New InvalidDataException("The saved submission does not match the selected trader, branch and period.")
            Dim outcome As New EcSalesOutcome() With {.State = CStr(record.Element("State")),
                                                      .Correlation = If(CStr(record.Element("Correlation")), ""),
                                                      .Reference = If(CStr(record.Element("Reference")), ""),
                                                      .ReceiptTime = If(CStr(record.Element("ReceiptTime")), ""),
                                                      .Message = CStr(record.Element("Message")),
                                                      .CanCollect = CStr(record.Element("CanCollect")) = "true",
                                                      .Collected = CStr(record.Element("Collected")) = "true",
                                                      .CollectionRoute = If(CStr(record.Element("CollectionRoute")), "")}
            ' An already collected receipt returns at once with no network call. Otherwise
            ' collection requires CanCollect and one of the three final states.
            If collect Then
                If outcome.Collected Then Return outcome
                If Not outcome.CanCollect OrElse Not {"Accepted", "Partly accepted", "Rejected"}.Contains(outcome.State) Then Throw New InvalidDataException("A verified, saved final receipt is required before confirming collection.")
                ' When no route is saved yet, a fresh poll must confirm the same state and
                ' reference and supply a route. The route is saved before collection, so a retry
                ' after a failed collection skips this poll.
                If outcome.CollectionRoute = "" Then
                    Dim pollXml As String = EcSalesProtocol.BuildPoll(outcome.Correlation, test)
                    Dim pollResponse As String = If(exchange Is Nothing, Send(pollXml, test, True), exchange(pollXml, True))
                    Dim gatewayError As String = EcSalesProtocol.GatewayFailure(pollResponse)
                    ' A gateway error fails the call unless the response also carries a business
                    ' error, which Analyse then interprets.
                    If gatewayError <> "" AndAlso Not EcSalesProtocol.HasBusinessError(pollResponse) Then Throw New InvalidDataException(gatewayError)
                    Dim verified As EcSalesOutcome = EcSalesProtocol.Analyse(pollResponse, declaration, outcome.Correlation, test)
                    If verified.State <> outcome.State OrElse verified.Reference <> outcome.Reference OrElse verified.CollectionRoute = "" Then Throw New InvalidDataException("HMRC did not provide a matching final receipt and collection endpoint.")
                    outcome.CollectionRoute = verified.CollectionRoute
                    SaveOutcome(path, record, outcome)
                End If
                ' "poll" sends the collection request as a polling exchange, and "submission"
                ' sends it as a non-polling one.
                If Not {"poll", "submission"}.Contains(outcome.CollectionRoute) Then Throw New InvalidDataException("The saved receipt has an invalid collection endpoint.")
                Dim collectionXml As String = EcSalesProtocol.BuildCollection(outcome.Correlation, test)
                Dim collectionPoll As Boolean = outcome.CollectionRoute = "poll"
                ' Collected is set and saved only after ConfirmCollection returns. If it throws,
                ' the record keeps CanCollect and collection can be tried again.
                EcSalesProtocol.ConfirmCollection(If(exchange Is Nothing, Send(collectionXml, test, collectionPoll), exchange(collectionXml, collectionPoll)), outcome.Correlation, test)
                outcome.Collected = True
                outcome.CanCollect = False
                SaveOutcome(path, record, outcome)
                Return outcome
            End If
            ' Final and unknown states come straight from the saved record without contacting
            ' HMRC.
            If outcome.State <> "Pending" Then Return outcome
            Dim nextPoll As DateTime = XmlConvert.ToDateTime(CStr(record.Element("NextPoll")), XmlDateTimeSerializationMode.Utc)
            ' Example: with NextPoll 12.3 seconds ahead, Ceiling gives 13, the message says 13
            ' seconds, and nothing is sent or saved.
            If nextPoll > DateTime.UtcNow Then
                outcome.PollSeconds = CInt(Math.Ceiling((nextPoll - DateTime.UtcNow).TotalSeconds))
                outcome.Message = "HMRC's next poll is due in " & outcome.PollSeconds.ToString() & " seconds."
                Return outcome
            End If
            Dim xml As String = EcSalesProtocol.BuildPoll(outcome.Correlation, test)
            Try
                ' A successful analysis overwrites the record. On an expected failure nothing is
                ' saved, so the record stays Pending with its old NextPoll, and the 5-second hint
                ' exists only in the returned outcome.
                outcome = EcSalesProtocol.Analyse(If(exchange Is Nothing, Send(xml, test, True), exchange(xml, True)), declaration, outcome.Correlation, test)
                SaveOutcome(path, record, outcome)
            Catch ex As Exception When ExpectedFailure(ex)
                outcome.Message = "The final response could not be verified. " & SafeFailure(ex) & " Use Resume poll again."
                outcome.PollSeconds = 5
            End Try
            Return outcome
        End Using
    End Function

    ''' <summary>
    ''' Works only on an "Outcome unknown" record. It requires the same environment, CSV, frequency
    ''' and sender, asks HMRC for conversations from the creation time onward, polls the chosen
    ''' candidate and saves the result.
    ''' </summary>
    Friend Function Recover(ByVal declaration As EcSalesDeclaration, ByVal profile As EcSalesProfile,
                            ByVal test As Boolean, Optional ByVal exchange As ExchangeRequest = Nothing) As EcSalesOutcome
        profile.Verify(declaration)
        Dim path As String = HistoryPath(declaration.VatNumber, declaration.Branch,
                                         declaration.Year, declaration.Month, declaration.Quarterly, test)
        Using pathLock As FileStream = Gate(path)
            Dim saved As XElement = EcSalesStore.ReadRecord(path)
            If saved Is Nothing OrElse saved.Name <> "EcSalesSubmission" OrElse CStr(saved.Element("State")) <> "Outcome unknown" Then Throw New InvalidDataException("Recovery is available only for a saved submission with an unknown outcome.")
            Dim created As DateTime = XmlConvert.ToDateTime(CStr(saved.Attribute("created")), XmlDateTimeSerializationMode.Utc)
            Dim saveDeclaration As EcSalesDeclaration = EcSalesDeclaration.ReadText(CStr(saved.Element("Csv")), CBool(saved.Attribute("quarter")), CBool(saved.Attribute("ni")), created, True)
            Dim savedSender As String = CStr(saved.Attribute("sender"))
            Dim savedClientId As String = If(CStr(saved.Attribute("clientId")), "")
            ' An empty saved sender skips the operator check, so a record without a fingerprint
            ' can still be recovered.
            If CBool(saved.Attribute("test")) <> test OrElse saveDeclaration.CsvText() <> declaration.CsvText() OrElse saveDeclaration.Quarterly <> declaration.Quarterly OrElse
               (savedSender <> "" AndAlso savedSender <> ReturnHistory.SenderFingerprint(profile.SenderId)) Then Throw New InvalidDataException("The operator, reviewed declaration or service differs from the saved attempt.")
            Dim xml As String = EcSalesProtocol.BuildRecoveryList(profile, created, test)
            Dim response As String = If(exchange Is Nothing, Send(xml, test, False), exchange(xml, False))
            Dim failure As String = "" : Dim candidate As QueueConversation = EcSalesProtocol.RecoveryCandidate(response, profile, created, savedClientId, test, failure)
            ' Every early return below hands back this outcome unsaved, so the record stays
            ' "Outcome unknown" and Start keeps blocking resubmission.
            Dim outcome As New EcSalesOutcome() With {.State = "Outcome unknown", .Message = failure & " The original remains protected against resubmission."}
            If candidate Is Nothing Then Return outcome
            ' A record without a clientId is accepted only through a SUBMISSION_RESPONSE candidate
            ' whose poll yields a non-empty reference.
            If savedClientId = "" AndAlso candidate.Status <> "SUBMISSION_RESPONSE" Then
                outcome.Message = "A possible conversation was found. A fully matched final declaration receipt is needed to identify this older attempt." : Return outcome
            End If
            Dim pollXml As String = EcSalesProtocol.BuildPoll(candidate.Reference, test)
            Dim recovered As EcSalesOutcome = EcSalesProtocol.Analyse(If(exchange Is Nothing, Send(pollXml, test, True), exchange(pollXml, True)), saveDeclaration, candidate.Reference, test)
            If savedClientId = "" AndAlso recovered.Reference = "" Then Return outcome
            ' The recovered outcome is saved whatever its state, including Pending, which then
            ' lets ResumePoll continue.
            SaveOutcome(path, saved, recovered) : Return recovered
        End Using
    End Function

    ''' <summary>
    ''' Polls a saved Pending submission, or returns any other saved outcome as it stands.
    ''' </summary>
    Friend Function ResumePoll(ByVal vat As String, ByVal branch As String, ByVal year As Integer,
                               ByVal month As Integer, ByVal quarterly As Boolean, ByVal test As Boolean,
                               Optional ByVal exchange As ExchangeRequest = Nothing) As EcSalesOutcome
        Return OpenOutcome(vat, branch, year, month, quarterly, test, False, exchange)
    End Function

    ''' <summary>
    ''' Confirms receipt collection for a saved final outcome.
    ''' </summary>
    Friend Function CollectReceipt(ByVal vat As String, ByVal branch As String, ByVal year As Integer,
                                   ByVal month As Integer, ByVal quarterly As Boolean, ByVal test As Boolean,
                                   Optional ByVal exchange As ExchangeRequest = Nothing) As EcSalesOutcome
        Return OpenOutcome(vat, branch, year, month, quarterly, test, True, exchange)
    End Function
End Module
