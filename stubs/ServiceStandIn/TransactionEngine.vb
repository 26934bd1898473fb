' Stand-in for HMRC's Transaction Engine (test-transaction-engine.tax.service.gov.uk and
' transaction-engine.tax.service.gov.uk, /submission and /poll): the GovTalk conversation of submit, acknowledgement,
' poll, list and delete, with each final response worked out from the stored request (CIS verification, CIS300 IRmark
' receipt, agent authorisation, EC sales list, any other class an IRmark receipt). One Gateway account is accepted:
' STANDIN_HMRC_SENDER_ID / STANDIN_HMRC_PASSWORD; any other credentials get the GovTalk authentication error 1046.
Imports System.Security.Cryptography

''' <summary>
''' Every final response is worked out at submit time, and conversations are held only in memory. A
''' poll therefore answers at once whatever the PollInterval, and a restart loses every correlation
''' ID. HMRC keeps its conversations and may answer a poll with a further acknowledgement while it
''' is still processing. Request bodies are not checked against their schemas, as HMRC checks them.
''' </summary>
Module TransactionEngine
    Private ReadOnly G As XNamespace = "http://www.govtalk.gov.uk/CM/envelope"
    Private ReadOnly Success As XNamespace = "http://www.inlandrevenue.gov.uk/SuccessResponse"
    Private ReadOnly Dsig As XNamespace = "http://www.w3.org/2000/09/xmldsig#"
    Private ReadOnly ErrorNs As XNamespace = "http://www.govtalk.gov.uk/CM/errorresponse"
    Private ReadOnly Cis As XNamespace = "http://www.govtalk.gov.uk/taxation/CISresponse"
    Private ReadOnly Agent As XNamespace = "http://www.govtalk.gov.uk/taxation/AgentAuthResponse/1"
    Private ReadOnly Sales As XNamespace = "http://www.govtalk.gov.uk/taxation/vat/europeansalesdeclaration/1"
    Private ReadOnly Core As XNamespace = "http://www.govtalk.gov.uk/taxation/vat/core/1"
    Private ReadOnly SenderId As String = Setting("STANDIN_HMRC_SENDER_ID", "STANDIN-SENDER")
    Private ReadOnly Password As String = Setting("STANDIN_HMRC_PASSWORD", "standin-password")
    Private ReadOnly PollSeconds As String = Setting("STANDIN_POLL_SECONDS", "2")

    ''' <summary>A stored submission and its final reply (a Body child, Nothing for an empty Body, or a business error).</summary>
    Private Class Conversation
        Public Host, MessageClass, Correlation, TransactionID, GatewayTest, Sender, Failure As String
        Public Received As Date
        Public Request, Outcome As XElement
    End Class

    Private Class BusinessProblem
        Inherits Exception
        Public Sub New(text As String)
            MyBase.New(text)
        End Sub
    End Class

    Private ReadOnly Conversations As New List(Of Conversation)
    Private ReadOnly AgentCodes As New Dictionary(Of String, String)
    Private ReadOnly AgentStates As New Dictionary(Of String, String)
    Private sequence As Long

    ''' <summary>Follows local names, ignoring namespaces; Nothing when any step is missing.</summary>
    Private Function Part(element As XElement, ParamArray names() As String) As XElement
        For Each name In names
            If element Is Nothing Then Return Nothing
            element = element.Elements().FirstOrDefault(Function(e) e.Name.LocalName = name)
        Next
        Return element
    End Function

    Private Function Text(element As XElement, ParamArray names() As String) As String
        Dim found = Part(element, names)
        Return If(found Is Nothing, "", found.Value.Trim())
    End Function

    Friend Function Answer(host As String, xml As String) As String
        Dim message As XElement = Nothing
        Try
            message = XElement.Parse(xml)
        Catch ex As Xml.XmlException
        End Try
        Dim details = Part(message, "Header", "MessageDetails")
        Dim talk As New Conversation With {.Host = host, .MessageClass = Text(details, "Class"), .Correlation = Text(details, "CorrelationID"),
            .TransactionID = Text(details, "TransactionID"), .GatewayTest = Text(details, "GatewayTest"), .Request = message, .Received = Date.UtcNow}
        Dim stage = Text(details, "Qualifier") & "/" & Text(details, "Function")
        If talk.MessageClass = "" Then
            talk.MessageClass = "UndefinedClass"
            Return Fault(talk, "submit", "1001", "The submitted XML document either failed to validate against the GovTalk schema or was badly formed.")
        End If
        Dim identity = Part(message, "Header", "SenderDetails", "IDAuthentication")
        talk.Sender = Text(identity, "SenderID")
        If (identity IsNot Nothing OrElse stage = "request/submit" OrElse stage = "request/list") AndAlso
           Not (String.Equals(talk.Sender, SenderId, StringComparison.OrdinalIgnoreCase) AndAlso Text(identity, "Authentication", "Value") = Password) Then
            If stage = "request/submit" Then talk.Correlation = NewCorrelation()
            Return Fault(talk, Text(details, "Function"), "1046", "Authentication Failure. The supplied user credentials failed validation for the requested service.")
        End If
        SyncLock Conversations
            Select Case stage
                Case "request/submit"
                    talk.Correlation = NewCorrelation()
                    Try
                        talk.Outcome = Outcome(talk)
                    Catch problem As BusinessProblem
                        talk.Failure = problem.Message
                    End Try
                    Conversations.Add(talk)
                    Return Reply(talk, "acknowledgement", "submit", Nothing, Nothing, True)
                Case "request/list"
                    Return List(talk, Part(message, "Body"))
                Case "poll/submit", "request/delete"
                    Dim stored = Conversations.FirstOrDefault(Function(c) c.Host = host AndAlso c.MessageClass = talk.MessageClass AndAlso
                                                                  String.Equals(c.Correlation, talk.Correlation, StringComparison.OrdinalIgnoreCase))
                    If stored Is Nothing Then Return Fault(talk, Text(details, "Function"), "2000", "The correlation ID is not known to this service.")
                    If stage = "request/delete" Then
                        Conversations.Remove(stored)
                        Return Reply(stored, "response", "delete", Nothing)
                    End If
                    If stored.Failure Is Nothing Then Return Reply(stored, "response", "submit", stored.Outcome, Nothing, True)
                    Return Reply(stored, "error", "submit",
                        New XElement(ErrorNs + "ErrorResponse", New XElement(ErrorNs + "Error", New XElement(ErrorNs + "RaisedBy", "Department"),
                            New XElement(ErrorNs + "Type", "business"), New XElement(ErrorNs + "Text", stored.Failure))),
                        ErrorList("Department", "3001", "business", "The submission has failed due to departmental specific business logic in the Body tag."), True)
            End Select
        End SyncLock
        Return Fault(talk, Text(details, "Function"), "1001", "The message qualifier and function are not supported.")
    End Function

    Private Function NewCorrelation() As String
        Return Guid.NewGuid().ToString("N").ToUpperInvariant()
    End Function

    Private Function ErrorList(raisedBy As String, number As String, type As String, message As String) As XElement
        Return New XElement(G + "GovTalkErrors", New XElement(G + "Error", New XElement(G + "RaisedBy", raisedBy),
            New XElement(G + "Number", number), New XElement(G + "Type", type), New XElement(G + "Text", message), New XElement(G + "Location")))
    End Function

    Private Function Fault(talk As Conversation, operation As String, number As String, message As String) As String
        Return Reply(talk, "error", If(operation = "", "submit", operation), Nothing, ErrorList("Gateway", number, "fatal", message))
    End Function

    ''' <summary>A GovTalk 2.0 reply echoing the conversation's class, IDs and GatewayTest; the endpoint names the real poll URL.</summary>
    Private Function Reply(talk As Conversation, qualifier As String, operation As String, content As XElement,
                           Optional errors As XElement = Nothing, Optional endpoint As Boolean = False) As String
        Dim details As New XElement(G + "MessageDetails",
            New XElement(G + "Class", talk.MessageClass), New XElement(G + "Qualifier", qualifier), New XElement(G + "Function", operation),
            If(talk.TransactionID = "", Nothing, New XElement(G + "TransactionID", talk.TransactionID)),
            New XElement(G + "CorrelationID", talk.Correlation),
            If(endpoint, New XElement(G + "ResponseEndPoint", New XAttribute("PollInterval", PollSeconds), "https://" & talk.Host & "/poll"), Nothing),
            New XElement(G + "Transformation", "XML"),
            If(talk.GatewayTest = "", Nothing, New XElement(G + "GatewayTest", talk.GatewayTest)),
            New XElement(G + "GatewayTimestamp", Date.UtcNow.ToString("yyyy-MM-dd'T'HH:mm:ss.fff", CultureInfo.InvariantCulture)))
        Return New XElement(G + "GovTalkMessage", New XElement(G + "EnvelopeVersion", "2.0"),
            New XElement(G + "Header", details, New XElement(G + "SenderDetails")),
            New XElement(G + "GovTalkDetails", New XElement(G + "Keys"), errors),
            New XElement(G + "Body", content)).ToString(SaveOptions.DisableFormatting)
    End Function

    ''' <summary>The sender's stored conversations of the class, limited to the StartDate..EndDate window when one is given.</summary>
    Private Function List(talk As Conversation, body As XElement) As String
        Dim rows = Conversations.Where(Function(c) c.Host = talk.Host AndAlso c.MessageClass = talk.MessageClass AndAlso
                                           String.Equals(c.Sender, talk.Sender, StringComparison.OrdinalIgnoreCase)).ToList()
        Dim first = If(rows.Count = 0, talk.Received, rows.Min(Function(c) c.Received)), last = talk.Received
        If Text(body, "StartDate") <> "" Then
            first = Date.ParseExact(Text(body, "StartDate") & " " & Text(body, "StartTime"), "dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture)
            last = Date.ParseExact(Text(body, "EndDate") & " " & Text(body, "EndTime"), "dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture)
            rows = rows.Where(Function(c) c.Received >= first AndAlso c.Received <= last).ToList()
        End If
        Dim identifiers = Text(body, "IncludeIdentifiers") = "1"
        Dim report As New XElement(G + "StatusReport", New XElement(G + "SenderID", talk.Sender),
            New XElement(G + "StartTimeStamp", first.ToString("dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture)),
            New XElement(G + "EndTimeStamp", last.ToString("dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture)),
            rows.Select(Function(c) New XElement(G + "StatusRecord",
                New XElement(G + "TimeStamp", c.Received.ToString("dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture)),
                New XElement(G + "CorrelationID", c.Correlation), New XElement(G + "TransactionID", c.TransactionID),
                New XElement(G + "Status", If(c.Failure Is Nothing, "SUBMISSION_RESPONSE", "SUBMISSION_ERROR")),
                If(identifiers, New XElement(G + "Identifiers", Part(c.Request, "GovTalkDetails", "Keys").Elements().Select(
                    Function(key) New XElement(G + "Identifier", New XAttribute("Type", CStr(key.Attribute("Type"))), key.Value))), Nothing))))
        Return Reply(talk, "response", "list", report)
    End Function

    Private Function Outcome(talk As Conversation) As XElement
        Dim body = Part(talk.Request, "Body")
        Select Case talk.MessageClass
            Case "IR-CIS-VERIFY" : Return Verification(Part(body, "IRenvelope", "CISrequest"))
            Case "IR-AA-PAYE" : Return Authorisation(Part(body, "IRenvelope", "AgentRequest"))
            Case "HMCE-ECSL-ORG-V101" : Return SalesList(Part(body, "EuropeanSalesDeclarationRequest"), talk.Correlation)
            Case Else : Return Receipt(talk, body)
        End Select
    End Function

    ''' <summary>SuccessResponse with an IRmarkReceipt whose DigestValue is the IRmark sent (required for CIS300).</summary>
    Private Function Receipt(talk As Conversation, body As XElement) As XElement
        ' The IRmark sent is taken as it stands and echoed back without being recomputed from the
        ' body, whereas HMRC calculates the IRmark itself and rejects a submission whose mark does
        ' not match.
        Dim mark = body?.Descendants().FirstOrDefault(Function(e) e.Name.LocalName = "IRmark")
        Dim irmark = If(mark Is Nothing, "", mark.Value.Trim())
        If irmark = "" AndAlso talk.MessageClass = "IR-CIS-CIS300MR" Then Throw New BusinessProblem("The return carries no IRmark.")
        Dim keys = String.Join("/", Part(talk.Request, "GovTalkDetails", "Keys").Elements().Select(Function(k) k.Value.Trim()))
        Dim accepted = Date.UtcNow
        Dim text = "HMRC has received the " & talk.MessageClass & " document ref: " & keys & " at " &
                   accepted.ToString("HH.mm 'on' dd/MM/yyyy", CultureInfo.InvariantCulture) & "." &
                   If(irmark = "", "", " The associated IRmark was: " & irmark & ".")
        Dim result As New XElement(Success + "SuccessResponse")
        If irmark <> "" Then
            Dim signature As String
            ' SignatureValue is only a SHA-1 digest of the IRmark, correlation ID and message
            ' text, not a signature made with HMRC's key, so a client cannot verify it as it would
            ' a real receipt.
            Using hash = SHA1.Create()
                signature = Convert.ToBase64String(hash.ComputeHash(Encoding.UTF8.GetBytes(irmark & talk.Correlation & text)))
            End Using
            result.Add(New XElement(Success + "IRmarkReceipt",
                New XElement(Dsig + "Signature", New XElement(Dsig + "SignedInfo", New XElement(Dsig + "Reference", New XElement(Dsig + "DigestValue", irmark))),
                    New XElement(Dsig + "SignatureValue", signature)),
                New XElement(Success + "Message", New XAttribute("code", "0000"), text)))
        End If
        result.Add(New XElement(Success + "Message", New XAttribute("code", "0000"), "Thank you for your submission."),
                   New XElement(Success + "AcceptedTime", accepted.ToString("yyyy-MM-dd'T'HH:mm:ss", CultureInfo.InvariantCulture)))
        Return result
    End Function

    ''' <summary>One result per subcontractor sent: a 10-digit UTR matches (net), anything else is unmatched with a letter suffix.</summary>
    Private Function Verification(request As XElement) As XElement
        Dim contractor = Part(request, "Contractor")
        Dim rows = If(request Is Nothing, Array.Empty(Of XElement)(), request.Elements().Where(Function(e) e.Name.LocalName = "Subcontractor").ToArray())
        If contractor Is Nothing OrElse rows.Length = 0 Then Throw New BusinessProblem("The verification request names no contractor or subcontractor.")
        sequence += 1
        Dim number = "V" & (1000000000L + sequence).ToString(CultureInfo.InvariantCulture)
        Dim letters = "ABCDEFGHJKLMNPQRSTUVWXYZ", unmatched = 0
        Dim response As New XElement(Cis + "CISresponse",
            New XElement(Cis + "Contractor", New XElement(Cis + "UTR", Text(contractor, "UTR")), New XElement(Cis + "AOref", Text(contractor, "AOref"))))
        For Each row In rows
            ' A subcontractor matches whenever the UTR is exactly ten digits, with no lookup of
            ' names or records as HMRC performs. Any other UTR, including a blank one, is
            ' unmatched.
            Dim matched = Regex.IsMatch(Text(row, "UTR"), "\A[0-9]{10}\z")
            Dim suffix = ""
            If Not matched Then
                suffix = If(unmatched < letters.Length, "", letters(unmatched \ letters.Length - 1).ToString()) & letters(unmatched Mod letters.Length)
                unmatched += 1
            End If
            response.Add(New XElement(Cis + "Subcontractor",
                row.Elements().Where(Function(e) {"TradingName", "Name", "WorksRef", "UTR", "CRN", "NINO", "Partnership"}.Contains(e.Name.LocalName)).Select(Function(e) Recast(e, Cis)),
                New XElement(Cis + "Matched", If(matched, "matched", "unmatched")),
                New XElement(Cis + "TaxTreatment", If(matched, "net", "unmatched")),
                New XElement(Cis + "VerificationNumber", number & suffix)))
        Next
        Return New XElement(Success + "SuccessResponse", New XElement(Success + "Message", New XAttribute("code", "0000"), "Verification complete."),
                            New XElement(Success + "ResponseData", response))
    End Function

    Private Function Recast(element As XElement, ns As XNamespace) As XElement
        Return New XElement(ns + element.Name.LocalName, If(element.HasElements, element.Elements().Select(Function(e) Recast(e, ns)), CObj(element.Value)))
    End Function

    ''' <summary>Add issues a request ID (its code is logged), Status reports it, Code must carry the issued code.</summary>
    Private Function Authorisation(request As XElement) As XElement
        Dim action = request?.Elements().FirstOrDefault()
        If action Is Nothing Then Throw New BusinessProblem("The authorisation request holds no action.")
        Dim id = Text(action, "AuthRequestID"), code As String = Nothing
        Select Case action.Name.LocalName
            Case "Add"
                sequence += 1
                id = (100000000000000000L + sequence).ToString(CultureInfo.InvariantCulture)
                ' The authorisation code is only written to the console, where a tester must read
                ' it, whereas HMRC sends the code to the client by post.
                AgentCodes(id) = "CS" & (sequence Mod 100000000L).ToString("D8", CultureInfo.InvariantCulture)
                AgentStates(id) = "code-issued"
                Console.WriteLine("Agent authorisation request " & id & " issued code " & AgentCodes(id))
                Return New XElement(Agent + "AgentResponse", New XElement(Agent + "Add", New XElement(Agent + "AuthRequestID", id)))
            Case "Status"
                Return New XElement(Agent + "AgentResponse", New XElement(Agent + "Status",
                    New XElement(Agent + "Response", If(AgentStates.ContainsKey(id), AgentStates(id), "unable-to-issue"))))
            Case "Code"
                If Not AgentCodes.TryGetValue(id, code) Then Throw New BusinessProblem("The authorisation request ID is not known.")
                If code <> Text(action, "AuthorisationCode") Then
                    AgentStates(id) = "incorrect-code"
                    Throw New BusinessProblem("The authorisation code does not match the code issued for this request.")
                End If
                Return Nothing
        End Select
        Throw New BusinessProblem("The authorisation action is not supported.")
    End Function

    ''' <summary>Declaration receipt: header and lines echoed, each line acknowledged or given the HMRC line errors, totals.</summary>
    Private Function SalesList(request As XElement, correlation As String) As XElement
        Dim header = Part(request, "Header"), lines = Part(request, "Body")
        If header Is Nothing OrElse lines Is Nothing Then Throw New BusinessProblem("The declaration has no header or body.")
        Dim yearText = header.Descendants().FirstOrDefault(Function(e) e.Name.LocalName.EndsWith("Year"))
        Dim year = If(yearText Is Nothing, 0, CInt(yearText.Value))
        Dim data As New XElement(Sales + "Body", New XElement(Sales + "DeclarationReference", "ECSL-" & correlation.Substring(0, 12)),
            New XElement(Sales + "ReceiptTimestamp", Date.UtcNow.ToString("yyyy-MM-dd'T'HH:mm:ss'Z'", CultureInfo.InvariantCulture)))
        Dim acknowledged = 0, total As Decimal = 0
        For Each sale In lines.Elements().Where(Function(e) e.Name.LocalName = "EuropeanSale")
            Dim problems = SaleProblems(sale, year)
            If problems.Count = 0 Then
                acknowledged += 1
                If Text(sale, "TotalValueOfSupplies") <> "" Then total += Decimal.Parse(Text(sale, "TotalValueOfSupplies"), CultureInfo.InvariantCulture)
            End If
            data.Add(New XElement(Sales + "EuropeanSaleResponse", New XElement(Core + "EuropeanSale", sale.Elements()),
                New XElement(Core + "Status", If(problems.Count = 0, {New XElement(Core + "Acknowledged")}, problems.Select(Function(p) New XElement(Core + "Error", p)).ToArray()))))
        Next
        data.Add(New XElement(Sales + "TotalNumberOfAcknowledgedLines", acknowledged),
                 New XElement(Sales + "TotalValueOfAcknowledgedSales", total.ToString(CultureInfo.InvariantCulture)))
        Return New XElement(Success + "SuccessResponse", New XElement(Success + "ResponseData",
            New XElement(Sales + "EuropeanSalesDeclarationResponse", New XAttribute("SchemaVersion", "1.0"), New XElement(header), data)))
    End Function

    Private Function SaleProblems(sale As XElement, year As Integer) As List(Of String)
        Dim problems As New List(Of String)
        Dim indicator = Text(sale, "TransactionIndicator"), customer = Text(sale, "CustomerVATRegistrationNumber")
        Dim value = Text(sale, "TotalValueOfSupplies"), acquirer = Text(sale, "NewIntendedAcquirerVATRegistrationNumber")
        Dim callOff = {"4", "5", "6"}.Contains(indicator)
        ' Customer VAT numbers are tested against one pattern for every country, whereas HMRC
        ' checks each number against the format of the customer's member state.
        If Not Regex.IsMatch(customer, "\A[0-9A-Z+*]{2,12}\z") Then problems.Add("VAT Registration Number Invalid For Specified Country")
        If (indicator = "3" AndAlso year >= 2021) OrElse (callOff AndAlso year < 2020) Then problems.Add("Transaction Indicator Not Supported For Specified Period")
        If callOff AndAlso value <> "" Then problems.Add("Total Value Of Supplies Not Required")
        If Not callOff AndAlso value = "" Then problems.Add("Total Value Of Supplies Required")
        If indicator = "6" AndAlso acquirer = "" Then problems.Add("New Intended Acquirer VAT Registration Number Required")
        If indicator <> "6" AndAlso acquirer <> "" Then problems.Add("New Intended Acquirer VAT Registration Number Not Required")
        If acquirer <> "" AndAlso Not Regex.IsMatch(acquirer, "\A[0-9A-Z+*]{2,12}\z") Then problems.Add("New Intended Acquirer VAT Registration Number Invalid For Specified Country")
        If acquirer <> "" AndAlso acquirer = customer Then problems.Add("Customer and New Intended Acquirer VAT Registration Number Identical")
        Return problems
    End Function
End Module
