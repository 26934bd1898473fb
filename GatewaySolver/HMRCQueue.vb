Imports System.Globalization
Imports System.Xml
Imports System.Xml.Linq
Imports System.Text.RegularExpressions

''' <summary>
''' Every validation failure in HmrcQueue is raised as this type, and its text is written to be
''' shown directly to the user.
''' </summary>
Friend Class QueueProblem
    Inherits Exception

    Public Sub New(description As String)
        MyBase.New(description)
    End Sub
End Class

''' <summary>
''' One row from a list reply. ListRows never sets Example.
''' </summary>
Friend Class QueueConversation
    Public Property Service As String
    Public Property Reference As String
    Public Property Timestamp As String
    Public Property Status As String
    Public Property SenderHash As String
    Public Property Test As Boolean
    Public Property Example As Boolean
End Class

' Builds and reads the supported HMRC GovTalk queue envelopes.
Friend Module HmrcQueue
    Friend Const Monthly = "IR-CIS-CIS300MR"
    Friend Const Verification = "IR-CIS-VERIFY"
    Friend Const VatEarly = "HMCE-VATDEC-ORG-VAT100-STD"
    Friend Const VatLater = "HMRC-VAT-DEC"
    Friend ReadOnly Gov As XNamespace = "http://www.govtalk.gov.uk/CM/envelope"
    Private ReadOnly Errors As XNamespace = "http://www.govtalk.gov.uk/CM/errorresponse"
    ''' <summary>
    ''' Request rejects any class not in this list.
    ''' </summary>
    Private ReadOnly Services() As String = {
        Monthly, Verification, "IR-PAYE-EOY", "IR-PAYE-EXB", "IR-PAYE-MOV",
        "HMRC-PAYE-RTI-FPS", "HMRC-PAYE-RTI-EAS", "HMRC-PAYE-RTI-EPS", VatEarly, VatLater}

    Friend Function IsVat(service As String) As Boolean
        Return service = VatEarly OrElse service = VatLater
    End Function

    ''' <summary>
    ''' Accepts 1 to 32 hex digits in either case. \A and \z also reject a trailing newline.
    ''' Nothing is treated as empty and fails. For example, "0A1b" passes, while "" and 33
    ''' digits fail.
    ''' </summary>
    Private Function ValidReference(reference As String) As Boolean
        Return Regex.IsMatch(If(reference, ""), "\A[A-Fa-f0-9]{1,32}\z")
    End Function

    ''' <summary>
    ''' Builds a GovTalk envelope. The Header holds MessageDetails then SenderDetails,
    ''' GovTalkDetails holds Keys then ChannelRouting, and the Body is empty. Credentials are
    ''' sent only for list; poll and delete name the conversation by CorrelationID alone. The
    ''' result is serialised with no formatting whitespace.
    ''' </summary>
    Friend Function Request(
        service As String,
        stage As String,
        reference As String,
        sender As String,
        password As String,
        test As Boolean,
        vendor As String,
        Optional legacyVatKey As String = Nothing
    ) As String
        If String.IsNullOrWhiteSpace(vendor) Then _
            Throw New QueueProblem("This installation is missing its HMRC publisher configuration. Contact Brightfield Labs.")
        If Not Services.Contains(service) Then Throw New QueueProblem("Choose a supported message class.")

        Dim message As New XElement(Gov + "MessageDetails", New XElement(Gov + "Class", service))
        Dim sign As New XElement(Gov + "SenderDetails")
        Select Case stage
            Case "list"
                ' The sender must not be blank, but the password is checked only for being
                ' non-empty.
                If String.IsNullOrWhiteSpace(sender) OrElse String.IsNullOrEmpty(password) Then _
                    Throw New QueueProblem(
                        "Enter the Gateway user ID and password for the selected service in Options and settings.")
                ' In VB, Nothing compares equal to "", so either one passes. The CorrelationID
                ' below is then written empty.
                If reference <> "" Then Throw New QueueProblem("A list request must not identify one conversation.")
                message.Add(New XElement(Gov + "Qualifier", "request"), New XElement(Gov + "Function", "list"))
                sign.Add(New XElement(Gov + "IDAuthentication", New XElement(Gov + "SenderID", sender),
                    New XElement(Gov + "Authentication", New XElement(Gov + "Method", "clear"),
                        New XElement(Gov + "Value", password))))
            ' Poll is sent as Qualifier poll with Function submit, and delete as request with
            ' delete. Reply expects the function to come back in the same form.
            Case "poll", "delete"
                If Not ValidReference(reference) Then
                    Throw New QueueProblem("The selected HMRC conversation has an invalid reference.")
                End If
                message.Add(
                    New XElement(Gov + "Qualifier", If(stage = "poll", "poll", "request")),
                    New XElement(Gov + "Function", If(stage = "poll", "submit", "delete")))
            Case Else
                Throw New QueueProblem("Choose a supported queue operation.")
        End Select
        ' CorrelationID is always present, and it is empty for list.
        message.Add(
            New XElement(Gov + "CorrelationID", reference),
            New XElement(Gov + "Transformation", "XML"))
        If test Then message.Add(New XElement(Gov + "GatewayTest", "1"))

        ' Keys is always written, even with no Key inside.
        Dim keys As New XElement(Gov + "Keys")
        ' Allowed only for the VAT classes on poll or delete, with exactly nine digits, for
        ' example "123456789". An empty string is not Nothing, so it reaches the regex and
        ' throws.
        If legacyVatKey IsNot Nothing Then
            If Not IsVat(service) OrElse stage = "list" OrElse
                Not Regex.IsMatch(legacyVatKey, "\A[0-9]{9}\z") Then _
                Throw New QueueProblem(
                    "Enter a valid nine-digit VAT registration number in Options and settings.")
            keys.Add(New XElement(Gov + "Key",
                New XAttribute("Type", "VATRegNo"), legacyVatKey))
        End If
        Dim route As New XElement(Gov + "ChannelRouting",
            New XElement(Gov + "Channel",
                New XElement(Gov + "URI", vendor),
                New XElement(Gov + "Product", "Gateway Solver"),
                New XElement(Gov + "Version", My.Application.Info.Version.ToString)))
        Return New XElement(Gov + "GovTalkMessage",
            New XElement(Gov + "EnvelopeVersion", "2.0"),
            New XElement(Gov + "Header", message, sign),
            New XElement(Gov + "GovTalkDetails", keys, route),
            New XElement(Gov + "Body")).ToString(SaveOptions.DisableFormatting)
    End Function

    ''' <summary>
    ''' Length is checked before parsing, and the reader enforces the same cap. DTDs are
    ''' prohibited and no resolver is used. Only XmlException is turned into a QueueProblem;
    ''' other exceptions propagate.
    ''' </summary>
    Private Function ReadXml(xml As String) As XDocument
        If String.IsNullOrWhiteSpace(xml) Then _
            Throw New QueueProblem("HMRC returned an empty response. The queue outcome is unknown.")
        If xml.Length > 4194304 Then _
            Throw New QueueProblem("The HMRC queue reply exceeds the local size limit. The displayed list was kept.")
        Try
            Dim settings As New XmlReaderSettings With {
                .DtdProcessing = DtdProcessing.Prohibit, .XmlResolver = Nothing, .MaxCharactersInDocument = 4194304
            }
            Using reader = New IO.StringReader(xml)
                Using xmlReader As XmlReader = XmlReader.Create(reader, settings)
                    Return XDocument.Load(xmlReader)
                End Using
            End Using
        Catch ex As XmlException
            Throw New QueueProblem("HMRC returned an unreadable XML response. The queue outcome is unknown.")
        End Try
    End Function

    ''' <summary>
    ''' Matching by local name lets an element with the right name in the wrong namespace raise
    ''' an error rather than be skipped. Take(2) catches duplicates. An optional element that is
    ''' absent returns Nothing.
    ''' </summary>
    Private Function Child(parent As XElement, key As String, Optional required As Boolean = True) As XElement
        Dim found = parent.Elements().Where(Function(n) n.Name.LocalName = key).Take(2).ToArray()
        If found.Length > 1 OrElse (required AndAlso found.Length <> 1) OrElse
            (found.Length = 1 AndAlso found(0).Name <> Gov + key) Then _
            Throw New QueueProblem("HMRC returned an incomplete or ambiguous GovTalk message.")
        Return found.FirstOrDefault()
    End Function

    ''' <summary>
    ''' An absent optional element yields "". An element containing child elements is rejected,
    ''' and text is trimmed.
    ''' </summary>
    Private Function Leaf(parent As XElement, key As String, Optional required As Boolean = True) As String
        Dim element = Child(parent, key, required)
        If element Is Nothing Then Return ""
        If element.HasElements Then Throw New QueueProblem("HMRC returned an invalid value in the queue response.")
        Return element.Value.Trim()
    End Function

    ''' <summary>
    ''' Checks run in a fixed order: envelope, version, class, correlation, errors, then
    ''' operation. Because errors come before the operation check, an error reply surfaces its
    ''' codes rather than a generic mismatch.
    ''' </summary>
    Friend Function Reply(xml As String, service As String, stage As String, expectedReference As String) _
        As XDocument
        Dim output = ReadXml(xml)
        Dim root = output.Root
        If root Is Nothing OrElse root.Name <> Gov + "GovTalkMessage" Then _
            Throw New QueueProblem("HMRC returned XML outside the GovTalk envelope.")
        If Not {"1.0", "2.0"}.Contains(Leaf(root, "EnvelopeVersion")) Then _
            Throw New QueueProblem("HMRC returned an unsupported GovTalk envelope version.")
        Dim details = Child(Child(root, "Header"), "MessageDetails")
        If Leaf(details, "Class") <> service Then _
            Throw New QueueProblem("HMRC returned a different message class. Check the selected service.")
        Dim qualifier = Leaf(details, "Qualifier")
        Dim function_ = Leaf(details, "Function")
        ' CorrelationID is required except on list replies whose qualifier is error, and it is
        ' compared case-insensitively. A list passes "" as expected, so a list reply's
        ' CorrelationID must be empty or, only on error, absent.
        If Not String.Equals(Leaf(details, "CorrelationID", stage <> "list" OrElse qualifier <> "error"), expectedReference,
            StringComparison.OrdinalIgnoreCase) Then _
            Throw New QueueProblem("HMRC returned a different conversation reference. The selected conversation was kept.")
        Dim body = Child(root, "Body")
        Dim headerErrors = Child(Child(root, "GovTalkDetails"), "GovTalkErrors", False)
        ' Unlike the audit observer, only the www errorresponse namespace is recognised here.
        Dim bodyErrors = body.Elements(Errors + "ErrorResponse").ToList()
        If qualifier = "error" OrElse (headerErrors IsNot Nothing AndAlso headerErrors.HasElements) OrElse
            bodyErrors.Count > 0 Then
            Dim codeElements As New List(Of XElement)
            If headerErrors IsNot Nothing Then _
                codeElements.AddRange(headerErrors.Elements(Gov + "Error").Elements(Gov + "Number"))
            codeElements.AddRange(bodyErrors.Elements(Errors + "Error").Elements(Errors + "Number"))
            ' Only numeric codes of 1 to 8 digits are reported, deduplicated and capped at
            ' eight, so no other reply text reaches the message. Numbers "1046", "1046" and
            ' "abc" give " (1046)."
            Dim safeCodes = codeElements.Where(
                Function(n) Not n.HasElements AndAlso
                            Regex.IsMatch(n.Value.Trim(), "\A[0-9]{1,8}\z")).
                Select(Function(n) n.Value.Trim()).
                Distinct().Take(8).ToArray()
            Throw New QueueProblem("HMRC reported an error" &
                If(safeCodes.Length = 0, ".", " (" & String.Join(", ", safeCodes) & ").") &
                If(safeCodes.Contains("1046"),
                    " Check the Gateway account, service and destination in Troubleshoot HMRC 1046.",
                    " Check the selected service and try again when ready."))
        End If
        ' List and delete need qualifier response. Poll sends function submit and also accepts
        ' acknowledgement in either spelling.
        Dim expectedFunction = If(stage = "poll", "submit", stage)
        If function_ <> expectedFunction OrElse
            (qualifier <> "response" AndAlso Not (stage = "poll" AndAlso {"acknowledgement", "acknowledgment"}.Contains(qualifier))) _
            Then _
            Throw New QueueProblem("HMRC returned a different operation or outcome. The selected queue data was kept.")
        Return output
    End Function

    Friend Function ListRows(xml As String, service As String, sender As String, test As Boolean) _
        As List(Of QueueConversation)
        ' Reply is run with stage list and an empty expected reference. The body must then
        ' hold only StatusReport, with no stray non-whitespace text.
        Dim body = Child(Reply(xml, service, "list", "").Root, "Body")
        Dim status = Child(body, "StatusReport")
        If body.Elements().Count <> 1 OrElse status.Nodes().OfType(Of XText).
            Any(Function(t) Not String.IsNullOrWhiteSpace(t.Value)) Then
            Throw New QueueProblem("HMRC returned an unrecognised queue report layout.")
        End If
        Dim allowed() As XName = {Gov + "SenderID", Gov + "StartTimeStamp", Gov + "EndTimeStamp", Gov + "StatusRecord"}
        If status.Elements().Any(Function(n) Not allowed.Contains(n.Name)) Then _
            Throw New QueueProblem("HMRC returned an unrecognised queue report layout.")
        ' These calls only validate: each timestamp must appear exactly once and hold plain
        ' text. The values are discarded.
        Leaf(status, "StartTimeStamp")
        Leaf(status, "EndTimeStamp")
        ' SenderID is optional. When present, it must match the requested sender, ignoring
        ' case.
        Dim returnedSender = Leaf(status, "SenderID", False)
        If returnedSender <> "" AndAlso Not String.Equals(
            sender, returnedSender, StringComparison.OrdinalIgnoreCase) Then _
            Throw New QueueProblem("The returned message list belongs to a different Gateway user.")
        ' Duplicates are caught ignoring case, so "ab12" and "AB12" together reject the whole
        ' list.
        Dim seen As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Dim rows As New List(Of QueueConversation)
        For Each ticket In status.Elements(Gov + "StatusRecord")
            Dim reference = Leaf(ticket, "CorrelationID")
            Dim timestamp = Leaf(ticket, "TimeStamp")
            Dim state = Leaf(ticket, "Status")
            ' TransactionID must be present and plain, but its value is not kept.
            Leaf(ticket, "TransactionID")
            Dim at As DateTimeOffset
            ' Any bad record fails the whole reply, so no partial list is returned. The
            ' timestamp is parsed with en-GB rules only to validate it; the original string is
            ' what gets stored.
            If Not ValidReference(reference) OrElse Not seen.Add(reference) OrElse
                Not DateTimeOffset.TryParse(timestamp, CultureInfo.GetCultureInfo("en-GB"),
                    DateTimeStyles.AllowWhiteSpaces, at) OrElse
                Not {"SUBMISSION_ACKNOWLEDGE", "SUBMISSION_RESPONSE", "SUBMISSION_ERROR"}.Contains(state) Then _
                Throw New QueueProblem("HMRC returned an invalid or repeated conversation record. The previous queue was kept.")
            ' The row takes the fingerprint of the sender that was asked for, not the SenderID
            ' HMRC returned.
            rows.Add(New QueueConversation With {
                .Service = service, .Reference = reference, .Timestamp = timestamp, .Status = state,
                .Test = test, .SenderHash = ReturnHistory.SenderFingerprint(sender)
            })
        Next
        Return rows
    End Function
End Module
