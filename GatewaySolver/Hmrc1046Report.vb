''' <summary>
''' Holds one support summary: operation details plus a facts table of fixed status words, never the
''' setting values themselves. Instances come only from Capture or FromText, because the constructor
''' is private.
''' </summary>
Friend NotInheritable Class Hmrc1046Report
    Friend Const MonthlyClass As String = "IR-CIS-CIS300MR"
    Friend Const VerifyClass As String = "IR-CIS-VERIFY"
    Private Const Heading As String = "Gateway Solver 1046 support summary v1"
    ''' <summary>
    ''' Lists every fact key with the only values FromText accepts. LogFacts, Checks and Differences
    ''' enumerate it to order their lines. Its Count sets the expected line count in FromText: 7 +
    ''' 11 = 18.
    ''' </summary>
    Private Shared ReadOnly Allowed As New Dictionary(Of String, String()) From {
        {"GatewayUserId", {"Present", "Missing"}},
        {"GatewayPassword", {"Available", "Missing", "Unreadable"}},
        {"ContractorUtr", {"Present", "Missing"}},
        {"AccountsOfficeRef", {"Present", "Missing"}},
        {"TaxOfficeNumber", {"ThreeDigits", "Check"}},
        {"TaxOfficeReference", {"Present", "Check"}},
        {"ProxySetting", {"Default", "Configured"}},
        {"LaunchSender", {"Yes", "No"}},
        {"LaunchPassword", {"Yes", "No"}},
        {"LaunchContractor", {"Yes", "No"}},
        {"LaunchEnvironment", {"Yes", "No"}}}
    ''' <summary>
    ''' Must have an entry for every Allowed key, because Checks and Differences index it directly
    ''' and would throw on a missing key.
    ''' </summary>
    Private Shared ReadOnly Labels As New Dictionary(Of String, String) From {
        {"GatewayUserId", "Gateway user ID entered"},
        {"GatewayPassword", "Password in this Windows profile"},
        {"ContractorUtr", "Contractor UTR entered"},
        {"AccountsOfficeRef", "Accounts Office reference entered"},
        {"TaxOfficeNumber", "Three-digit tax office number"},
        {"TaxOfficeReference", "Tax office reference entered in uppercase"},
        {"ProxySetting", "Proxy setting"},
        {"LaunchSender", "User ID supplied at launch"},
        {"LaunchPassword", "Password supplied at launch"},
        {"LaunchContractor", "Company or scheme references supplied at launch"},
        {"LaunchEnvironment", "Test/live mode supplied at launch"}}
    ''' <summary>
    ''' Filled once per instance with exactly the Allowed keys, so LogFacts, Checks and Differences
    ''' index it without a ContainsKey check.
    ''' </summary>
    Private ReadOnly facts As New Dictionary(Of String, String)(StringComparer.Ordinal)
    Friend Property MessageClass As String
    Friend Property Stage As String
    Friend Property TestService As Boolean
    Friend Property EventId As String
    Friend Property ObservedUtc As Date
    Friend Property BuildVersion As String
    ''' <summary>
    ''' Stays "Unavailable" until a manual Capture or a successful ReadOutgoingIdentity sets it, and
    ''' senderKind and senderContext follow the same rule.
    ''' </summary>
    Friend Property AuthenticationRole As String = "Unavailable"
    Private senderKind As String = "Unavailable"
    Private senderContext As String = "Outgoing request unavailable"
    ''' <summary>
    ''' A random HMAC key and the tag of the last non-blank sender ID it was used on. FromText never
    ''' sets them, so a reloaded summary reports "Unavailable" from CompareSenderPrivately.
    ''' </summary>
    Private comparisonKey As Byte()
    Private comparisonTag As Byte()

    Private Sub New()
    End Sub

    Friend Shared Function ValidClass(value As String) As Boolean
        Return value = MonthlyClass OrElse value = VerifyClass
    End Function

    Private Shared Function Presence(value As String) As String
        Return If(String.IsNullOrWhiteSpace(value), "Missing", "Present")
    End Function

    ''' <summary>
    ''' Gives "Yes" when LaunchOptions.WasSupplied is true for any one of the given setting names,
    ''' and "No" otherwise.
    ''' </summary>
    Private Shared Function LaunchFlag(ParamArray keys() As String) As String
        Return If(keys.Any(Function(key) LaunchOptions.WasSupplied(key)), "Yes", "No")
    End Function

    ''' <summary>
    ''' Rejects any operation or stage outside the fixed lists, then records only status words
    ''' derived from My.Settings and LaunchOptions.
    ''' </summary>
    Friend Shared Function Capture(messageClass As String, stage As String, test As Boolean, eventId As String, utc As Date) As Hmrc1046Report
        If Not ValidClass(messageClass) OrElse Not {"submit", "poll", "delete", "list", "manual"}.Contains(stage) Then
            Throw New ArgumentException("Unknown CIS operation.")
        End If
        ' Non-manual stages need exactly 32 hex digits, for example
        ' "0123456789abcdef0123456789ABCDEF". A null event ID is tested as "" and fails.
        If stage <> "manual" AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(If(eventId, ""), "\A[a-fA-F0-9]{32}\z") Then
            Throw New ArgumentException("Invalid local event identifier.")
        End If
        ' Manual captures store an empty EventId, which is the form FromText later requires for
        ' that stage.
        Dim report As New Hmrc1046Report With {
            .MessageClass = messageClass,
            .Stage = stage,
            .TestService = test,
            .EventId = If(stage = "manual", "", eventId),
            .ObservedUtc = utc.ToUniversalTime(),
            .BuildVersion = GetType(Hmrc1046Report).Assembly.GetName().Version.ToString()}
        Dim settings = My.Settings
        ' A manual capture has no outgoing request, so the role and sender kind come from the
        ' operation and the stored Gateway user ID is tagged for comparison.
        If stage = "manual" Then
            report.AuthenticationRole = "principal"
            report.senderKind = If(messageClass = MonthlyClass, "Company", "Employer")
            report.senderContext = "New desktop submission using this profile"
            report.RememberSender(settings.GATEWAYSenderID)
        End If
        Dim password = settings.GATEWAYAuthenticationValue
        Dim protectedSetting = TryCast(settings.Properties("GATEWAYAuthenticationValue").Provider, GatewaySettingsProvider)
        ' Counts as unreadable only when the setting's provider is a GatewaySettingsProvider that
        ' reports this credential unavailable.
        Dim unreadable = protectedSetting IsNot Nothing AndAlso protectedSetting.CredentialUnavailable("GATEWAYAuthenticationValue")
        report.facts.Add("GatewayUserId", Presence(settings.GATEWAYSenderID))
        ' A non-empty password always gives "Available". Otherwise an empty value gives
        ' "Unreadable" if the provider flagged it, and "Missing" if not.
        report.facts.Add("GatewayPassword", If(Not String.IsNullOrEmpty(password), "Available", If(unreadable, "Unreadable", "Missing")))
        report.facts.Add("ContractorUtr", Presence(settings.UTR))
        report.facts.Add("AccountsOfficeRef", Presence(settings.AORef))
        ' "123" gives ThreeDigits, while "12", " 123" or a null value all give Check.
        report.facts.Add("TaxOfficeNumber", If(System.Text.RegularExpressions.Regex.IsMatch(If(settings.HMRCTaxOfficeNumber, ""), "\A[0-9]{3}\z"), "ThreeDigits", "Check"))
        Dim taxOfficeReference = If(settings.HMRCTaxOfficeReference, "")
        ' "ABC123" gives Present, while "abc123", " ABC123" or an empty value give Check.
        report.facts.Add("TaxOfficeReference", If(taxOfficeReference.Length > 0 AndAlso String.Equals(taxOfficeReference, taxOfficeReference.ToUpperInvariant(), StringComparison.Ordinal) AndAlso String.Equals(taxOfficeReference, taxOfficeReference.Trim(), StringComparison.Ordinal), "Present", "Check"))
        report.facts.Add("ProxySetting", If(String.IsNullOrWhiteSpace(settings.ProxyString), "Default", "Configured"))
        report.facts.Add("LaunchSender", LaunchFlag("GATEWAYSenderID"))
        report.facts.Add("LaunchPassword", LaunchFlag("GATEWAYAuthenticationValue"))
        report.facts.Add("LaunchContractor", LaunchFlag("CompanyName", "UTR", "AORef", "HMRCTaxOfficeNumber", "HMRCTaxOfficeReference"))
        report.facts.Add("LaunchEnvironment", LaunchFlag("TestMode"))
        Return report
    End Function

    ''' <summary>
    ''' Each call makes a fresh random key and replaces both fields, so a later call with an ID
    ''' overrides an earlier one. A blank ID leaves the previous key and tag in place.
    ''' </summary>
    Private Sub RememberSender(value As String)
        If String.IsNullOrWhiteSpace(value) Then Return
        Using mac As New Security.Cryptography.HMACSHA256()
            comparisonKey = mac.Key
            comparisonTag = SenderTag(mac, value)
        End Using
    End Sub

    ''' <summary>
    ''' The UTF-8 copy of the ID is cleared in Finally, so it is wiped even if hashing throws.
    ''' </summary>
    Private Shared Function SenderTag(mac As Security.Cryptography.HMACSHA256, value As String) As Byte()
        Dim bytes = System.Text.Encoding.UTF8.GetBytes(value)
        Try
            Return mac.ComputeHash(bytes)
        Finally
            Array.Clear(bytes, 0, bytes.Length)
        End Try
    End Function

    ''' <summary>
    ''' Recomputes the tag under the stored key and ORs the XOR of every byte pair. The loop always
    ''' covers all 32 bytes, whichever byte differs, and only the result "Same" or "Different"
    ''' leaves the method.
    ''' </summary>
    Friend Function CompareSenderPrivately(workingId As String) As String
        If comparisonKey Is Nothing Then Return "Unavailable"
        If String.IsNullOrWhiteSpace(workingId) Then Return "Enter a user ID"
        Using mac As New Security.Cryptography.HMACSHA256(comparisonKey)
            Dim value = SenderTag(mac, workingId)
            Dim difference = 0
            For i = 0 To comparisonTag.Length - 1
                difference = difference Or (comparisonTag(i) Xor value(i))
            Next
            Array.Clear(value, 0, value.Length)
            Return If(difference = 0, "Same", "Different")
        End Using
    End Function

    ''' <summary>
    ''' Matches on local name and takes at most two. A duplicate, or one same-named element in
    ''' another namespace, throws instead of being chosen silently. A null parent or no match
    ''' returns Nothing, so callers can chain through absent sections.
    ''' </summary>
    Private Shared Function WireField(parent As Xml.Linq.XElement, name As Xml.Linq.XName) As Xml.Linq.XElement
        Dim fields = parent?.Elements().Where(Function(node) node.Name.LocalName = name.LocalName).Take(2).ToArray()
        If fields Is Nothing OrElse fields.Length = 0 Then Return Nothing
        If fields.Length <> 1 OrElse fields(0).Name <> name Then Throw New IO.InvalidDataException("Ambiguous outgoing header.")
        Return fields(0)
    End Function

    ''' <summary>
    ''' An absent field reads as "". A field with child elements is rejected, so the text can't be
    ''' pieced together from nested content.
    ''' </summary>
    Private Shared Function WireText(parent As Xml.Linq.XElement, name As Xml.Linq.XName) As String
        Dim field = WireField(parent, name)
        If field Is Nothing Then Return ""
        If field.HasElements Then Throw New IO.InvalidDataException("Invalid outgoing header field.")
        Return field.Value
    End Function

    ''' <summary>
    ''' Reduces request text to a known word, "Omitted" for an empty value, or "Other value", so
    ''' arbitrary request content never reaches the summary.
    ''' </summary>
    Private Shared Function SafeRole(value As String, ParamArray known As String()) As String
        If value = "" Then Return "Omitted"
        Return If(known.Contains(value, StringComparer.Ordinal), value, "Other value")
    End Function

    ''' <summary>
    ''' Leaves the identity defaults untouched when the request is blank, the root is not
    ''' GovTalkMessage in an accepted envelope namespace, or the class differs. Parse and WireField
    ''' errors propagate.
    ''' </summary>
    Friend Sub ReadOutgoingIdentity(request As String)
        If String.IsNullOrWhiteSpace(request) Then Return
        Dim root = ReturnHistory.Parse(request).Root
        Dim envelope = root.Name.Namespace
        If root.Name.LocalName <> "GovTalkMessage" OrElse Not {"", "http://www.govtalk.gov.uk/CM/envelope", "http://govtalk.gov.uk/CM/envelope"}.Contains(envelope.NamespaceName) Then Return

        Dim header = WireField(root, envelope + "Header")
        Dim details = WireField(header, envelope + "MessageDetails")
        ' A request for a different operation than this report is ignored rather than mixed into
        ' it.
        If WireText(details, envelope + "Class") <> MessageClass Then Return

        Dim identity = WireField(WireField(header, envelope + "SenderDetails"), envelope + "IDAuthentication")
        Dim suppliedRole = SafeRole(WireText(WireField(identity, envelope + "Authentication"), envelope + "Role"), "principal", "agent", "intermediary")
        Dim senderId = WireText(identity, envelope + "SenderID")
        Dim body = WireField(root, envelope + "Body")
        ' The CIS body namespace depends on the operation: CISreturn for the monthly return and
        ' CISrequest for verification.
        Dim bodyNs = If(MessageClass = MonthlyClass, XNamespace.Get("http://www.govtalk.gov.uk/taxation/CISreturn"), XNamespace.Get("http://www.govtalk.gov.uk/taxation/CISrequest"))
        Dim signer = SafeRole(WireText(WireField(WireField(body, bodyNs + "IRenvelope"), bodyNs + "IRheader"), bodyNs + "Sender"), "Company", "Employer", "Agent", "Individual")
        ' All four fields are assigned only after every read has succeeded, so an exception above
        ' leaves the previous values intact.
        AuthenticationRole = suppliedRole
        senderKind = signer
        senderContext = If(String.IsNullOrWhiteSpace(senderId), "No Gateway user ID in this request", "Gateway user ID from the actual request")
        RememberSender(senderId)
    End Sub

    ''' <summary>
    ''' Writes key=value lines in Allowed order, which is the format FromText parses back.
    ''' </summary>
    Friend Function LogFacts() As String
        Return String.Join(Environment.NewLine, Allowed.Keys.Select(Function(key) key & "=" & facts(key)))
    End Function
    Friend Function OperationName() As String
        Return If(MessageClass = MonthlyClass, "CIS300 monthly return", "Subcontractor verification")
    End Function
    Friend Function Text() As String
        ' Writes the heading, six header lines and the fact lines. A manual report writes "Event="
        ' with an empty value.
        Return String.Join(Environment.NewLine, Heading, "Version=" & BuildVersion, "Operation=" & MessageClass, "Stage=" & Stage, "Environment=" & If(TestService, "Test", "Live"), "Event=" & EventId, "UTC=" & ObservedUtc.ToString("yyyy-MM-ddTHH:mm:ssZ", Globalization.CultureInfo.InvariantCulture), LogFacts())
    End Function
    Private Shared Function InvalidSummary() As IO.InvalidDataException
        Return New IO.InvalidDataException("Select a complete support summary saved by Gateway Solver. The file could not be compared.")
    End Function

    Friend Shared Function FromText(input As String) As Hmrc1046Report
        ' Rejects empty input or input over 16384 characters before any splitting.
        If String.IsNullOrEmpty(input) OrElse input.Length > 16384 Then Throw InvalidSummary()
        ' Line endings are normalised to LF and trailing newlines dropped, so a saved file ending
        ' in CRLF still has exactly 18 lines.
        Dim lines = input.Replace(vbCrLf, vbLf).TrimEnd(ChrW(10)).Split(ChrW(10))
        If lines.Length <> 7 + Allowed.Count OrElse lines(0) <> Heading Then Throw InvalidSummary()
        Dim parsed As New Dictionary(Of String, String)(StringComparer.Ordinal)
        For Each line In lines.Skip(1)
            ' Splits at the first "=" only, so a value may itself contain "=". A repeated key is
            ' rejected.
            Dim item = line.Split({"="c}, 2)
            If item.Length <> 2 OrElse parsed.ContainsKey(item(0)) Then Throw InvalidSummary()
            parsed.Add(item(0), item(1))
        Next
        If {"Version", "Operation", "Stage", "Environment", "Event", "UTC"}.Any(Function(key) Not parsed.ContainsKey(key)) Then Throw InvalidSummary()
        Dim parsedVersion As Version = Nothing
        Dim observed As Date
        If Not System.Version.TryParse(parsed("Version"), parsedVersion) OrElse parsedVersion.ToString() <> parsed("Version") OrElse Not ValidClass(parsed("Operation")) OrElse Not {"manual", "submit", "poll", "delete", "list"}.Contains(parsed("Stage")) OrElse Not {"Test", "Live"}.Contains(parsed("Environment")) OrElse Not Date.TryParseExact(parsed("UTC"), "yyyy-MM-ddTHH:mm:ssZ", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.AdjustToUniversal Or Globalization.DateTimeStyles.AssumeUniversal, observed) Then Throw InvalidSummary()
        If parsed("Stage") = "manual" Then
            If parsed("Event") <> "" Then Throw InvalidSummary()
        ElseIf Not System.Text.RegularExpressions.Regex.IsMatch(parsed("Event"), "\A[0-9a-fA-F]{32}\z") Then
            Throw InvalidSummary()
        End If

        Dim report As New Hmrc1046Report With {
            .MessageClass = parsed("Operation"),
            .Stage = parsed("Stage"),
            .TestService = parsed("Environment") = "Test",
            .EventId = parsed("Event"),
            .ObservedUtc = observed,
            .BuildVersion = parsedVersion.ToString()}
        ' Every Allowed key must hold one of its listed values. With the line count fixed and
        ' duplicates rejected, no extra key can be present.
        For Each allowedFact In Allowed
            If Not parsed.ContainsKey(allowedFact.Key) OrElse Not allowedFact.Value.Contains(parsed(allowedFact.Key), StringComparer.Ordinal) Then Throw InvalidSummary()
            report.facts.Add(allowedFact.Key, parsed(allowedFact.Key))
        Next
        Return report
    End Function

    ''' <summary>
    ''' Turns stored status words into display text, and any other word is shown as it is.
    ''' </summary>
    Private Shared Function DisplayValue(value As String) As String
        Select Case value
            Case "ThreeDigits"
                Return "Three digits entered"
            Case "Check"
                Return "Check in Options"
            Case "Unreadable"
                Return "Re-enter for this Windows user"
            Case "Configured"
                Return "Custom proxy configured"
            Case "Default"
                Return "Default"
            Case Else
                Return value
        End Select
    End Function

    ''' <summary>
    ''' Lists the three identity rows from the outgoing request or manual capture first, then one
    ''' labelled row per fact in Allowed order.
    ''' </summary>
    Friend Function Checks() As List(Of KeyValuePair(Of String, String))
        Dim items As New List(Of KeyValuePair(Of String, String)) From {
            New KeyValuePair(Of String, String)("Gateway authentication role", AuthenticationRole),
            New KeyValuePair(Of String, String)("Business sender in the CIS body", senderKind),
            New KeyValuePair(Of String, String)("Private user ID comparison source", senderContext)}
        items.AddRange(Allowed.Keys.Select(Function(key) New KeyValuePair(Of String, String)(Labels(key), DisplayValue(facts(key)))))
        Return items
    End Function
    ''' <summary>
    ''' Each entry reads "this / other". Stage, EventId, time and the identity rows are not
    ''' compared, and other must not be Nothing.
    ''' </summary>
    Friend Function Differences(other As Hmrc1046Report) As List(Of String)
        Dim items As New List(Of String)
        If BuildVersion <> other.BuildVersion Then items.Add("Application version: " & BuildVersion & " / " & other.BuildVersion)
        If MessageClass <> other.MessageClass Then items.Add("Operation: " & OperationName() & " / " & other.OperationName())
        ' A test report compared with a live one gives "Environment: Test / Live".
        If TestService <> other.TestService Then items.Add("Environment: " & If(TestService, "Test / Live", "Live / Test"))
        For Each key In Allowed.Keys
            If facts(key) <> other.facts(key) Then items.Add(Labels(key) & ": " & DisplayValue(facts(key)) & " / " & DisplayValue(other.facts(key)))
        Next
        Return items
    End Function
End Class
