Imports System.Globalization
Imports System.IO
Imports System.Xml

''' <summary>
''' HMRC ECSL XML protocol: constants, message shapes and reconciliation rules.
''' </summary>
Module EcSalesProtocol
    ''' <summary>
    ''' Sent as the Class of every outgoing envelope, and required on every reply that
    ''' ConfirmCollection and Analyse check, so a reply carrying any other class is treated as
    ''' belonging to another service.
    ''' </summary>
    Friend Const MessageClass As String = "HMCE-ECSL-ORG-V101"

    ''' <summary>
    ''' G qualifies the GovTalk wrapper, D the declaration request and response content, C the
    ''' shared core elements such as lines, periods and statuses, and S the success receipt wrapper
    ''' that ReadReceipt walks through.
    ''' </summary>
    Friend ReadOnly G As XNamespace = "http://www.govtalk.gov.uk/CM/envelope"
    Friend ReadOnly D As XNamespace = "http://www.govtalk.gov.uk/taxation/vat/europeansalesdeclaration/1"
    Friend ReadOnly C As XNamespace = "http://www.govtalk.gov.uk/taxation/vat/core/1"
    Friend ReadOnly S As XNamespace = "http://www.inlandrevenue.gov.uk/SuccessResponse"

    ''' <summary>
    ''' Namespace of the business error blocks inside Body, read by ReadErrors, HasBusinessError,
    ''' GatewayFailure and the error branch of Analyse.
    ''' </summary>
    Private ReadOnly ErrNs As XNamespace = "http://www.govtalk.gov.uk/CM/errorresponse"
    ''' <summary>
    ''' The only line-level error texts that ErrorsForLine accepts. Comparison is ordinal, so a
    ''' difference in case or spacing makes a status unrecognised, and the whole reply is then
    ''' refused instead of shown.
    ''' </summary>
    Private ReadOnly RowErrors As New HashSet(Of String)(StringComparer.Ordinal) From {
        "VAT Registration Number Invalid For Specified Country",
        "Country Not Supported For Specified Period",
        "Transaction Indicator Not Supported For Specified Period",
        "New Intended Acquirer VAT Registration Number Invalid For Specified Country",
        "Total Value Of Supplies Not Required",
        "Total Value Of Supplies Required",
        "New Intended Acquirer VAT Registration Number Required",
        "New Intended Acquirer VAT Registration Number Not Required",
        "Customer and New Intended Acquirer VAT Registration Number Identical"}

    ''' <summary>Whether live ECSL filing is enabled in the app configuration.</summary>
    Friend ReadOnly Property LiveEnabled As Boolean
        Get
            ' Live filing needs both a non-preview build and the setting equal to "true" in any
            ' case. A missing setting yields Nothing, which compares unequal, so filing is off by
            ' default.
            Return Not ReleaseConfiguration.IsPreview AndAlso _
                String.Equals(Configuration.ConfigurationManager.AppSettings("EcSalesLiveEnabled"), "true",
                              StringComparison.OrdinalIgnoreCase)
        End Get
    End Property

    Friend ReadOnly Property Publisher As String
        Get
            ' A missing setting becomes an empty string, which BuildSubmit reads as "send no
            ' channel routing" rather than as an error.
            Return If(Configuration.ConfigurationManager.AppSettings("EcSalesHmrcVendorId"), "")
        End Get
    End Property

    ''' <summary>
    ''' Used both to build the outgoing header and as the expected shape that CheckHeader compares
    ''' replies against, so any change here changes what a matching reply must contain.
    ''' </summary>
    Private Function Header(declaration As EcSalesDeclaration) As XElement
        Dim reportingPeriod As XElement
        If declaration.Quarterly Then
            ' Integer division of Month by 3, so Month 6 gives quarter 2, Month 12 gives 4 and
            ' Month 5 gives 1.
            reportingPeriod = New XElement(C + "TaxQuarter",
                New XElement(C + "TaxQuarterNumber", declaration.Month \ 3),
                New XElement(C + "TaxQuarterYear", declaration.Year))
        Else
            ' The invariant culture keeps the abbreviation the same on any user locale, so Month 3
            ' always gives "Mar".
            reportingPeriod = New XElement(C + "TaxMonthlyPeriod",
                New XElement(C + "TaxMonth", New DateTime(declaration.Year, declaration.Month, 1).ToString("MMM", CultureInfo.InvariantCulture)),
                New XElement(C + "TaxMonthPeriodYear", declaration.Year))
        End If

        Return New XElement(D + "Header",
            New XElement(C + "SubmittersContactName", declaration.Contact),
            New XElement(C + "CurrencyCode", "GBP"),
            reportingPeriod)
    End Function

    ''' <summary>
    ''' The element order and the rules for omitting elements define the shape of a line. CheckEcho
    ''' rebuilds this list to judge each echoed line, so the same rules decide what counts as a
    ''' match. The reference is the line's 1-based position.
    ''' </summary>
    Private Function SaleElements(sale As EcSalesLine, reference As Integer) As List(Of XElement)
        Dim elements As New List(Of XElement) From {
            New XElement(C + "SubmittersReference", reference),
            New XElement(C + "CountryCode", sale.Country),
            New XElement(C + "CustomerVATRegistrationNumber", sale.Customer)}
        ' Optional values are left out when they are empty strings. A line with no Amount sends no
        ' TotalValueOfSupplies and adds nothing to the acknowledged total in ReadReceipt.
        If sale.NewCustomer <> "" Then elements.Add(New XElement(C + "NewIntendedAcquirerVATRegistrationNumber", sale.NewCustomer))
        If sale.Amount <> "" Then elements.Add(New XElement(C + "TotalValueOfSupplies", sale.Amount))
        elements.Add(New XElement(C + "TransactionIndicator", sale.Indicator))
        Return elements
    End Function

    ''' <summary>
    ''' Shared GovTalk wrapper for submit, poll, delete and list. Nothing passed as sender, details
    ''' or body is ignored as XML content, so those parts are simply absent and Body stays empty.
    ''' </summary>
    Private Function Envelope(qualifier As String, correlation As String, test As Boolean,
                              sender As XElement, details As XElement, body As XElement,
                              Optional operation As String = "submit", Optional clientId As String = "") As String
        Dim message = New XElement(G + "MessageDetails",
            New XElement(G + "Class", MessageClass),
            New XElement(G + "Qualifier", qualifier),
            New XElement(G + "Function", operation),
            New XElement(G + "CorrelationID", correlation),
            New XElement(G + "Transformation", "XML"))
        ' A local identifier is optional, but when present it must match 32 uppercase hex
        ' characters. It is placed as TransactionID just before CorrelationID, and
        ' RecoveryCandidate later compares listed records against it.
        If clientId <> "" Then
            If Not EcSalesDeclaration.Matches(clientId, "[0-9A-F]{32}") Then _
                Throw New InvalidDataException("The local submission identifier is invalid.")
            message.Element(G + "CorrelationID").AddBeforeSelf(New XElement(G + "TransactionID", clientId))
        End If
        ' GatewayTest belongs only on a fresh submission; poll and
        ' collection use existing HMRC-owned state.
        If qualifier = "request" AndAlso operation = "submit" Then _
        message.Add(New XElement(G + "GatewayTest", If(test, "1", "0")))

        ' Child order follows the GovTalk envelope: version, header with message details and
        ' sender, then details, then body.
        Dim document = New XElement(G + "GovTalkMessage",
            New XElement(G + "EnvelopeVersion", "2.0"),
            New XElement(G + "Header",
                message,
                sender),
            details,
            New XElement(G + "Body", body))
        ' Serialised without indentation, so the exact text sent carries no added whitespace.
        Return document.ToString(SaveOptions.DisableFormatting)
    End Function

    ''' <summary>Build the official submission envelope for live or test delivery.</summary>
    Friend Function BuildSubmit(declaration As EcSalesDeclaration, profile As EcSalesProfile,
                                vendor As String, test As Boolean, Optional clientId As String = "") As String
        ' Both checks run before any XML is built, so an invalid declaration or a profile mismatch
        ' throws without producing a message.
        declaration.Validate(Date.Today, True)
        profile.Verify(declaration)
        ' A publisher identifier is optional, but a configured one must pass the four-digit
        ' pattern or nothing is built.
        If vendor <> "" AndAlso Not EcSalesDeclaration.Matches(vendor, "[0-9]{4}") _
        Then Throw New InvalidDataException("The configured ECSL publisher identifier must be the four digits supplied by HMRC.")
        ' The 99-line cap applies only to test delivery; this method sets no line limit for live
        ' delivery.
        If test AndAlso declaration.Lines.Count > 99 _
        Then Throw New InvalidDataException("HMRC's published ECSL test limit is 99 sales lines.")

        ' Credentials travel as a clear-method Authentication value. BuildRecoveryList builds the
        ' same block, so both must change together.
        Dim sender = New XElement(G + "SenderDetails",
            New XElement(G + "IDAuthentication",
                New XElement(G + "SenderID", profile.SenderId),
                New XElement(G + "Authentication",
                    New XElement(G + "Method", "clear"),
                    New XElement(G + "Value", profile.Secret))))

        ' These three keys are the enrolment identity that RecoveryCandidate later compares
        ' against the VATRegNo, BranchNo and Postcode identifiers in a listing.
        Dim details = New XElement(G + "GovTalkDetails",
            New XElement(G + "Keys",
                New XElement(G + "Key", New XAttribute("Type", "BranchNo"), declaration.Branch),
                New XElement(G + "Key", New XAttribute("Type", "Postcode"), profile.Postcode),
                New XElement(G + "Key", New XAttribute("Type", "VATRegNo"), declaration.VatNumber)))
        ' Channel routing is added only when a publisher identifier exists; its version comes from
        ' the assembly that holds EcSalesListForm.
        If vendor <> "" Then
            details.Add(New XElement(G + "ChannelRouting",
                New XElement(G + "Channel",
                    New XElement(G + "URI", vendor),
                    New XElement(G + "Product", "Gateway Solver"),
                    New XElement(G + "Version", GetType(EcSalesListForm).Assembly.GetName().Version.ToString()))))
        End If

        Dim body = New XElement(D + "Body")
        ' Line references are 1-based, so the first line goes out as SubmittersReference 1.
        ' CheckEcho maps a reference back to its line with line - 1.
        For index = 0 To declaration.Lines.Count - 1
            body.Add(New XElement(D + "EuropeanSale", SaleElements(declaration.Lines(index), index + 1)))
        Next

        Dim request = New XElement(D + "EuropeanSalesDeclarationRequest",
            New XAttribute("SchemaVersion", "1.0"),
            Header(declaration),
            body)

        ' The correlation is empty on a fresh submission; Analyse therefore accepts any
        ' well-formed correlation while its expected value is still empty.
        Return Envelope("request", "", test, sender, details, request, "submit", clientId)
    End Function

    ''' <summary>Build a correlated acknowledgement poll.</summary>
    Friend Function BuildPoll(correlation As String, test As Boolean) As String
        ' Polling needs the correlation taken from a Transaction Engine acknowledgement; anything
        ' that fails the 32-hex pattern is refused before a message is built.
        If Not EcSalesDeclaration.Matches(correlation, "[0-9A-F]{32}") _
        Then Throw New InvalidDataException("A valid HMRC correlation ID is required to poll.")

        Dim details = New XElement(G + "GovTalkDetails",
            New XElement(G + "Keys"))

        ' A poll carries no sender and an empty Body. Envelope adds GatewayTest only for a submit
        ' request, so no environment flag is sent here.
        Return Envelope("poll", correlation, test, Nothing, details, Nothing)
    End Function

    ''' <summary>Build the mandatory final-receipt deletion request.</summary>
    Friend Function BuildCollection(correlation As String, test As Boolean) As String
        ' Collection deletes the saved final reply at the gateway and needs that reply's
        ' correlation.
        If Not EcSalesDeclaration.Matches(correlation, "[0-9A-F]{32}") _
        Then Throw New InvalidDataException("A valid final receipt correlation ID is required.")

        Dim details = New XElement(G + "GovTalkDetails",
            New XElement(G + "Keys"))

        ' Sent with qualifier request and function delete; ConfirmCollection later expects a
        ' response carrying the same function and correlation.
        Return Envelope("request", correlation, test, Nothing, details, Nothing, "delete")
    End Function

    ''' <summary>
    ''' Returns "poll" or "submission" only when the reply names exactly one ResponseEndPoint that
    ''' equals, ignoring case, the endpoint for the chosen environment. Any other case returns an
    ''' empty string, and Analyse then sets CanCollect to false.
    ''' </summary>
    Private Function FinalRoute(metadata As XElement, test As Boolean) As String
        Dim endpoints = metadata.Elements(G + "ResponseEndPoint").ToArray()
        If endpoints.Length <> 1 Then Return ""

        If String.Equals(endpoints(0).Value, If(test,
            "https://test-transaction-engine.tax.service.gov.uk/poll",
            "https://transaction-engine.tax.service.gov.uk/poll"),
            StringComparison.OrdinalIgnoreCase) Then Return "poll"

        If String.Equals(endpoints(0).Value, If(test,
            "https://test-transaction-engine.tax.service.gov.uk/submission",
            "https://transaction-engine.tax.service.gov.uk/submission"),
            StringComparison.OrdinalIgnoreCase) Then Return "submission"
        Return ""
    End Function

    ''' <summary>Validate HMRC's confirmation that a saved receipt was collected.</summary>
    Friend Sub ConfirmCollection(xml As String, correlation As String, test As Boolean)
        ' Parsing comes first, so an empty or unreadable reply throws, and any listed gateway
        ' error numbers are reported before the generic confirmation failure.
        Dim root = ParseEnvelope(xml)
        Dim reportedFailure = GatewayFailure(xml)
        If reportedFailure <> "" Then Throw New InvalidDataException(reportedFailure)
        Dim metadata = One(One(root, G + "Header"), G + "MessageDetails")
        ' Every condition must hold: matching class, delete function, response qualifier, the same
        ' correlation in valid form, an empty Body and no GovTalkErrors.
        If Field(metadata, G + "Class") <> MessageClass _
        OrElse Field(metadata, G + "Function") <> "delete" _
        OrElse Field(metadata, G + "Qualifier") <> "response" _
        OrElse Field(metadata, G + "CorrelationID") <> correlation _
        OrElse Not EcSalesDeclaration.Matches(correlation, "[0-9A-F]{32}") _
        OrElse One(root, G + "Body").HasElements _
        OrElse One(root, G + "GovTalkDetails").Element(G + "GovTalkErrors") IsNot Nothing _
        Then Throw New InvalidDataException("HMRC did not confirm collection of this saved receipt.")
        ' GatewayTest may be absent. When present it must appear once and match the environment,
        ' so one copy of "1" on a live collection is refused, and so are two copies.
        Dim tests = metadata.Elements(G + "GatewayTest").ToArray()
        If tests.Length > 1 OrElse (tests.Length = 1 AndAlso tests(0).Value <> If(test, "1", "0")) _
        Then Throw New InvalidDataException("The collection reply belongs to a different environment.")
    End Sub

    ''' <summary>Build the standalone bounded recovery listing.</summary>
    Friend Function BuildRecoveryList(profile As EcSalesProfile, created As DateTime, test As Boolean) As String
        ' The listing window runs from two minutes before to three minutes after the saved
        ' creation time in UTC; a time of 10:00:00 gives 09:58:00 to 10:03:00. RecoveryCandidate
        ' applies the same bounds.
        Dim start = created.ToUniversalTime().AddMinutes(-2)
        Dim endTime = created.ToUniversalTime().AddMinutes(3)
        Dim sender = New XElement(G + "SenderDetails",
            New XElement(G + "IDAuthentication",
                New XElement(G + "SenderID", profile.SenderId),
                New XElement(G + "Authentication",
                    New XElement(G + "Method", "clear"),
                    New XElement(G + "Value", profile.Secret))))
        ' StatusRequest only holds the children; its own element is never sent.
        Dim request = New XElement(G + "StatusRequest",
            New XElement(G + "IncludeIdentifiers", "1"),
            New XElement(G + "StartDate", start.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)),
            New XElement(G + "StartTime", start.ToString("HH:mm:ss", CultureInfo.InvariantCulture)),
            New XElement(G + "EndDate", endTime.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)),
            New XElement(G + "EndTime", endTime.ToString("HH:mm:ss", CultureInfo.InvariantCulture)))
        ' Envelope adds GatewayTest only for submissions, so the string is parsed back to place
        ' the list fields in Body and to add the test flag by hand.
        Dim document = XElement.Parse(Envelope("request", "", test, sender,
            New XElement(G + "GovTalkDetails", New XElement(G + "Keys")), Nothing, "list"))
        ' Copies only the child fields into the empty Body, leaving out the StatusRequest wrapper.
        document.Element(G + "Body").Add(request.Elements().ToArray())
        If test Then
            document.Element(G + "Header").Element(G + "MessageDetails").Add(New XElement(G + "GatewayTest", "1"))
        End If
        Return document.ToString(SaveOptions.DisableFormatting)
    End Function

    ''' <summary>Return the sole exact recovery identity from a list reply.</summary>
    Friend Function RecoveryCandidate(xml As String, profile As EcSalesProfile, created As DateTime,
                                      clientId As String, test As Boolean,
                                      ByRef matchSummary As String) As QueueConversation
        Dim listings As List(Of QueueConversation)
        Dim reply As XDocument
        Try
            ' Queue problems are rethrown as InvalidDataException, and gateway error numbers in
            ' the reply take priority over the queue's own message.
            listings = HmrcQueue.ListRows(xml, MessageClass, profile.SenderId, test)
            reply = HmrcQueue.Reply(xml, MessageClass, "list", "")
        Catch Problem As QueueProblem
            Dim failure = GatewayFailure(xml)
            Throw New InvalidDataException(If(failure = "", Problem.Message, failure))
        End Try
        ' The StatusReport must be unique; One throws otherwise.
        Dim report = One(One(reply.Root, G + "Body"), G + "StatusReport")
        Dim exactTransaction = New List(Of QueueConversation)
        Dim inWindow = 0, sameTransaction = 0
        For Each listing In listings
            ' Each listed conversation must have exactly one status record with its correlation.
            ' Single throws on none or on more than one, which aborts the whole recovery.
            Dim record = report.Elements(G + "StatusRecord").Single(Function(value) _
                Field(value, G + "CorrelationID") = listing.Reference)
            Dim recorded As DateTime
            ' Listing times are read day-first with the en-GB culture and taken as UTC. A time
            ' that cannot be parsed, or that falls outside the window, is skipped without
            ' counting.
            If DateTime.TryParse(listing.Timestamp, CultureInfo.GetCultureInfo("en-GB"),
                                 DateTimeStyles.AdjustToUniversal Or DateTimeStyles.AssumeUniversal, recorded) AndAlso
               recorded >= created.ToUniversalTime().AddMinutes(-2) AndAlso
               recorded <= created.ToUniversalTime().AddMinutes(3) Then
                inWindow += 1
                ' A record counts toward the same transaction only if its TransactionID equals the
                ' local identifier sent with the submission.
                If Field(record, G + "TransactionID") = clientId Then
                    sameTransaction += 1
                    Dim identifiers = record.Elements(G + "Identifiers").Elements(G + "Identifier").ToArray()
                    Dim vrns = identifiers.Where(Function(el) CStr(el.Attribute("Type")) = "VATRegNo").ToArray()
                    Dim branches = identifiers.Where(Function(el) CStr(el.Attribute("Type")) = "BranchNo").ToArray()
                    Dim postcodes = identifiers.Where(Function(el) CStr(el.Attribute("Type")) = "Postcode").ToArray()
                    ' VAT number and branch must each appear once and equal the profile's values.
                    ' Postcode may be missing; if present it must appear once and match ignoring
                    ' spaces and case, so "AB1 2CD" matches "ab12cd".
                    If vrns.Length = 1 AndAlso vrns(0).Value = profile.VatNumber AndAlso
                       branches.Length = 1 AndAlso branches(0).Value = profile.Branch AndAlso
                       postcodes.Length <= 1 AndAlso
                       (postcodes.Length <> 1 OrElse String.Equals(postcodes(0).Value.Replace(" ", ""),
                                                                   profile.Postcode.Replace(" ", ""),
                                                                   StringComparison.OrdinalIgnoreCase)) Then _
                       exactTransaction.Add(listing)
                End If
            End If
        Next
        ' The summary reports how candidates narrowed at each stage, so the caller can explain why
        ' no unique match was found.
        matchSummary = String.Format(CultureInfo.InvariantCulture,
            "HMRC listed {0} conversation(s), {1} in the saved time window, {2} with the expected transaction ID and {3} with matching enrolment keys.",
            listings.Count, inWindow, sameTransaction, exactTransaction.Count)
        ' A single exact match is returned; no match or several matches yield Nothing, leaving
        ' matchSummary as the only explanation.
        Return If(exactTransaction.Count = 1, exactTransaction(0), Nothing)
    End Function

    ''' <summary>Require exactly one structural element.</summary>
    Private Function One(parent As XElement, name As XName) As XElement
        ' Taking two elements is enough to tell one from many without walking every sibling.
        Dim matches = parent.Elements(name).Take(2).ToArray()
        If matches.Length <> 1 Then _
        Throw New InvalidDataException("The HMRC reply is missing a unique " + name.LocalName + " field.")
        Return matches(0)
    End Function

    ''' <summary>Return one scalar field supplied by HMRC.</summary>
    Private Function Field(parent As XElement, name As XName) As String
        ' Accepts only a single leaf element, so an element that holds child elements is refused
        ' instead of having its nested text joined into one value.
        Dim element = One(parent, name)
        If element.HasElements Then _
        Throw New InvalidDataException("Unexpected nested data in the HMRC " + name.LocalName + " field.")
        Return element.Value
    End Function

    ''' <summary>Require one echoed declaration line to equal the saved line.</summary>
    Private Sub CheckEcho(sale As XElement, declaration As EcSalesDeclaration,
                          seen As HashSet(Of Integer), ByRef line As Integer)
        ' NumberStyles.None allows only digits, with no sign or spaces. The reference must fall
        ' between 1 and the line count, and seen.Add returns false on a duplicate, which throws.
        If Not Integer.TryParse(Field(sale, C + "SubmittersReference"), NumberStyles.None,
                                CultureInfo.InvariantCulture, line) OrElse
           line < 1 OrElse line > declaration.Lines.Count OrElse Not seen.Add(line) _
        Then Throw New InvalidDataException("HMRC returned an unknown or duplicate sales line.")

        ' The echoed line must have the same number of children as the saved line rebuilds to, and
        ' each expected element must appear once with equal text. Child order is not compared.
        Dim expected = SaleElements(declaration.Lines(line - 1), line)
        If sale.Elements().Count() <> expected.Count Then _
        Throw New InvalidDataException("HMRC returned a different sales line.")
        For Each element In expected
            If Field(sale, element.Name) <> element.Value _
            Then Throw New InvalidDataException("HMRC returned different details for sales line " + line.ToString() + ".")
        Next
    End Sub

    ''' <summary>Require the echoed period metadata to match the saved declaration.</summary>
    Private Sub CheckHeader(actual As XElement, declaration As EcSalesDeclaration)
        ' The expected header is rebuilt from the saved declaration and walked element by element.
        Dim expected = Header(declaration)
        For Each element In expected.Elements()
            ' The reporting period is the only expected element with children. The reply must hold
            ' exactly one element of that same kind and no period of the other kind, and each part
            ' must equal the saved value.
            If element.HasElements Then
                Dim actualPeriod = One(actual, element.Name)
                If actual.Elements().Any(Function(el) _
                    (el.Name = C + "TaxQuarter" OrElse el.Name = C + "TaxMonthlyPeriod") AndAlso el.Name <> element.Name) _
                Then Throw New InvalidDataException("HMRC returned two reporting periods.")
                For Each part In element.Elements()
                    If Field(actualPeriod, part.Name) <> part.Value _
                    Then Throw New InvalidDataException("HMRC returned a different reporting period.")
                Next
            ElseIf Field(actual, element.Name) <> element.Value Then
                Throw New InvalidDataException("HMRC returned a different declaration header.")
            End If
        Next
        ' The strict-validation flag may be absent, or may appear once as "false" or "0"; any
        ' other value or a repeated flag is refused.
        Dim strictFlags = actual.Elements(C + "ApplyStrictEuropeanSaleValidation").ToList()
        If strictFlags.Count > 1 OrElse (strictFlags.Count = 1 AndAlso
            strictFlags(0).Value <> "false" AndAlso strictFlags(0).Value <> "0") _
        Then Throw New InvalidDataException("HMRC returned a different line validation setting.")
    End Sub

    ''' <summary>Validate and describe one official line-status object.</summary>
    Private Function ErrorsForLine(status As XElement) As String
        ' A rejected status must list at least one Error, and every child must be a leaf C Error
        ' whose text is in RowErrors. The texts are joined with commas for display.
        Dim errors = status.Elements().ToList()
        If errors.Count = 0 OrElse errors.Any(Function(el) el.Name <> C + "Error" OrElse el.HasElements OrElse
            Not RowErrors.Contains(el.Value)) Then _
        Throw New InvalidDataException("HMRC returned an unrecognised sales line status.")
        Return String.Join(", ", errors.Select(Function(el) el.Value))
    End Function

    ''' <summary>Read the outer root-level Transaction Engine success receipt.</summary>
    Private Function ReadReceipt(body As XElement, original As EcSalesDeclaration, id As String) As EcSalesOutcome
        ' The receipt is reached through SuccessResponse, ResponseData and the declaration
        ' response, and each step must be unique.
        Dim response = One(One(One(body, S + "SuccessResponse"), S + "ResponseData"),
                           D + "EuropeanSalesDeclarationResponse")
        ' A missing attribute gives Nothing, which is not "1.0", so it throws as well.
        If CStr(response.Attribute("SchemaVersion")) <> "1.0" _
        Then Throw New InvalidDataException("The HMRC declaration receipt version is unsupported.")
        CheckHeader(One(response, D + "Header"), original)

        Dim data = One(response, D + "Body")
        Dim reference = Field(data, D + "DeclarationReference")
        ' The reference must start with a letter or digit and is limited by the pattern to 128
        ' characters of the listed set.
        If Not EcSalesDeclaration.Matches(reference, "[A-Za-z0-9][A-Za-z0-9 ./_:-]{0,127}") _
        Then Throw New InvalidDataException("HMRC did not return a usable declaration reference.")
        Dim receiptTime = Field(data, D + "ReceiptTimestamp")
        ' The pattern fixes the shape; the XmlConvert parse that follows then refuses values the
        ' pattern admits but that are not real times, such as month 13.
        If Not EcSalesDeclaration.Matches(receiptTime,
            "[0-9]{4}-[0-9]{2}-[0-9]{2}T[0-9]{2}:[0-9]{2}:[0-9]{2}(?:\.[0-9]{1,12})?(?:Z|[+-][0-9]{2}:[0-9]{2})?") _
        Then Throw New InvalidDataException("HMRC did not return a complete receipt date and time.")
        Try
            XmlConvert.ToDateTime(receiptTime, XmlDateTimeSerializationMode.RoundtripKind)
        Catch Problem As FormatException
            Throw New InvalidDataException("HMRC did not return a valid receipt timestamp.")
        End Try

        ' These accumulators rebuild the count and value from the saved lines so they can be
        ' checked against the totals in the receipt.
        Dim seen As New HashSet(Of Integer)()
        Dim rejections As New List(Of String)()
        Dim acknowledgedLines = 0
        Dim acknowledgedAmount As Decimal = 0
        Dim reportedLines As Integer
        Dim reportedAmount As Decimal
        For Each saleResponse In data.Elements(D + "EuropeanSaleResponse")
            Dim line = 0
            ' CheckEcho validates the echoed line and returns its 1-based position through line.
            CheckEcho(One(saleResponse, C + "EuropeanSale"), original, seen, line)
            Dim status = One(saleResponse, C + "Status")
            Dim acknowledged = status.Element(C + "Acknowledged")
            ' An acknowledged status must hold only an empty Acknowledged element; anything
            ' alongside it is a conflict.
            If acknowledged IsNot Nothing Then
                If status.Elements().Count() <> 1 OrElse acknowledged.HasElements OrElse acknowledged.Value <> "" _
                Then Throw New InvalidDataException("The line acknowledgement conflicts with its status.")
                acknowledgedLines += 1
                ' The value is taken from the saved line, which CheckEcho has already confirmed
                ' equals the echoed line.
                Dim amount = original.Lines(line - 1).Amount
                If amount <> "" Then acknowledgedAmount += Decimal.Parse(amount, CultureInfo.InvariantCulture)
            Else
                rejections.Add("Line " + line.ToString() + ": " + ErrorsForLine(status))
            End If
        Next
        ' Every saved line must be reported once, and both reported totals must equal the rebuilt
        ' ones. With lines of 100 and 250 both acknowledged, the reply must report 2 lines and
        ' 350. The value is parsed with only a leading sign allowed.
        If seen.Count <> original.Lines.Count OrElse
           Not Integer.TryParse(Field(data, D + "TotalNumberOfAcknowledgedLines"), NumberStyles.None,
                                CultureInfo.InvariantCulture, reportedLines) OrElse
           reportedLines <> acknowledgedLines OrElse
           Not Decimal.TryParse(Field(data, D + "TotalValueOfAcknowledgedSales"), NumberStyles.AllowLeadingSign,
                                CultureInfo.InvariantCulture, reportedAmount) OrElse
           reportedAmount <> acknowledgedAmount _
        Then Throw New InvalidDataException("The HMRC receipt's line count or value did not reconcile with this declaration.")

        ' Example: "2 of 3 lines acknowledged. Total £350." The N0 format rounds to whole pounds
        ' with en-GB group separators.
        Dim message = acknowledgedLines.ToString() + " of " + original.Lines.Count.ToString() +
            " lines acknowledged. Total £" + acknowledgedAmount.ToString("N0", CultureInfo.GetCultureInfo("en-GB")) + "."
        If rejections.Count > 0 Then message += Environment.NewLine + String.Join(Environment.NewLine, rejections)
        ' No rejections means Accepted; rejections with nothing acknowledged means Rejected; a mix
        ' means Partly accepted. Every receipt can be collected.
        Return New EcSalesOutcome() With {
            .State = If(rejections.Count = 0, "Accepted", If(acknowledgedLines = 0, "Rejected", "Partly accepted")),
            .Correlation = id, .Reference = reference,
            .ReceiptTime = receiptTime, .Message = message, .CanCollect = True}
    End Function

    ''' <summary>Read listed HMRC business errors while preserving HMRC IDs.</summary>
    Private Function ReadErrors(root As XElement, body As XElement, original As EcSalesDeclaration,
                                id As String) As EcSalesOutcome
        ' Errors are gathered both from GovTalkErrors in the details and from ErrorResponse blocks
        ' in the body, so gateway and business errors are reported together.
        Dim details As New List(Of XElement)()
        For Each errorGroup In One(root, G + "GovTalkDetails").Elements(G + "GovTalkErrors")
            details.AddRange(errorGroup.Elements(G + "Error"))
        Next
        For Each response In body.Elements(ErrNs + "ErrorResponse")
            details.AddRange(response.Elements(ErrNs + "Error"))
        Next
        If details.Count = 0 Then Throw New InvalidDataException("The error reply contained no structured HMRC error.")

        Dim lines As New List(Of String)()
        Dim seen As New HashSet(Of Integer)()
        For Each detail In details
            ' Number and Application are looked up in the Error element's own namespace, which
            ' lets the same loop serve both error sources.
            Dim namespaceUri = detail.Name.Namespace
            Dim number = Field(detail, namespaceUri + "Number")
            If Not EcSalesDeclaration.Matches(number, "[0-9]{1,8}") _
            Then Throw New InvalidDataException("The error reply included an invalid error number.")
            Dim guidance = ""
            ' Three error numbers get an added hint; all other numbers are shown bare.
            Select Case number
                Case "1046" : guidance = " Check the ECSL Government Gateway user ID, password and enrolment."
                Case "1207" : guidance = " Check Northern Ireland eligibility for this reporting period."
                Case "1203" : guidance = " Too many sales lines failed HMRC validation."
            End Select
            lines.Add("HMRC error " + number + "." + guidance)
            ' Any line statuses attached to an error are checked against the saved header and
            ' lines before being listed. The shared seen set refuses a line that is repeated
            ' across errors.
            For Each message In detail.Elements(namespaceUri + "Application")
                For Each response In message.Elements(D + "EuropeanSalesDeclarationError")
                    CheckHeader(One(response, D + "Header"), original)
                    For Each status In One(response, D + "Body").Elements(D + "EuropeanSaleResponse")
                        Dim line = 0
                        CheckEcho(One(status, C + "EuropeanSale"), original, seen, line)
                        lines.Add("Line " + line.ToString() + ": " + ErrorsForLine(One(status, C + "Status")))
                    Next
                Next
            Next
        Next
        ' A rejection carries the correlation but no declaration reference or receipt time.
        Return New EcSalesOutcome() With {.State = "Rejected", .Correlation = id,
                                          .Message = String.Join(Environment.NewLine, lines)}
    End Function

    ''' <summary>Whether a response contains HMRC business errors.</summary>
    Friend Function HasBusinessError(xml As String) As Boolean
        ' Throws through ParseEnvelope on an empty or unreadable reply instead of returning false.
        Return ParseEnvelope(xml).Elements(G + "Body").Elements(ErrNs + "ErrorResponse") _
               .Elements(ErrNs + "Error").Any()
    End Function

    ''' <summary>Return HMRC's gateway rejection codes and affected service.</summary>
    Friend Function GatewayFailure(xml As String) As String
        ' Never throws on a malformed reply; it returns an empty string, so callers can use it as
        ' optional extra detail while handling other failures.
        Dim root As XElement
        Try
            root = ParseEnvelope(xml)
        Catch Problem As InvalidDataException
            Return ""
        End Try
        Dim envelopeHeader = root.Element(G + "Header")
        If envelopeHeader Is Nothing Then Return ""
        Dim metadata = envelopeHeader.Element(G + "MessageDetails")
        ' Only replies qualified as error produce text.
        If metadata Is Nothing OrElse CStr(metadata.Element(G + "Qualifier")) <> "error" Then Return ""

        Dim gatewayErrors = root.Elements(G + "GovTalkDetails").Elements(G + "GovTalkErrors").Elements(G + "Error")
        Dim businessErrors = root.Elements(G + "Body").Elements(ErrNs + "ErrorResponse").Elements(ErrNs + "Error")
        ' Numbers from both sources are kept only if they pass a one-to-five-digit pattern, and
        ' the first six distinct ones are listed.
        Dim numbers = gatewayErrors.Concat(businessErrors).
            Select(Function(value) CStr(value.Element(value.Name.Namespace + "Number"))).
            Where(Function(value) EcSalesDeclaration.Matches(value, "[0-9]{1,5}")).
            Distinct().Take(6).ToArray()
        If numbers.Length = 0 Then Return ""
        ' The label depends on the reply's Class: this module's class, the literal
        ' "UndefinedClass" in any case, or anything else.
        Dim service = If(CStr(metadata.Element(G + "Class")) = MessageClass, "VAT101",
            If(String.Equals(CStr(metadata.Element(G + "Class")), "UndefinedClass", StringComparison.OrdinalIgnoreCase),
               "an undefined service", "another service"))
        Return "HMRC returned gateway error " + String.Join(", ", numbers) + " for " + service + "."
    End Function

    ''' <summary>Read an untrusted HMRC XML reply as inert data.</summary>
    Private Function ParseEnvelope(xml As String) As XElement
        ' An empty reply is refused, and the message notes that the submission state is unknown.
        If String.IsNullOrWhiteSpace(xml) _
        Then Throw New InvalidDataException("HMRC returned an empty response. Submission status is unknown.")

        Dim root As XElement
        Try
            Using text As New StringReader(xml)
                ' DTDs are prohibited, no resolver is set and input is capped at 16,000,000
                ' characters, so the reply is read as plain data with no external fetches.
                Using reader = XmlReader.Create(text, New XmlReaderSettings() With {
                    .DtdProcessing = DtdProcessing.Prohibit,
                    .XmlResolver = Nothing,
                    .MaxCharactersInDocument = 16000000})
                    root = XDocument.Load(reader).Root
                End Using
            End Using
        Catch Problem As XmlException
            Throw New InvalidDataException("HMRC returned unreadable XML. Submission status is unknown.")
        End Try
        ' Only a GovTalkMessage root with a single EnvelopeVersion of 2.0 is accepted.
        If root Is Nothing OrElse root.Name <> G + "GovTalkMessage" _
        OrElse Field(root, G + "EnvelopeVersion") <> "2.0" _
        Then Throw New InvalidDataException("The reply is not a GovTalk 2.0 message.")

        Return root
    End Function

    ''' <summary>Classify an HMRC reply by its distinct GovTalk/TXM structure.</summary>
    Friend Function Analyse(xml As String, original As EcSalesDeclaration, expectedCorrelation As String, test As Boolean) As EcSalesOutcome
        Dim root = ParseEnvelope(xml)
        Dim metadata = One(One(root, G + "Header"), G + "MessageDetails")
        ' A class or function mismatch is reported with its gateway error numbers when there are
        ' any.
        If Field(metadata, G + "Class") <> MessageClass OrElse Field(metadata, G + "Function") <> "submit" Then
            Dim failure = GatewayFailure(xml)
            Throw New InvalidDataException(If(failure = "", "The reply belongs to another HMRC service.", failure))
        End If

        Dim qualifier = Field(metadata, G + "Qualifier")
        Dim responseCorrelation = Field(metadata, G + "CorrelationID")
        ' While the expected correlation is empty, as for the first reply to a submission, any
        ' well-formed correlation is accepted; after that it must match exactly.
        If Not EcSalesDeclaration.Matches(responseCorrelation, "[0-9A-F]{32}") OrElse
           (expectedCorrelation <> "" AndAlso responseCorrelation <> expectedCorrelation) _
        Then Throw New InvalidDataException("The HMRC correlation ID does not match this declaration.")
        Dim tests = metadata.Elements(G + "GatewayTest").ToArray()
        If tests.Length > 1 OrElse (tests.Length = 1 AndAlso tests(0).Value <> If(test, "1", "0")) _
        Then Throw New InvalidDataException("The HMRC reply does not match this submission environment.")

        Dim bodies = root.Elements(G + "Body").ToArray()
        ' Both spellings are treated as an acknowledgement.
        Dim acknowledgement = qualifier = "acknowledgement" OrElse qualifier = "acknowledgment"
        If bodies.Length > 1 OrElse (bodies.Length = 0 AndAlso Not acknowledgement) _
        Then Throw New InvalidDataException("The HMRC reply has an invalid body.")
        ' A missing Body is replaced by an empty one, which only an acknowledgement is allowed to
        ' have.
        Dim body = If(bodies.Length = 0, New XElement(G + "Body"),
                      bodies.FirstOrDefault())

        Select Case qualifier
            Case "acknowledgement", "acknowledgment"
                ' An acknowledgement must carry no body content and no GovTalkErrors.
                If body.HasElements OrElse One(root, G + "GovTalkDetails").Element(G + "GovTalkErrors") IsNot Nothing _
                Then Throw New InvalidDataException("The acknowledgement contains conflicting response data.")
                Dim polling = One(metadata, G + "ResponseEndPoint")
                Dim interval As Integer
                ' The poll endpoint must match the environment, and the interval must be whole
                ' seconds from 0 to 86400 (one day).
                If Not String.Equals(polling.Value, If(test,
                    "https://test-transaction-engine.tax.service.gov.uk/poll",
                    "https://transaction-engine.tax.service.gov.uk/poll"),
                    StringComparison.OrdinalIgnoreCase) OrElse
                   Not Integer.TryParse(CStr(polling.Attribute("PollInterval")), NumberStyles.None,
                                        CultureInfo.InvariantCulture, interval) OrElse
                   interval < 0 OrElse interval > 86400 _
                Then Throw New InvalidDataException("The acknowledgement supplied an unexpected poll endpoint or interval.")
                ' PollSeconds is at least 1, so an interval of 0 becomes 1.
                Return New EcSalesOutcome() With {.State = "Pending", .Correlation = responseCorrelation,
                    .PollSeconds = Math.Max(1, interval),
                    .Message = "HMRC acknowledged delivery. A final declaration receipt is still due."}
            ' During polling, an error reply with no listed business errors throws, because the
            ' declaration may still be held.
            Case "error"
                ' While polling, an error reply without listed business errors
                ' leaves the declaration's state at HMRC unknown.
                If expectedCorrelation <> "" AndAlso Not body.Elements(ErrNs + "ErrorResponse") _
                    .Any(Function(block) block.Elements(ErrNs + "Error").Any()) _
                Then Throw New InvalidDataException("HMRC returned a gateway error while polling. The declaration may still be held by HMRC.")
                ' A listed rejection is read even on the first reply, but it can be collected only
                ' while polling and only with a recognised final route.
                Dim rejected = ReadErrors(root, body, original, responseCorrelation)
                rejected.CollectionRoute = FinalRoute(metadata, test)
                rejected.CanCollect = expectedCorrelation <> "" AndAlso rejected.CollectionRoute <> ""
                Return rejected
            Case "response"
                ' A final response is refused unless a correlated acknowledgement came first,
                ' shown by a non-empty expected correlation.
                If expectedCorrelation = "" _
                Then Throw New InvalidDataException("The final response was received before a correlated Transaction Engine acknowledgement.")
                ' The body must hold exactly one element, the success receipt, and no
                ' GovTalkErrors may sit alongside it.
                If body.Elements().Count() <> 1 OrElse
                   One(root, G + "GovTalkDetails").Element(G + "GovTalkErrors") IsNot Nothing _
                Then Throw New InvalidDataException("The HMRC response contains conflicting outcome data.")
                Dim accepted = ReadReceipt(body, original, responseCorrelation)
                accepted.CollectionRoute = FinalRoute(metadata, test)
                ' A receipt can be collected whenever FinalRoute names a recognised endpoint.
                accepted.CanCollect = accepted.CollectionRoute <> ""
                Return accepted
            Case Else : Throw New InvalidDataException("The HMRC reply has an unexpected message qualifier.")
        End Select
    End Function
End Module
