Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml
Imports System.Xml.Linq
Imports System.Xml.Schema

''' <summary>
''' Holds one agent-authorisation case. Identifying fields are fixed and validated at construction.
''' Conversation state (request, pending, correlation, status, pollAfterUtc) is set by Start,
''' advanced or cleared by Receive, undone by CancelUnsent, and written and read by Save and Load.
''' </summary>
Friend NotInheritable Class CisAgentCase

   ''' <summary>
   ''' Loaded once, on the first CheckSchema call; Lazy's default mode runs ReadSchemas on one
   ''' thread only, and every later caller shares the compiled set.
   ''' </summary>
   Private Shared ReadOnly SchemaSet As New Lazy(Of XmlSchemaSet)(AddressOf ReadSchemas)
   ''' <summary>
   ''' Used for outgoing envelopes in TestEnvelope and checked on incoming replies in Receive and
   ''' IsErrorEnvelope, so changing it affects both directions.
   ''' </summary>
   Friend Const MessageClass As String = "IR-AA-PAYE"
   Friend Shared ReadOnly Gov As XNamespace = "http://www.govtalk.gov.uk/CM/envelope"
   Friend Shared ReadOnly RequestNs As XNamespace =
      "http://www.govtalk.gov.uk/taxation/AgentAuthRequest/1"
   Friend Shared ReadOnly ResponseNs As XNamespace =
      "http://www.govtalk.gov.uk/taxation/AgentAuthResponse/1"

   ''' <summary>
   ''' True cases are refused by TestEnvelope and Save; Load always rebuilds a case with this set to
   ''' False.
   ''' </summary>
   Friend Readonly Practice As Boolean
   Friend Readonly Agent As String
   Friend Readonly AgentReference As String
   Friend Readonly ClientName As String
   Friend Readonly OfficeNumber As String
   Friend Readonly OfficeReference As String
   Friend Readonly AccountsOffice As String
   Friend Readonly YourReference As String
   ''' <summary>
   ''' Formatted as 32 hex digits ("N"), it names the saved file, and Load rejects a file whose name
   ''' differs from the stored id.
   ''' </summary>
   Friend Readonly CaseID As Guid
   ''' <summary>
   ''' Number of successful saves for this instance's file; 0 means never saved. Save compares it
   ''' with the file on disk to detect concurrent changes.
   ''' </summary>
   Private revision As Integer
   ''' <summary>
   ''' HMRC request ID, empty until a Request or Reissue response supplies one; follow-up operations
   ''' read it through FollowUpID.
   ''' </summary>
   Private request As String = ""
   ''' <summary>
   ''' Operation recorded by Start. While it is non-empty, Body refuses a new operation; Receive
   ''' clears it once the conversation ends.
   ''' </summary>
   Private pending As String = ""
   ''' <summary>
   ''' Set only by an acknowledgement. While non-empty, TestEnvelope allows only polls, and replies
   ''' must carry the same value.
   ''' </summary>
   Private correlation As String = ""
   ''' <summary>
   ''' Last outcome from Receive; "code-accepted" makes Body refuse every further operation.
   ''' </summary>
   Private status As String = ""
   ''' <summary>
   ''' Earliest UTC time to poll after an acknowledgement; Date.MinValue whenever no acknowledgement
   ''' is outstanding.
   ''' </summary>
   Private pollAfterUtc As Date = Date.MinValue

   ''' <summary>
   ''' Gives a new case a fresh GUID. All validation sits in the private constructor, which Load
   ''' also uses, so saved values are checked the same way.
   ''' </summary>
   Friend Sub New(practice As Boolean, agent As String, agentReference As String,
                  clientName As String, officeNumber As String,
                  officeReference As String, accountsOffice As String,
                  yourReference As String)
      Me.New(Guid.NewGuid(), practice, agent, agentReference, clientName, officeNumber,
             officeReference, accountsOffice, yourReference)
   End Sub

   ''' <summary>
   ''' Each value is checked and stored trimmed; any invalid value throws InvalidDataException with
   ''' a message meant for the user.
   ''' </summary>
   Private Sub New(id As Guid, practiceCase As Boolean, agentName As String,
                   agentRef As String, client As String,
                   office As String, officeRef As String,
                   accountsRef As String, localRef As String)
      CaseID = id
      Me.Practice = practiceCase
      Me.Agent = LabelValue(agentName, "agent name")
      Me.ClientName = LabelValue(client, "client name")
      Me.AgentReference =
         Field(agentRef, "[0-9]{6}", "Enter the six-digit IR agent reference.")
      Me.OfficeNumber =
         Field(office, "[0-9]{3}", "Enter the client's three-digit tax office number.")
      Me.OfficeReference =
         Field(officeRef, "[A-Za-z0-9]{1,10}",
               "Enter the client's tax office reference as up to ten letters or digits, excluding the office number.")
      ' Upper-cased before matching, so "123pa4567" becomes "123PA4567" and passes: three digits,
      ' two letters, then one to eight digits. Nothing becomes "", which fails and throws.
      Me.AccountsOffice =
         Field((If(accountsRef, "")).ToUpperInvariant(), "[0-9]{3}[A-Z]{2}[0-9]{1,8}",
               "Enter the client's Accounts Office reference, beginning with three digits and two letters.")
      ' Optional. After trimming it may be empty (then Body omits it) or up to 16 characters, with
      ' no control characters and none of the listed symbols.
      Me.YourReference = (If(localRef, "")).Trim()
      If Me.YourReference.Length > 16 OrElse
         Me.YourReference.Any(Function(c As Char) Char.IsControl(c) OrElse
                                                "£$#~|€".Contains(c)) Then _
         Throw New InvalidDataException("Your local reference can contain up to 16 permitted characters.")
   End Sub

   ''' <summary>
   ''' Rejects Nothing, blank text, any control character, or more than 120 characters after
   ''' trimming. Leading and trailing spaces therefore don't count toward the limit.
   ''' </summary>
   Private Shared Function LabelValue(value As String, fieldName As String) As String
      If String.IsNullOrWhiteSpace(value) OrElse value.Trim().Length > 120 _
         OrElse value.Any(AddressOf Char.IsControl) Then _
         Throw New InvalidDataException("Enter the " & fieldName & " as up to 120 characters.")
      Return value.Trim()
   End Function

   ''' <summary>
   ''' Wraps the pattern in \A(?:…)\z so the whole trimmed value must match. An alternation cannot
   ''' match just part of it, and a trailing newline is not allowed as "$" would allow. For example,
   ''' " 123 " with [0-9]{3} returns "123".
   ''' </summary>
   Private Shared Function Field(value As String, pattern As String,
                                 problem As String) As String
      If value Is Nothing OrElse
         Not Regex.IsMatch(value.Trim(), "\A(?:" & pattern & ")\z",
                           RegexOptions.CultureInvariant) Then _
         Throw New InvalidDataException(problem)
      Return value.Trim()
   End Function

   ''' <summary>
   ''' These properties are read-only views; only Start, Receive, CancelUnsent and Load change the
   ''' fields behind them.
   ''' </summary>
   Friend ReadOnly Property RequestID As String
      Get
         Return request
      End Get
   End Property

   Friend ReadOnly Property PendingOperation As String
      Get
         Return pending
      End Get
   End Property

   Friend ReadOnly Property CorrelationID As String
      Get
         Return correlation
      End Get
   End Property

   Friend ReadOnly Property StatusCode As String
      Get
         Return status
      End Get
   End Property

   Friend ReadOnly Property PollAfter As Date
      Get
         Return pollAfterUtc
      End Get
   End Property

   ''' <summary>
   ''' The set has no resolver and so cannot fetch includes itself. The request schema's first
   ''' include is therefore filled by hand with the common schema read from the same assembly's
   ''' resources before compiling.
   ''' </summary>
   Private Shared Function ReadSchemas() As XmlSchemaSet
      Dim assembly As Reflection.Assembly = GetType(CisAgentCase).Assembly
      Using requestSchema As Stream =
         assembly.GetManifestResourceStream("AgentAuthRequest-v1-2.xsd")
         Using commonSchema As Stream = assembly.GetManifestResourceStream("core-v2-0.xsd")
            Using responseSchema As Stream =
               assembly.GetManifestResourceStream("AgentAuthResponse-v1-0.xsd")
               Dim request As XmlSchema = XmlSchema.Read(requestSchema, Nothing)
               DirectCast(request.Includes(0), XmlSchemaInclude).Schema =
                  XmlSchema.Read(commonSchema, Nothing)
               Dim schemas As New XmlSchemaSet() With {.XmlResolver = Nothing}
               schemas.Add(request)
               schemas.Add(XmlSchema.Read(responseSchema, Nothing))
               schemas.Compile()
               Return schemas
            End Using
         End Using
      End Using
   End Function

   ''' <summary>
   ''' Validates a copy inside a new document, so the caller's element keeps its parent. With no
   ''' handler, Validate throws on the first error, and that error becomes a user-facing message.
   ''' </summary>
   Private Shared Sub CheckSchema(element As XElement)
      Try
         Call New XDocument(New XElement(element)).Validate(SchemaSet.Value, Nothing)
      Catch ex As XmlSchemaValidationException
         Throw New InvalidDataException(
            "The fields do not match HMRC's published agent-authorisation schema. Check the references and permitted characters.")
      End Try
   End Sub

   ''' <summary>
   ''' Builds the IRenvelope for one operation without changing any state; Start calls it and then
   ''' records the operation. It refuses while a reply is pending or after a code was accepted.
   ''' </summary>
   Friend Function Body(operation As String, letter As String, today As Date) As XElement
      If pending <> "" Then _
         Throw New InvalidDataException("An earlier operation is still pending. Check its response first.")
      If status = "code-accepted" Then _
         Throw New InvalidDataException("HMRC already accepted the code for this relationship.")
      Dim ns As XNamespace = RequestNs
      Dim action As XElement
      Select Case operation
         Case "Request", "Reissue"
            ' Request is allowed only before an ID exists, and Reissue only after. With request ""
            ' and operation "Reissue", False <> True, so it throws; with request "123" and
            ' operation "Request", True <> False, so it also throws.
            If (operation = "Request") <> (request = "") Then _
               Throw New InvalidDataException("Use the original request for this agent and client.")
            Dim content As New XElement(ns + "CIS",
               New XElement(ns + "TaxOffice",
                  New XElement(ns + "Number", OfficeNumber),
                  New XElement(ns + "Reference", OfficeReference)),
               New XElement(ns + "AOreference", AccountsOffice))
            If YourReference <> "" Then content.Add(New XElement(ns + "YourReference", YourReference))
            ' A reissue repeats the CIS details and adds the earlier ID; FollowUpID throws if that
            ' ID is not 1–18 digits.
            If operation = "Reissue" Then content.Add(New XElement(ns + "AuthRequestID", FollowUpID()))
            action = New XElement(ns + "Add", content)
         Case "Status"
            action = New XElement(ns + "Status",
               New XElement(ns + "AuthRequestID", FollowUpID()))
         Case "Code"
            ' The request ID is checked before the code, so a case without a usable ID reports
            ' that problem first.
            Dim id As String = FollowUpID()
            Dim code As String =
               Field(letter, "CS[0-9]{8}",
                     "Enter the CS code and eight digits from this client's CIS letter. If HMRC issued a different prefix, use its agent service to check it.")
            action = New XElement(ns + "Code",
               New XElement(ns + "AuthRequestID", id),
               New XElement(ns + "AuthorisationCode", code))
         Case Else
            Throw New InvalidDataException("Choose a supported CIS authorisation operation.")
      End Select
      ' PeriodEnd carries the supplied date in invariant yyyy-MM-dd form, so the user's culture
      ' cannot change it. The finished envelope is schema-checked before it is returned.
      Dim message As New XElement(ns + "IRenvelope",
         New XElement(ns + "IRheader",
            New XElement(ns + "Keys", AgentKey(ns)),
            New XElement(ns + "PeriodEnd", today.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)),
            New XElement(ns + "DefaultCurrency", "GBP"),
            New XElement(ns + "Sender", "Agent")),
         New XElement(ns + "AgentRequest", action))
      CheckSchema(message)
      Return message
   End Function

   ''' <summary>
   ''' Accepts 1–18 digits, while Receive and Load accept up to 20, so a stored ID of 19 or 20
   ''' digits makes every follow-up operation throw this message.
   ''' </summary>
   Private Function FollowUpID() As String
      Return Field(request, "[0-9]{1,18}",
                   "Choose a saved authorisation case with a usable HMRC request ID. If HMRC returned a longer ID, contact HMRC through the agent service.")
   End Function

   ''' <summary>
   ''' The same key goes in the inner IRheader and the outer GovTalkDetails; the caller passes the
   ''' namespace so each copy lands in the right one.
   ''' </summary>
   Private Function AgentKey(ns As XNamespace) As XElement
      Return New XElement(ns + "Key", New XAttribute("Type", "IRAgentReference"),
                          AgentReference)
   End Function

   ''' <summary>
   ''' Body runs first, so a build that fails leaves the state untouched. Only then is the operation
   ''' marked pending and any earlier conversation cleared. If the result is never sent,
   ''' CancelUnsent undoes this.
   ''' </summary>
   Friend Function Start(operation As String, letter As String, today As Date) As XElement
      Dim result As XElement = Body(operation, letter, today)
      pending = operation
      correlation = ""
      pollAfterUtc = Date.MinValue
      Return result
   End Function

   ''' <summary>
   ''' Wraps a prepared body in a GovTalk test envelope (GatewayTest 1). Passing Nothing as bodyXml
   ''' means a poll, which carries the correlation and no Body; a submission is allowed only before
   ''' an acknowledgement, and a poll only after one.
   ''' </summary>
   Friend Function TestEnvelope(bodyXml As XElement, sender As String,
                                password As String, vendor As String) As XElement
      If Practice Then Throw New InvalidDataException("Practice cases use the offline simulator.")
      If pending = "" Then Throw New InvalidDataException("Choose an operation first.")
      If String.IsNullOrWhiteSpace(sender) OrElse String.IsNullOrWhiteSpace(password) Then _
         Throw New InvalidDataException(
            "Enter the SDST test Gateway user ID and password for Agent Authorisation.")
      ' The vendor value must be exactly four digits and not "0000"; it goes in
      ' ChannelRouting/URI.
      If Not Regex.IsMatch(If(vendor, ""), "\A[0-9]{4}\z") OrElse vendor = "0000" Then _
         Throw New InvalidDataException("This installation needs an WelbeMex-issued HMRC vendor configuration for ETS.")
      Dim poll As Boolean = bodyXml Is Nothing
      If poll AndAlso correlation = "" Then _
         Throw New InvalidDataException("There is no acknowledged conversation to poll.")
      ' Re-validates the body and checks its agent key and action against the case and its pending
      ' operation. A body built for another case or operation, or edited since, is refused.
      If Not poll Then
         If correlation <> "" Then _
            Throw New InvalidDataException("Poll the acknowledged conversation.")
         CheckSchema(bodyXml)
         Dim header As XElement = bodyXml.Element(RequestNs + "IRheader")
         Dim key As XElement = If(header Is Nothing, Nothing,
                                  header.Descendants(RequestNs + "Key").SingleOrDefault())
         ' Single throws InvalidOperationException unless AgentRequest has exactly one child
         ' element.
         Dim action As XElement = bodyXml.Element(RequestNs + "AgentRequest").Elements().Single()
         If key Is Nothing OrElse key.Value <> AgentReference OrElse
            Not SameRequest(action) Then _
            Throw New InvalidDataException("The prepared request no longer matches this case.")
      End If
      Dim ns As XNamespace = Gov
      Dim details As New XElement(ns + "MessageDetails",
         New XElement(ns + "Class", MessageClass),
         New XElement(ns + "Qualifier", If(poll, "poll", "request")),
         New XElement(ns + "Function", "submit"))
      ' Element order inside MessageDetails comes only from the order built here, because this
      ' envelope is not schema-checked by this class.
      If poll Then details.Add(New XElement(ns + "CorrelationID", correlation))
      details.Add(
         New XElement(ns + "Transformation", "XML"),
         New XElement(ns + "GatewayTest", "1"))
      Dim message As New XElement(ns + "GovTalkMessage",
         New XElement(ns + "EnvelopeVersion", "2.0"),
         New XElement(ns + "Header", details,
            New XElement(ns + "SenderDetails",
               New XElement(ns + "IDAuthentication",
                  New XElement(ns + "SenderID", sender),
                  New XElement(ns + "Authentication",
                     New XElement(ns + "Method", "clear"),
                     New XElement(ns + "Role", "principal"),
                     New XElement(ns + "Value", password))))),
         New XElement(ns + "GovTalkDetails",
            New XElement(ns + "Keys", AgentKey(ns)),
            New XElement(ns + "TargetDetails", New XElement(ns + "Organisation", "IR")),
            New XElement(ns + "ChannelRouting",
               New XElement(ns + "Channel",
                  New XElement(ns + "URI", vendor), New XElement(ns + "Product", "Gateway Solver"),
                  New XElement(ns + "Version", "2.96")))))
      ' The body is copied, so the caller's element is not moved into this envelope.
      If Not poll Then message.Add(New XElement(ns + "Body", New XElement(bodyXml)))
      Return message
   End Function

   ''' <summary>
   ''' For Add actions, every CIS field must equal the stored value. A missing YourReference reads
   ''' as "" because CStr of a missing element gives Nothing and &amp; "" turns it into "".
   ''' AuthRequestID must be absent for Request and equal to the stored ID for Reissue.
   ''' </summary>
   Private Function SameRequest(action As XElement) As Boolean
      Dim ns As XNamespace = RequestNs
      If pending = "Request" OrElse pending = "Reissue" Then
         Dim cis As XElement = action.Element(ns + "CIS")
         If action.Name <> ns + "Add" OrElse cis Is Nothing Then Return False
         Dim office As XElement = cis.Element(ns + "TaxOffice")
         Return CStr(office.Element(ns + "Number")) = OfficeNumber AndAlso
               CStr(office.Element(ns + "Reference")) = OfficeReference AndAlso
               CStr(cis.Element(ns + "AOreference")) = AccountsOffice AndAlso
               (CStr(cis.Element(ns + "YourReference")) & "") = YourReference AndAlso
               (CStr(cis.Element(ns + "AuthRequestID")) & "") =
               If(pending = "Reissue", request, "")
      End If
      ' With pending "Status", an action <Status><AuthRequestID>123</AuthRequestID></Status>
      ' matches when request is "123". For Code, the AuthorisationCode itself is not compared.
      Return action.Name = ns + pending AndAlso
         CStr(action.Element(ns + "AuthRequestID")) = request
   End Function

   ''' <summary>
   ''' DTDs are prohibited, nothing is resolved, and input is capped at 2,097,152 characters.
   ''' Malformed, empty or oversized input raises XmlException, which becomes a user message; the
   ''' root must be GovTalkMessage in the envelope namespace.
   ''' </summary>
   Private Shared Function ParseMessage(xml As String) As XElement
      Dim settings As New XmlReaderSettings() With {.DtdProcessing = DtdProcessing.Prohibit,
         .XmlResolver = Nothing, .MaxCharactersInDocument = 2097152}
      Dim message As XElement
      Try
         Using text As New StringReader(If(xml, "")), reader As XmlReader = XmlReader.Create(text, settings)
            message = XElement.Load(reader)
         End Using
      Catch ex As XmlException
         Throw New InvalidDataException("No readable response arrived. Keep the case and check with HMRC before sending again.")
      End Try
      If message.Name <> Gov + "GovTalkMessage" Then _
         Throw New InvalidDataException("Unexpected response format.")
      Return message
   End Function

   ''' <summary>
   ''' Returns True only for a parsable envelope with exactly one Header, MessageDetails, Class and
   ''' Qualifier, this message class, and qualifier "error". Any format problem gives False instead
   ''' of an exception, and the case state is not read or changed.
   ''' </summary>
   Friend Shared Function IsErrorEnvelope(xml As String) As Boolean
      Try
         Dim details As XElement =
            [Only]([Only](ParseMessage(xml), Gov + "Header"), Gov + "MessageDetails")
         Return [Only](details, Gov + "Class").Value = MessageClass AndAlso
                [Only](details, Gov + "Qualifier").Value = "error"
      Catch ex As InvalidDataException
         Return False
      End Try
   End Function

   ''' <summary>
   ''' Clears the pending operation only if it was never acknowledged; once a correlation exists,
   ''' the operation stays pending and must be finished by polling.
   ''' </summary>
   Friend Sub CancelUnsent()
      If correlation = "" Then pending = ""
   End Sub

   ''' <summary>
   ''' Processes one reply to the pending operation, given the time it arrived. The checks run
   ''' before any field is assigned, so a reply that throws leaves the case as it was.
   ''' </summary>
   Friend Sub Receive(xml As String, utc As Date)
      If pending = "" Then _
         Throw New InvalidDataException("There is no operation waiting for a response.")
      Dim message As XElement = ParseMessage(xml)
      Dim header As XElement = [Only]([Only](message, Gov + "Header"), Gov + "MessageDetails")
      ' Class, Function and GatewayTest must each appear exactly once with these values; [Only]
      ' throws on a missing or repeated element.
      If [Only](header, Gov + "Class").Value <> MessageClass OrElse
         [Only](header, Gov + "Function").Value <> "submit" OrElse
         [Only](header, Gov + "GatewayTest").Value <> "1" Then _
         Throw New InvalidDataException("The response service, operation or test environment does not match this case.")
      Dim qualifier As String = [Only](header, Gov + "Qualifier").Value
      Dim correlations As XElement() = header.Elements(Gov + "CorrelationID").ToArray()
      If correlations.Length > 1 Then _
         Throw New InvalidDataException("The response has ambiguous conversation references.")
      ' There may be zero or one CorrelationID; if one is present, it must be 1–64 letters,
      ' digits, underscores or hyphens.
      Dim responseCorrelation As String = If(correlations.Length = 0, "", correlations(0).Value)
      If responseCorrelation <> "" Then _
         Field(responseCorrelation, "[A-Za-z0-9_-]{1,64}",
               "The test reply contains an unusable conversation reference.")
      ' After an acknowledgement, the reply must repeat the stored correlation exactly (ordinal),
      ' so a reply without one also fails. Before an acknowledgement, any well-formed value is
      ' accepted.
      If correlation <> "" AndAlso
         Not String.Equals(correlation, responseCorrelation, StringComparison.Ordinal) Then _
         Throw New InvalidDataException("The response belongs to a different conversation.")
      Dim bodies As XElement() = message.Elements(Gov + "Body").ToArray()
      If bodies.Length > 1 Then Throw New InvalidDataException("The response body is ambiguous.")
      Dim responseBody As XElement = bodies.FirstOrDefault()
      ' Counts as errors: any non-empty GovTalkErrors anywhere in the message, or a direct body
      ' child named ErrorResponse in any namespace.
      Dim hasErrors As Boolean =
         message.Descendants(Gov + "GovTalkErrors").Any(Function(e) e.HasElements) OrElse If(responseBody Is Nothing, False, responseBody.Elements().Any(Function(e) e.Name.LocalName = "ErrorResponse"))
      ' "error" with errors marks the case rejected. Errors under any other qualifier throw. An
      ' acknowledgement keeps the operation pending. A response needs a correlation and then
      ' settles Code, Status or Add.
      If qualifier = "error" Then
         If Not hasErrors Then Throw New InvalidDataException("The reply does not identify a structured rejection.")
         status = "rejected"
      ElseIf hasErrors Then
         Throw New InvalidDataException("The service returned conflicting success and error information.")
      ElseIf qualifier = "acknowledgement" OrElse qualifier = "acknowledgment" Then
         If responseCorrelation = "" Then Throw New InvalidDataException("The acknowledgement does not contain a conversation reference.")
         Dim endpoint As XElement = header.Elements(Gov + "ResponseEndPoint").SingleOrDefault()
         Dim interval As Integer = 0
         ' PollInterval is read as plain digits. A missing, signed, spaced or unparsable value
         ' leaves 0, and Math.Max turns 0 into one second. So "10" polls at utc + 10 s, and no
         ' endpoint polls at utc + 1 s.
         If endpoint IsNot Nothing Then Integer.TryParse(CStr(endpoint.Attribute("PollInterval")),
            Globalization.NumberStyles.None, Globalization.CultureInfo.InvariantCulture, interval)
         correlation = responseCorrelation
         ' ToUniversalTime treats a Local or Unspecified utc as local time before converting.
         pollAfterUtc = utc.ToUniversalTime().AddSeconds(Math.Max(1, interval))
         ' Returning here skips the clearing below, so the operation stays pending and the next
         ' TestEnvelope call must be a poll.
         Return
      ElseIf qualifier <> "response" OrElse responseCorrelation = "" Then
         Throw New InvalidDataException("HMRC has not confirmed the requested operation.")
      ElseIf pending = "Code" Then
         ' A successful Code reply is expected to have no body, or an empty one.
         If responseBody IsNot Nothing AndAlso (responseBody.HasElements OrElse Not String.IsNullOrWhiteSpace(responseBody.Value)) Then _
            Throw New InvalidDataException("The response does not confirm this code operation.")
         status = "code-accepted"
      Else
         ' [Only] throws when there is no body. The body must hold exactly one element, the
         ' AgentResponse, and it is schema-checked before any value is taken.
         Dim answer As XElement = [Only](responseBody, ResponseNs + "AgentResponse")
         If responseBody.Elements().Count <> 1 Then Throw New InvalidDataException("The response body is ambiguous.")
         CheckSchema(answer)
         If pending = "Status" Then
            ' The Status response value is stored verbatim as the case status.
            status = [Only]([Only](answer, ResponseNs + "Status"), ResponseNs + "Response").Value
         Else
            ' Request and Reissue both replace the stored ID with the returned one, which must be
            ' 1–20 digits.
            request = Field([Only]([Only](answer, ResponseNs + "Add"), ResponseNs + "AuthRequestID").Value,
                            "[0-9]{1,20}", "The service returned an unusable request ID.")
            status = "requested"
         End If
      End If
      ' Reached after a rejection, an accepted code, a status result or an add result; it ends the
      ' conversation so Body can start another operation.
      pending = ""
      correlation = ""
      pollAfterUtc = Date.MinValue
   End Sub

   ''' <summary>
   ''' Take(2) is enough to tell one match from several without scanning every sibling. A Nothing
   ''' parent, no match or two matches all throw the same error.
   ''' </summary>
   Private Shared Function [Only](parent As XElement, name As XName) As XElement
      If parent IsNot Nothing Then
         Dim matches As XElement() = parent.Elements(name).Take(2).ToArray()
         If matches.Length = 1 Then Return matches(0)
      End If
      Throw New InvalidDataException("The response has a missing, repeated or unexpected element.")
   End Function

   ''' <summary>
   ''' Per-user local application data; Save and Load take the folder from the caller rather than
   ''' using this path themselves.
   ''' </summary>
   Friend Shared Function RecordFolder() As String
      Return IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                             "WelbeMex", "Gateway Solver",
                             "CIS agent authorisation", "ETS")
   End Function

   ''' <summary>
   ''' Holds an exclusive lock file for the whole check-and-write, so two saves into the same folder
   ''' cannot interleave. A second opener gets an IOException from FileShare.None.
   ''' </summary>
   Friend Sub Save(directory As String)
      If Practice Then Throw New InvalidDataException("Practice records stay in memory.")
      IO.Directory.CreateDirectory(directory)
      Dim target As String = IO.Path.Combine(directory, CaseID.ToString("N") & ".gsa")
      Using coordination As New FileStream(IO.Path.Combine(directory, ".cases.lock"),
                                           FileMode.OpenOrCreate, FileAccess.ReadWrite,
                                           FileShare.None)
         ' On a first save only, every existing case is decrypted and compared. One with the same
         ' agent reference, office number and office reference (ignoring case) blocks the save;
         ' accounts office and local reference are not compared.
         If revision = 0 Then
            For Each candidate As String In IO.Directory.EnumerateFiles(directory, "*.gsa")
               Dim existing As CisAgentCase = Load(candidate)
               If existing.AgentReference = AgentReference AndAlso
                  existing.OfficeNumber = OfficeNumber AndAlso
                  String.Equals(existing.OfficeReference, OfficeReference,
                                StringComparison.OrdinalIgnoreCase) Then _
                  Throw New IOException("An ETS case already exists for this agent, client and CIS service. Open it before continuing.")
            Next
         End If
         ' AndAlso binds before OrElse. It fails if the file exists with a different revision
         ' (saved elsewhere since), or if it is missing although this instance has saved before.
         If File.Exists(target) AndAlso Load(target).revision <> revision OrElse
            Not File.Exists(target) AndAlso revision <> 0 Then _
            Throw New IOException("The saved case changed. Reopen it before continuing.")
         ' revision + 1 is written to the file, but the field is raised only after the file swap
         ' succeeds, so a failed write leaves memory matching disk.
         Dim payload As New XElement("CisAgentCase",
            New XAttribute("version", 1), New XAttribute("id", CaseID.ToString("N")),
            New XAttribute("revision", revision + 1),
            New XElement("Agent", Agent), New XElement("AgentRef", AgentReference),
            New XElement("Client", ClientName), New XElement("Office", OfficeNumber),
            New XElement("OfficeRef", OfficeReference),
            New XElement("AccountsOffice", AccountsOffice),
            New XElement("LocalRef", YourReference), New XElement("Request", request),
            New XElement("Operation", pending), New XElement("Correlation", correlation),
            New XElement("PollUtc", pollAfterUtc.Ticks), New XElement("State", status))
         ' CurrentUser scope means only the same Windows user can decrypt the file; no extra
         ' entropy is used.
         Dim encrypted As Byte() = ProtectedData.Protect(
            Encoding.UTF8.GetBytes(payload.ToString(SaveOptions.DisableFormatting)),
            Nothing, DataProtectionScope.CurrentUser)
         ' The temporary file sits beside the target with a unique name. Flush(True) pushes the
         ' bytes to disk before Replace or Move swaps it in, and Finally removes the temporary
         ' file if the swap did not consume it.
         Dim temporary As String = target & "." & Guid.NewGuid().ToString("N") & ".tmp"
         Try
            Using output As New FileStream(temporary, FileMode.CreateNew, FileAccess.Write,
                                           FileShare.None)
               output.Write(encrypted, 0, encrypted.Length)
               output.Flush(True)
            End Using
            If File.Exists(target) Then File.Replace(temporary, target, Nothing) Else File.Move(temporary, target)
            revision += 1
         Finally
            If File.Exists(temporary) Then File.Delete(temporary)
         End Try
      End Using
   End Sub

   ''' <summary>
   ''' Rejects files over 65,536 bytes before reading, decrypts for the current user, and parses
   ''' with DTDs prohibited and a 65,536-character cap. The root name, version "1" and an "N" id
   ''' matching the file name are then required.
   ''' </summary>
   Friend Shared Function Load(path As String) As CisAgentCase
      If New FileInfo(path).Length > 65536 Then _
         Throw New InvalidDataException("The saved case is too large.")
      Dim encrypted As Byte() = File.ReadAllBytes(path)
      Dim clear As Byte() = ProtectedData.Unprotect(encrypted, Nothing,
                                                    DataProtectionScope.CurrentUser)
      Dim root As XElement
      Using data As New MemoryStream(clear, False)
         Using reader As XmlReader = XmlReader.Create(data,
            New XmlReaderSettings() With {.DtdProcessing = DtdProcessing.Prohibit,
               .XmlResolver = Nothing, .MaxCharactersInDocument = 65536})
            root = XElement.Load(reader)
         End Using
      End Using
      Dim id As Guid
      If root.Name <> "CisAgentCase" OrElse CStr(root.Attribute("version")) <> "1" OrElse
         Not Guid.TryParseExact(CStr(root.Attribute("id")), "N", id) OrElse
         Not String.Equals(IO.Path.GetFileNameWithoutExtension(path),
                           id.ToString("N"), StringComparison.OrdinalIgnoreCase) Then _
         Throw New InvalidDataException("Unrecognised case file.")
      ' Identifying fields go back through the private constructor for the same validation as new
      ' input, and the case is never a practice one; state fields are then set in the With block.
      Dim record As New CisAgentCase(id, False, [Only](root, "Agent").Value,
         [Only](root, "AgentRef").Value, [Only](root, "Client").Value,
         [Only](root, "Office").Value, [Only](root, "OfficeRef").Value,
         [Only](root, "AccountsOffice").Value, [Only](root, "LocalRef").Value) With {
         .revision = CInt(root.Attribute("revision")), .request = [Only](root, "Request").Value,
         .pending = [Only](root, "Operation").Value, .correlation = [Only](root, "Correlation").Value,
         .pollAfterUtc = New Date(CLng([Only](root, "PollUtc").Value), DateTimeKind.Utc),
         .status = [Only](root, "State").Value}
      ' Saved formats are re-checked with the same rules Receive uses: request IDs of 1–20 digits
      ' and correlations of 1–64 characters.
      If record.request <> "" Then Field(record.request, "[0-9]{1,20}", "Invalid saved request ID.")
      If record.correlation <> "" Then Field(record.correlation, "[A-Za-z0-9_-]{1,64}", "Invalid saved conversation.")
      ' Also required: the operation and status must be known values, the revision at least 1 (a
      ' loaded file was saved at least once), and a correlation only alongside a pending
      ' operation.
      If Not {"", "Request", "Reissue", "Status", "Code"}.Contains(record.pending) OrElse
         Not {"", "requested", "awaiting-issue", "code-issued", "unable-to-issue", "incorrect-code", "rejected", "code-accepted"}.Contains(record.status) OrElse
         record.revision < 1 OrElse
         (record.correlation <> "" AndAlso record.pending = "") Then _
         Throw New InvalidDataException("Invalid saved case state.")
      Return record
   End Function
End Class
