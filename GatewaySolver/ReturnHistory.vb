Imports System.Globalization, System.IO, System.Security.Cryptography
Imports System.Security.Cryptography.Xml, System.Text, System.Text.RegularExpressions
Imports System.Xml, System.Xml.Linq, System.Xml.Schema

Friend NotInheritable Class ReturnHistory

    ''' <summary>
    ''' Expected GovTalk message class. Review checks prepared returns against it, and
    ''' ResponseDetails and Rejection check replies against it.
    ''' </summary>
    Friend Const ReturnClass As String = "IR-CIS-CIS300MR"
    ''' <summary>
    ''' 64 MiB, which is 67,108,864. It is the character limit for parsing and the plaintext byte
    ''' limit in WriteRecord. ReadRecord allows an extra 64 KiB on the encrypted file to cover
    ''' protection overhead.
    ''' </summary>
    Private Const MaxSize As Long = 64L * 1024L * 1024L
    Friend Shared ReadOnly Gov As XNamespace = "http://www.govtalk.gov.uk/CM/envelope"
    Friend Shared ReadOnly Cis As XNamespace = "http://www.govtalk.gov.uk/taxation/CISreturn"
    Private Shared ReadOnly SuccessNs As XNamespace = "http://www.inlandrevenue.gov.uk/SuccessResponse"
    Private Shared ReadOnly SignatureNs As XNamespace = "http://www.w3.org/2000/09/xmldsig#"
    ''' <summary>
    ''' The schema set is compiled once, on the first ValidateBody call, and then reused. Lazy(Of T)
    ''' defaults to thread-safe initialisation, so concurrent first calls still load the resources
    ''' only once.
    ''' </summary>
    Private Shared ReadOnly Schemas As New Lazy(Of XmlSchemaSet)(AddressOf LoadSchemas)

    ''' <summary>
    ''' Every member is Shared, so the private constructor prevents instances.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Builds fresh reader settings for every parse. Refusing DTDs and clearing the resolver means
    ''' a DOCTYPE raises XmlException, and no external entity or schema is ever fetched.
    ''' MaxCharactersInDocument applies the 64 MiB MaxSize limit to characters, not bytes.
    ''' </summary>
    Private Shared Function ReaderLimits() As XmlReaderSettings
        Dim settings As New XmlReaderSettings With {
            .DtdProcessing = DtdProcessing.Prohibit,
            .XmlResolver = Nothing,
            .MaxCharactersInDocument = MaxSize
        }

        Return settings
    End Function

    ''' <summary>
    ''' Opens the file read-only and lets other readers share it. Only XmlException becomes
    ''' InvalidDataException. Missing files, access errors and other I/O failures reach the caller
    ''' unchanged.
    ''' </summary>
    Friend Shared Function ReadPreparedFile(path As String) As XDocument
        Try
            Using source As New FileStream(path, FileMode.Open, FileAccess.Read, FileShare.Read)
                Using reader As XmlReader = XmlReader.Create(source, ReaderLimits())
                    Return XDocument.Load(reader, LoadOptions.None)
                End Using
            End Using
        Catch ex As XmlException
            Throw New InvalidDataException("The CIS300 XML could not be read. Check the file format and size.")
        End Try
    End Function

    ''' <summary>
    ''' Parses XML held in memory, such as a decrypted history record or a gateway reply, under the
    ''' same DTD and size limits as ReadPreparedFile. A null, empty or whitespace-only string is
    ''' refused before any parsing.
    ''' </summary>
    Friend Shared Function Parse(xml As String) As XDocument
        If String.IsNullOrWhiteSpace(xml) Then Throw New InvalidDataException("No readable XML message was received.")

        Try
            Using content As New StringReader(xml)
                Using reader As XmlReader = XmlReader.Create(content, ReaderLimits())
                    Return XDocument.Load(reader, LoadOptions.None)
                End Using
            End Using
        Catch ex As XmlException
            Throw New InvalidDataException("The XML message could not be read. Check its source and format.")
        End Try
    End Function

    ''' <summary>
    ''' Both schemas come from embedded resources. The return schema's first include is resolved by
    ''' hand with the core schema, because the set has no XmlResolver to fetch it. Compile must
    ''' succeed before ValidateBody can use the set.
    ''' </summary>
    Private Shared Function LoadSchemas() As XmlSchemaSet
        Dim assembly = GetType(ReturnHistory).Assembly

        Using returnSource = assembly.GetManifestResourceStream("CISreturn-v1-2.xsd"),
              coreSource = assembly.GetManifestResourceStream("core-v2-0.xsd")
            Dim schema = XmlSchema.Read(returnSource, Nothing)
            DirectCast(schema.Includes(0), XmlSchemaInclude).Schema = XmlSchema.Read(coreSource, Nothing)
            Dim schemaSet As New XmlSchemaSet With {.XmlResolver = Nothing}
            schemaSet.Add(schema)
            schemaSet.Compile()
            Return schemaSet
        End Using
    End Function

    ''' <summary>
    ''' Matches children by local name only, ignoring namespace. Take(2) stops after a second match,
    ''' which is enough to detect a duplicate. A Nothing parent throws a named error, so nested
    ''' calls such as One(One(x, "A"), "B") report the first missing level.
    ''' </summary>
    Friend Shared Function One(parent As XElement, name As String) As XElement
        If parent Is Nothing Then Throw New InvalidDataException("Missing " & name & " in the message.")

        Dim match = parent.Elements().Where(Function(element) element.Name.LocalName = name).Take(2).ToArray()
        If match.Length <> 1 Then Throw New InvalidDataException("Expected one " & name & " in the message.")

        Return match(0)
    End Function

    ''' <summary>
    ''' Like One, but the single match must also be in the GovTalk envelope namespace. An element
    ''' with the right local name in another namespace is rejected rather than skipped.
    ''' </summary>
    Private Shared Function GovOne(parent As XElement, name As String) As XElement
        Dim element = One(parent, name)
        If element.Name <> Gov + name Then Throw New InvalidDataException("Unexpected namespace for " & name & ".")
        Return element
    End Function

    ''' <summary>
    ''' Compares trimmed values without regard to case, so " Submit " matches "submit". A blank
    ''' expected value always fails, so an unset profile field can never match by accident.
    ''' </summary>
    Private Shared Sub MatchValue(actual As String, expected As String, label As String)
        If String.IsNullOrWhiteSpace(expected) OrElse Not String.Equals((If(actual, "")).Trim(), expected.Trim(), StringComparison.OrdinalIgnoreCase) Then
            Throw New InvalidDataException("The " & label & " does not match. Check the original filing settings and return.")
        End If
    End Sub

    ''' <summary>
    ''' Only this SHA-256 hash of the Gateway user ID is stored in records, never the ID itself.
    ''' Trimming and upper-casing first means "abc1 " and "ABC1" give the same fingerprint. A blank
    ''' sender is refused.
    ''' </summary>
    Friend Shared Function SenderFingerprint(sender As String) As String
        If String.IsNullOrWhiteSpace(sender) Then Throw New InvalidDataException("Enter the Gateway user ID for this filing.")

        Using algorithm = SHA256.Create()
            Return Convert.ToBase64String(algorithm.ComputeHash(Encoding.UTF8.GetBytes(sender.Trim().ToUpperInvariant())))
        End Using
    End Function

    ''' <summary>
    ''' Used for both the GovTalkDetails keys and the IRheader keys. Each Key element is looked up
    ''' in the namespace of the Keys element itself.
    ''' </summary>
    Friend Shared Sub CheckKeys(keys As XElement, officeNumber As String, officeRef As String)
        Dim pairs() As KeyValuePair(Of String, String) = {
            New KeyValuePair(Of String, String)("TaxOfficeNumber", officeNumber),
            New KeyValuePair(Of String, String)("TaxOfficeReference", officeRef)}

        For Each pair In pairs
            ' Exactly one Key must carry each Type. A missing or repeated TaxOfficeNumber or
            ' TaxOfficeReference is refused before its value is compared.
            Dim entries = keys.Elements(keys.Name.Namespace + "Key").Where(Function(element) CStr(element.Attribute("Type")) = pair.Key).Take(2).ToArray()
            If entries.Length <> 1 Then Throw New InvalidDataException("Missing or duplicate employer reference in the return.")
            MatchValue(entries(0).Value, pair.Value, "employer reference")
        Next
    End Sub

    ''' <summary>
    ''' Computes the IRmark and writes it into the caller's document, then returns it. The return
    ''' body is copied, the IRmark element is removed from the copy, the copy is canonicalised with
    ''' inclusive C14N, and SHA-1 is applied. The result is stored as Base64.
    ''' </summary>
    Friend Shared Function Mark(document As XmlDocument) As String
        Dim namespaces As New XmlNamespaceManager(document.NameTable)
        namespaces.AddNamespace("g", Gov.NamespaceName)
        namespaces.AddNamespace("c", Cis.NamespaceName)

        Dim body = TryCast(document.SelectSingleNode("/g:GovTalkMessage/g:Body", namespaces), XmlElement)
        If body Is Nothing Then Throw New InvalidDataException("The CIS300 message has no return body to mark.")

        Dim marks = body.SelectNodes("c:IRenvelope/c:IRheader/c:IRmark", namespaces)
        ' Exactly one IRmark is required, and its Type attribute must be "generic". The hash is
        ' written back into this element.
        If marks.Count <> 1 Then Throw New InvalidDataException("The CIS300 return must contain one generic IRmark.")
        Dim destination = DirectCast(marks(0), XmlElement)
        If destination.GetAttribute("Type") <> "generic" Then Throw New InvalidDataException("The CIS300 return requires a generic IRmark.")

        ' PreserveWhitespace keeps the body's whitespace text nodes, so they take part in the
        ' canonical form and therefore in the hash.
        Dim signing As New XmlDocument With {
            .PreserveWhitespace = True,
            .XmlResolver = Nothing
        }
        ' The copy is detached from its ancestors. Removing the IRmark later changes only the
        ' copy, never the caller's document.
        Dim copiedBody = DirectCast(signing.ImportNode(body, True), XmlElement)
        signing.AppendChild(copiedBody)

        ' Ancestor namespace declarations would be lost when Body is detached, so every in-scope
        ' prefix is re-declared on the copy. The empty prefix becomes "xmlns". The "xml" prefix is
        ' skipped because it cannot be declared.
        For Each declaration In body.CreateNavigator().GetNamespacesInScope(XmlNamespaceScope.All)
            If declaration.Key <> "xml" Then copiedBody.SetAttribute(If(declaration.Key = "", "xmlns", "xmlns:" & declaration.Key), declaration.Value)
        Next

        Dim copiedMark = copiedBody.SelectSingleNode("c:IRenvelope/c:IRheader/c:IRmark", namespaces)
        copiedMark.ParentNode.RemoveChild(copiedMark)

        ' With no arguments, this transform is C14N without comments. It takes the whole signing
        ' document as input.
        Dim canonicalization As New XmlDsigC14NTransform
        canonicalization.LoadInput(signing)

        Using output = DirectCast(canonicalization.GetOutput(GetType(Stream)), Stream)
            Using algorithm = SHA1.Create()
                destination.InnerText = Convert.ToBase64String(algorithm.ComputeHash(output))
            End Using
        End Using

        Return destination.InnerText
    End Function

    ''' <summary>
    ''' Turns text into a filing amount with two decimal places. Plain digits with an optional point
    ''' are parsed directly, and any other format is passed to CisCsv.Amount. With wholePounds set,
    ''' pence are truncated: "123.45" becomes 123.00.
    ''' </summary>
    Friend Shared Function FilingMoney(value As String, wholePounds As Boolean) As Decimal
        Dim amount As Decimal
        If Not Decimal.TryParse(value, NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture, amount) Then amount = CisCsv.Amount(value, 1)

        ' Allows 0 up to, but not including, 100,000,000 with no more than two decimal places. For
        ' "12.345", amount × 100 is 1234.5, which truncates to 1234, so the check throws.
        If amount < 0 OrElse amount >= 100000000D OrElse Decimal.Truncate(amount * 100D) <> amount * 100D Then
            Throw New InvalidDataException("Enter a non-negative amount below £100,000,000 with at most two decimal places.")
        End If
        If wholePounds Then amount = Decimal.Truncate(amount)

        ' Formatting with "0.00" and parsing again fixes the decimal scale at two. A value of 12
        ' is returned as 12.00.
        Return Decimal.Parse(amount.ToString("0.00", CultureInfo.InvariantCulture), CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Checks the IRenvelope against the embedded CIS return schema. It then applies two rules the
    ''' schema check here does not: the nil return choice, and a TotalPayments on every
    ''' subcontractor.
    ''' </summary>
    Friend Shared Sub ValidateBody(body As XElement)
        If body.Name <> Cis + "IRenvelope" Then Throw New InvalidDataException("The return has an unexpected XML namespace.")

        ' Validation runs on a copied element inside a new document, so the caller's tree is not
        ' altered.
        Dim document As New XDocument(New XElement(body))
        Dim schemaSegment As String = Nothing
        ' Because a handler is supplied, schema errors do not throw. The handler keeps only the
        ' first failing element's name and reports it once validation finishes.
        document.Validate(Schemas.Value, Sub(sender, args)
                                             If schemaSegment Is Nothing Then
                                                 Dim sourceElement As XElement = TryCast(sender, XElement)
                                                 schemaSegment = If(sourceElement Is Nothing, "return body", sourceElement.Name.LocalName)
                                             End If
                                         End Sub)
        If schemaSegment IsNot Nothing Then Throw New InvalidDataException("Check " & schemaSegment & " against the HMRC CIS monthly return schema v1.2.")

        Dim cisReturn = body.Element(Cis + "CISreturn")
        Dim subcontractors = cisReturn.Elements(Cis + "Subcontractor").ToList()
        ' Both sides are Booleans, so the test fails when NilReturn and subcontractor rows are
        ' both present, or both absent. Only one without the other passes.
        If (cisReturn.Element(Cis + "NilReturn") IsNot Nothing) = (subcontractors.Count > 0) Then
            Throw New InvalidDataException("Select a nil return with no subcontractors, or supply at least one subcontractor payment.")
        End If
        If subcontractors.Any(Function(row) row.Element(Cis + "TotalPayments") Is Nothing) Then Throw New InvalidDataException("Enter the total payment for every subcontractor.")
    End Sub

    ''' <summary>
    ''' Checks a prepared GovTalk submission against the selected contractor profile and
    ''' environment. The order is envelope header, sender, keys, then schema-valid body, tax month
    ''' and contractor. It returns an unsaved Record in state "Outcome unknown" with a copy of the
    ''' body. BeginAttempt persists it later, once an irmark attribute has been added.
    ''' </summary>
    Friend Shared Function Review(envelope As XDocument, company As String, utr As String, ao As String, officeNumber As String, officeRef As String, sender As String, test As Boolean, Optional expectedPeriod As String = Nothing) As XElement
        Dim root = envelope.Root
        If root Is Nothing OrElse root.Name <> Gov + "GovTalkMessage" Then Throw New InvalidDataException("Select a complete CIS300 GovTalk message.")

        Dim header = GovOne(root, "Header")
        Dim details = GovOne(header, "MessageDetails")
        MatchValue(GovOne(details, "Class").Value, ReturnClass, "message class")
        MatchValue(GovOne(details, "Qualifier").Value, "request", "message qualifier")
        MatchValue(GovOne(details, "Function").Value, "submit", "message function")
        Dim marker = details.Elements().Where(Function(n) n.Name.LocalName = "GatewayTest").ToArray()
        ' At most one GatewayTest element is allowed. If present, it must be in the envelope
        ' namespace and hold "0" or "1". When test is True the marker must be "1"; when False it
        ' may be absent or "0".
        If marker.Length > 1 OrElse
           (marker.Length = 1 AndAlso (marker(0).Name <> Gov + "GatewayTest" OrElse {"0", "1"}.Contains(marker(0).Value) = False)) OrElse
           test <> (marker.Length = 1 AndAlso marker(0).Value = "1") Then Throw New InvalidDataException("The return's test or live marker differs from the selected HMRC environment.")

        MatchValue(GovOne(GovOne(GovOne(header, "SenderDetails"), "IDAuthentication"), "SenderID").Value, sender, "Gateway user ID")
        ' An empty CorrelationID element is allowed. Any non-empty one means the message already
        ' belongs to a gateway conversation.
        If details.Elements(Gov + "CorrelationID").Any(Function(n) n.Value.Length > 0) Then Throw New InvalidDataException("A new return cannot carry an existing HMRC correlation ID.")

        CheckKeys(GovOne(GovOne(root, "GovTalkDetails"), "Keys"), officeNumber, officeRef)

        Dim messageBody = GovOne(root, "Body")
        ' Counts every child element of Body, whatever its name, so any extra sibling next to the
        ' IRenvelope is refused.
        If messageBody.Elements().Count <> 1 Then Throw New InvalidDataException("The filing body must contain exactly one CIS300 return.")
        Dim content = One(messageBody, "IRenvelope")
        ValidateBody(content)

        Dim header300 = content.Element(Cis + "IRheader")
        ' A live filing may not carry TestMessage "1". Test filings accept either value.
        If Not test AndAlso Field(header300, "TestMessage") = "1" Then Throw New InvalidDataException("A test message cannot be filed to the live service.")
        ' The IRheader keys must match the same employer reference as the envelope keys checked
        ' above.
        CheckKeys(One(header300, "Keys"), officeNumber, officeRef)

        Dim periodText = One(header300, "PeriodEnd").Value
        Dim period As DateTime
        ' PeriodEnd must be an exact yyyy-MM-dd date whose day is 5. A date ending in day 06 is
        ' refused.
        If Not DateTime.TryParseExact(periodText, "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, period) OrElse period.Day <> 5 Then
            Throw New InvalidDataException("The CIS tax month must end on the fifth of the month.")
        End If
        ' When the caller selected a tax month, the PeriodEnd text must match it, ignoring case
        ' and surrounding spaces.
        If expectedPeriod IsNot Nothing Then MatchValue(periodText, expectedPeriod, "selected tax month")

        Dim contractor = One(One(content, "CISreturn"), "Contractor")
        MatchValue(One(contractor, "UTR").Value, utr, "contractor UTR")
        MatchValue(One(contractor, "AOref").Value, ao, "Accounts Office reference")

        ' Identifiers are stored trimmed, so InScope and SameFiling can compare them directly. The
        ' record holds only the sender's fingerprint. The id is a GUID with no hyphens, which
        ' RecordPath also uses as the file name.
        Dim attempt As New XElement("Record",
            New XAttribute("id", Guid.NewGuid().ToString("N")),
            New XAttribute("created", DateTime.UtcNow.ToString("o")),
            New XAttribute("company", company),
            New XAttribute("utr", utr.Trim()),
            New XAttribute("ao", ao.Trim()),
            New XAttribute("senderHash", SenderFingerprint(sender)),
            New XAttribute("officeNumber", officeNumber.Trim()),
            New XAttribute("officeRef", officeRef.Trim()),
            New XAttribute("period", periodText),
            New XAttribute("environment", If(test, "Test", "Live")),
            New XAttribute("state", "Outcome unknown"),
            New XElement("ReturnBody", New XElement(content)))

        Return attempt
    End Function

    ''' <summary>
    ''' Decides whether a history record belongs to the selected contractor, employer reference and
    ''' environment. All four identifiers must be non-blank. They are compared trimmed and without
    ''' regard to case, while the environment must be exactly "Test" or "Live".
    ''' </summary>
    Friend Shared Function InScope(record As XElement, utr As String, ao As String, number As String, officeRef As String, test As Boolean) As Boolean
        Return record IsNot Nothing AndAlso Not {utr, ao, number, officeRef}.Any(AddressOf String.IsNullOrWhiteSpace) AndAlso
            String.Equals(CStr(record.Attribute("utr")), utr.Trim(), StringComparison.OrdinalIgnoreCase) AndAlso
            String.Equals(CStr(record.Attribute("ao")), ao.Trim(), StringComparison.OrdinalIgnoreCase) AndAlso
            String.Equals(CStr(record.Attribute("officeNumber")), number.Trim(), StringComparison.OrdinalIgnoreCase) AndAlso
            String.Equals(CStr(record.Attribute("officeRef")), officeRef.Trim(), StringComparison.OrdinalIgnoreCase) AndAlso
            CStr(record.Attribute("environment")) = If(test, "Test", "Live")
    End Function

    ''' <summary>
    ''' Adds the Gateway user to InScope. Records without a senderHash attribute never pass, because
    ''' the fingerprint of a non-blank sender cannot equal Nothing.
    ''' </summary>
    Friend Shared Sub RequireScope(record As XElement, utr As String, ao As String, number As String, officeRef As String, sender As String, test As Boolean)
        If Not InScope(record, utr, ao, number, officeRef, test) OrElse
            Not String.Equals(CStr(record.Attribute("senderHash")), SenderFingerprint(sender), StringComparison.Ordinal) Then Throw New InvalidDataException("Select the original contractor, employer reference, Gateway user and environment to check this receipt. Earlier records without a saved sender identity require a manual check.")
    End Sub

    ''' <summary>
    ''' Requiring exactly ten digits means the UTR can only form a single folder name. Test and live
    ''' histories are kept under separate folders.
    ''' </summary>
    Friend Shared Function Folder(utr As String, test As Boolean) As String
        If Not Regex.IsMatch(If(utr, ""), "^[0-9]{10}$") Then Throw New InvalidDataException("Enter the contractor's ten-digit UTR in Options & Settings.")

        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
            "WelbeMex", "Gateway Solver", "CIS history", If(test, "Test", "Live"), utr)
    End Function

    ''' <summary>
    ''' Loads one encrypted record. The file must be within MaxSize plus 64 KiB, and DPAPI decrypts
    ''' it for the current Windows user only. The root's id must equal the file name, so a renamed
    ''' or copied file is refused. Any acknowledgement sidecar is then applied to the in-memory copy
    ''' only.
    ''' </summary>
    Private Shared Function ReadRecord(p As String) As XElement
        If New FileInfo(p).Length > MaxSize + 64L * 1024L Then Throw New InvalidDataException("A protected return exceeds the supported size.")

        Dim bytes = ProtectedData.Unprotect(File.ReadAllBytes(p), Nothing, DataProtectionScope.CurrentUser)
        Dim document = Parse(Encoding.UTF8.GetString(bytes))
        Dim record = document.Root
        If record Is Nothing OrElse record.Name <> "Record" OrElse CStr(record.Attribute("id")) <> Path.GetFileNameWithoutExtension(p) Then Throw New InvalidDataException("A protected history record could not be identified. Its file has been preserved.")
        RecoverSavedAcknowledgement(p, record)
        Return record
    End Function

    Friend Shared Function ReadAll(directory As String) As List(Of XElement)
        If Not IO.Directory.Exists(directory) Then Return New List(Of XElement)
        ' Sorting on the "o" round-trip timestamps, which all share one format, puts the newest
        ' record first. A single unreadable record throws and stops the whole listing.
        Return IO.Directory.EnumerateFiles(directory, "*.gsr").Select(AddressOf ReadRecord).OrderByDescending(Function(r) CStr(r.Attribute("created"))).ToList()
    End Function

    ''' <summary>
    ''' The id is parsed as a GUID and re-formatted. The file name is therefore always 32 hex digits
    ''' plus ".gsr", whatever text the attribute held.
    ''' </summary>
    Private Shared Function RecordPath(directory As String, record As XElement) As String
        Dim id As Guid
        If Not Guid.TryParseExact(CStr(record.Attribute("id")), "N", id) Then Throw New InvalidDataException("Invalid history identifier.")
        Return Path.Combine(directory, id.ToString("N") & ".gsr")
    End Function

    ''' <summary>
    ''' Writes a record crash-safely. The record is encrypted into a uniquely named temporary file,
    ''' flushed to disk, and then moved into place. With create, File.Move fails if the record
    ''' already exists. Otherwise, File.Replace requires it to exist. The Finally block removes any
    ''' leftover temporary file.
    ''' </summary>
    Private Shared Sub WriteRecord(directory As String, record As XElement, create As Boolean)
        Dim destination = RecordPath(directory, record)
        Dim temporary = destination & "." & Guid.NewGuid().ToString("N") & ".tmp"

        Try
            Dim text = Encoding.UTF8.GetBytes(record.ToString(SaveOptions.DisableFormatting))
            ' The plaintext limit matches the one ReadRecord accepts, so every record written here
            ' can be read back.
            If text.Length > MaxSize Then Throw New InvalidDataException("This return exceeds the protected history size limit.")
            Dim encrypted = ProtectedData.Protect(text, Nothing, DataProtectionScope.CurrentUser)

            Using stream As New FileStream(temporary, FileMode.CreateNew, FileAccess.Write, FileShare.None)
                stream.Write(encrypted, 0, encrypted.Length)
                stream.Flush(True)
            End Using

            If create Then
                File.Move(temporary, destination)
            Else
                File.Replace(temporary, destination, Nothing)
            End If
        Finally
            If File.Exists(temporary) Then File.Delete(temporary)
        End Try
    End Sub

    ''' <summary>
    ''' Two records are the same filing when tax month, UTR, AO reference, both employer keys and
    ''' environment all match, ignoring case. A missing attribute equals only another missing one.
    ''' </summary>
    Private Shared Function SameFiling(a As XElement, b As XElement) As Boolean
        Return {"period", "utr", "ao", "officeNumber", "officeRef", "environment"}.All(Function(k) String.Equals(CStr(a.Attribute(k)), CStr(b.Attribute(k)), StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>
    ''' Lists earlier attempts for the same filing, newest first, leaving out amendment drafts. If
    ''' any of them is in a state other than Rejected, Not sent or Retry authorised, a new send is
    ''' blocked. For example, one "Outcome unknown" attempt blocks the period until it is resolved.
    ''' </summary>
    Private Shared Function EligiblePrior(directory As String, record As XElement) As List(Of XElement)
        Dim result As List(Of XElement) = ReadAll(directory).Where(Function(r) SameFiling(r, record) AndAlso CStr(r.Attribute("state")) <> "Amendment draft").ToList()
        If result.Any(Function(r) Not {"Rejected", "Not sent", "Retry authorised"}.Contains(CStr(r.Attribute("state")))) Then Throw New InvalidOperationException("There is already a return for this contractor and period. Open CIS return history to check its outcome or prepare an amendment.")
        Return result
    End Function

    ''' <summary>
    ''' Runs the same blocking check as BeginAttempt without writing anything. The result may change
    ''' before BeginAttempt repeats it under the lock.
    ''' </summary>
    Friend Shared Sub RequireAvailableForSend(directory As String, record As XElement)
        EligiblePrior(directory, record)
    End Sub

    ''' <summary>
    ''' Persists a reviewed attempt before it is sent. The state must still be "Outcome unknown",
    ''' and both irmark and senderHash must be present.
    ''' </summary>
    Friend Shared Sub BeginAttempt(directory As String, record As XElement)
        If CStr(record.Attribute("state")) <> "Outcome unknown" OrElse String.IsNullOrWhiteSpace(CStr(record.Attribute("irmark"))) OrElse String.IsNullOrWhiteSpace(CStr(record.Attribute("senderHash"))) Then Throw New InvalidDataException("Review the contractor and calculate the IRmark before filing.")

        IO.Directory.CreateDirectory(directory)
        ' The lock file is opened with FileShare.None, which serialises history writers across
        ' processes. A second writer gets an IOException instead of interleaving its check and
        ' write with this one.
        Using Lock As New FileStream(Path.Combine(directory, "history.lock"), FileMode.OpenOrCreate, FileAccess.Write, FileShare.None)
            Dim prior = EligiblePrior(directory, record)
            ' retryOf points to the newest permitted prior attempt, which is first because ReadAll
            ' sorts newest first.
            If prior.Count > 0 Then record.SetAttributeValue("retryOf", CStr(prior(0).Attribute("id")))
            WriteRecord(directory, record, True)
        End Using
    End Sub

    ''' <summary>
    ''' Accepts 1 to 64 letters, digits, underscores or hyphens. \A and \z anchor the whole string,
    ''' so a trailing newline is rejected; "$" would allow one.
    ''' </summary>
    Friend Shared Function ValidReference(value As String) As Boolean
        Return Regex.IsMatch(If(value, ""), "\A[A-Za-z0-9_-]{1,64}\z", RegexOptions.CultureInvariant)
    End Function

    ''' <summary>
    ''' Checks that a gateway reply belongs to a CIS300 submission and returns its MessageDetails.
    ''' The qualifier must be acknowledgement, response or error. There may be at most one
    ''' CorrelationID, in the envelope namespace. Pass an empty expectedCorrelation on the first
    ''' reply to skip the match.
    ''' </summary>
    Friend Shared Function ResponseDetails(response As XDocument, expectedCorrelation As String) As XElement
        Dim root = response.Root
        If root Is Nothing OrElse root.Name <> Gov + "GovTalkMessage" Then Throw New InvalidDataException("The reply is not a GovTalk submission message.")

        Dim details = GovOne(GovOne(root, "Header"), "MessageDetails")
        MatchValue(GovOne(details, "Class").Value, ReturnClass, "reply class")
        MatchValue(GovOne(details, "Function").Value, "submit", "reply operation")

        Dim kind = GovOne(details, "Qualifier").Value
        If Not {"acknowledgement", "response", "error"}.Contains(kind) Then Throw New InvalidDataException("The reply has an unexpected qualifier.")

        Dim correlations = details.Elements().Where(Function(n) n.Name.LocalName = "CorrelationID").ToArray()
        If correlations.Length > 1 OrElse (correlations.Length = 1 AndAlso correlations(0).Name <> Gov + "CorrelationID") Then Throw New InvalidDataException("The reply has ambiguous correlation details.")
        Dim supplied = If(correlations.Length = 0, "", correlations(0).Value)
        ' A reference may be absent only when an error arrives with no supplied reference and none
        ' was expected. Every other case needs a valid one: an acknowledgement to a first send,
        ' for instance, must carry a valid CorrelationID.
        If kind <> "error" OrElse supplied <> "" OrElse expectedCorrelation <> "" Then
            If Not ValidReference(supplied) Then Throw New InvalidDataException("The reply has no valid HMRC request reference.")
        End If

        ' Matched with case-sensitive comparison. Update and PersistInitialAcknowledgement later
        ' compare stored references without regard to case.
        If expectedCorrelation <> "" AndAlso Not String.Equals(supplied, expectedCorrelation, StringComparison.Ordinal) Then Throw New InvalidDataException("The reply does not match the original HMRC request reference.")

        Return details
    End Function

    ''' <summary>
    ''' Returns the poll wait in seconds, never less than fallback. PollInterval 10 with fallback 30
    ''' gives 30, and 60 with fallback 30 gives 60. A missing, signed or non-positive interval gives
    ''' Max(1, fallback).
    ''' </summary>
    Friend Shared Function PollDelay(details As XElement, fallback As Integer) As Integer
        Dim endpoint = details.Element(Gov + "ResponseEndPoint")
        Dim seconds As Integer
        If endpoint Is Nothing OrElse Not Integer.TryParse(CStr(endpoint.Attribute("PollInterval")), NumberStyles.None, CultureInfo.InvariantCulture, seconds) OrElse seconds <= 0 Then Return Math.Max(1, fallback)
        ' 2,147,483 seconds is the largest value whose millisecond count stays within
        ' Int32.MaxValue.
        If seconds > 2147483 Then Throw New InvalidDataException("HMRC specified a polling interval too large for the timer.")

        Return Math.Max(seconds, fallback)
    End Function

    ''' <summary>
    ''' Returns a child's text only when there is exactly one child with that local name, it is in
    ''' the row's own namespace, and it has no child elements. Otherwise it returns "". Callers
    ''' treat "" as an invalid member.
    ''' </summary>
    Private Shared Function ErrorMember(row As XElement, name As String) As String
        Dim member = row.Elements().Where(Function(element) element.Name.LocalName = name).Take(2).ToArray()
        Return If(member.Length = 1 AndAlso member(0).Name = row.Name.Namespace + name AndAlso Not member(0).HasElements, member(0).Value, "")
    End Function

    ''' <summary>
    ''' A reply counts as an error when its qualifier is "error", when GovTalkDetails holds
    ''' GovTalkErrors, or when Body holds an ErrorResponse. Elements are matched by local name for
    ''' the latter two.
    ''' </summary>
    Friend Shared Function HasErrors(response As XDocument) As Boolean
        Dim root = response.Root
        If GovOne(GovOne(GovOne(root, "Header"), "MessageDetails"), "Qualifier").Value <> "error" Then
            If Not GovOne(root, "GovTalkDetails").Elements().Any(Function(n) n.Name.LocalName = "GovTalkErrors") Then Return GovOne(root, "Body").Elements().Any(Function(n) n.Name.LocalName = "ErrorResponse")
        End If
        Return True
    End Function

    Friend Shared Function ErrorCodes(response As XDocument) As String
        Dim gateway = GovOne(response.Root, "GovTalkDetails").Elements(Gov + "GovTalkErrors").Elements(Gov + "Error")
        Dim business = GovOne(response.Root, "Body").Elements(BusinessErrorNs + "ErrorResponse").Elements(BusinessErrorNs + "Error")
        ' Lists up to 12 distinct numeric error codes, gateway errors before business errors,
        ' joined with ", ". Codes that are blank or not purely digits are dropped.
        Return String.Join(", ", gateway.Concat(business).Select(Function(n) ErrorMember(n, "Number")).Where(Function(code) Regex.IsMatch(code, "\A[0-9]{1,8}\z")).Distinct(StringComparer.Ordinal).Take(12))
    End Function

    Private Shared ReadOnly BusinessErrorNs As XNamespace = "http://www.govtalk.gov.uk/CM/errorresponse"
    ''' <summary>
    ''' These gateway codes count as confirmed rejections of a first send. ConsistentBusinessBody
    ''' refuses any of them appearing as a business error.
    ''' </summary>
    Private Shared ReadOnly InitialGatewayCodes() As String = {"1001", "1002", "1046", "1047"}

    ''' <summary>
    ''' True when the element has non-whitespace text directly inside it, outside any child element.
    ''' </summary>
    Private Shared Function HasDirectText(node As XElement) As Boolean
        Return node.Nodes().OfType(Of XText)().Any(Function(t) Not String.IsNullOrWhiteSpace(t.Value))
    End Function

    ''' <summary>
    ''' Checks the reply body that must accompany a 3001 rejection. It must be empty, or hold
    ''' exactly one ErrorResponse whose children are only Application and at least one Error. Each
    ''' Error needs a RaisedBy, Type "business", only the listed children, and any Number must be
    ''' numeric and outside the reserved codes.
    ''' </summary>
    Private Shared Function ConsistentBusinessBody(body As XElement) As Boolean
        If HasDirectText(body) Then Return False
        If Not body.HasElements Then Return True

        Dim response = body.Elements().Take(2).ToArray()
        If response.Length <> 1 OrElse response(0).Name <> BusinessErrorNs + "ErrorResponse" OrElse HasDirectText(response(0)) Then Return False
        Dim [structure] = response(0)
        Dim applicationName = BusinessErrorNs + "Application"
        Dim errorName = BusinessErrorNs + "Error"
        If [structure].Elements().Any(Function(n) n.Name <> applicationName AndAlso n.Name <> errorName) OrElse Not [structure].Elements(errorName).Any() Then Return False

        For Each errorElement In [structure].Elements(errorName)
            If HasDirectText(errorElement) OrElse
               String.IsNullOrWhiteSpace(ErrorMember(errorElement, "RaisedBy")) OrElse
               ErrorMember(errorElement, "Type") <> "business" OrElse
               errorElement.Elements().Any(Function(n) n.Name.Namespace <> BusinessErrorNs OrElse Not {"RaisedBy", "Number", "Type", "Text", "Location", "Application"}.Contains(n.Name.LocalName)) Then Return False

            If errorElement.Elements(BusinessErrorNs + "Number").Any() Then
                Dim code = ErrorMember(errorElement, "Number")
                If Not Regex.IsMatch(code, "\A[0-9]{1,8}\z") OrElse InitialGatewayCodes.Contains(code) OrElse {"2000", "2005", "3000", "3001"}.Contains(code) Then Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Returns the confirmed rejection codes, or "" when the reply does not prove the return was
    ''' refused. Non-2xx statuses, structural mismatches and any InvalidDataException all give "". A
    ''' first-send reply whose rows are all Gateway fatal 1001 and 1046 gives "1001, 1046".
    ''' </summary>
    Friend Shared Function Rejection(response As XDocument, initial As Boolean, expectedCorrelation As String, httpStatus As Integer) As String
        ' AndAlso binds tighter than OrElse. A poll reply is therefore judged only when its
        ' expected reference is itself valid.
        If httpStatus < 200 OrElse httpStatus >= 300 OrElse Not initial AndAlso Not ValidReference(expectedCorrelation) Then Return ""

        Try
            Dim details = ResponseDetails(response, If(initial, "", expectedCorrelation))
            ' Even a first-send rejection must carry a valid CorrelationID. If it is missing,
            ' GovOne throws and the Catch returns "".
            If GovOne(details, "Class").Value <> ReturnClass OrElse
               GovOne(details, "Qualifier").Value <> "error" OrElse
               Not ValidReference(GovOne(details, "CorrelationID").Value) Then Return ""

            Dim errors = GovOne(GovOne(response.Root, "GovTalkDetails"), "GovTalkErrors")
            Dim body = GovOne(response.Root, "Body")
            Dim errorRows = errors.Elements().ToList()
            If errorRows.Count = 0 OrElse HasDirectText(errors) OrElse errorRows.Any(Function(row) row.Name <> Gov + "Error") Then Return ""

            Dim codes As New List(Of String)
            For Each row In errorRows
                Dim raised = ErrorMember(row, "RaisedBy")
                Dim type = ErrorMember(row, "Type")
                Dim code = ErrorMember(row, "Number")
                If HasDirectText(row) Then Return ""
                ' First sends accept only Gateway fatal rows with the listed codes. Poll replies
                ' accept only Department rows with either 3000 fatal or 3001 business. Any other
                ' row means the outcome is not confirmed.
                If initial Then
                    If Not (String.Equals(raised, "Gateway", StringComparison.OrdinalIgnoreCase) AndAlso
                            type = "fatal" AndAlso
                            InitialGatewayCodes.Contains(code)) Then Return ""
                ElseIf Not String.Equals(raised, "Department", StringComparison.OrdinalIgnoreCase) OrElse
                       Not ((code = "3000" AndAlso type = "fatal") OrElse
                            (code = "3001" AndAlso type = "business")) Then
                    Return ""
                End If
                If Not codes.Contains(code) Then codes.Add(code)
            Next

            ' A poll reply must reduce to a single distinct code. Repeats of the same code are
            ' allowed.
            If Not initial AndAlso codes.Count <> 1 Then Return ""
            ' Only 3001 may come with a business error body, and that body must pass
            ' ConsistentBusinessBody. The other accepted cases require an entirely empty Body.
            If Not initial AndAlso codes(0) = "3001" Then
                If Not ConsistentBusinessBody(body) Then Return ""
            ElseIf body.HasElements OrElse HasDirectText(body) Then
                Return ""
            End If
            Return String.Join(", ", codes)
        Catch ex As InvalidDataException
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Checks that a SuccessResponse is the receipt for this submission. IRmarkReceipt and Message
    ''' must be in the success namespace, and Message must hold text. The signature elements must be
    ''' in the XML-DSig namespace, and SignatureValue must hold text. DigestValue, trimmed, must
    ''' equal the irmark exactly.
    ''' </summary>
    Friend Shared Sub CheckReceiptBody(success As XElement, irmark As String)
        If success.Name <> SuccessNs + "SuccessResponse" OrElse String.IsNullOrWhiteSpace(irmark) Then Throw New InvalidDataException("A matching HMRC success receipt is required.")

        Dim acknowledgement = One(success, "IRmarkReceipt")
        Dim message = One(acknowledgement, "Message")
        Dim signature = One(acknowledgement, "Signature")
        Dim signedInfo = One(signature, "SignedInfo")
        Dim reference = One(signedInfo, "Reference")
        Dim digest = One(reference, "DigestValue")
        Dim signatureValue = One(signature, "SignatureValue")
        If acknowledgement.Name.Namespace = SuccessNs AndAlso
           message.Name.Namespace = SuccessNs AndAlso
           Not String.IsNullOrWhiteSpace(message.Value) AndAlso
           Not {signature, signedInfo, reference, digest, signatureValue}.Any(Function(n) n.Name.Namespace <> SignatureNs) AndAlso
           Not String.IsNullOrWhiteSpace(signatureValue.Value) AndAlso
           String.Equals(digest.Value.Trim(), irmark, StringComparison.Ordinal) Then Return

        Throw New InvalidDataException("The receipt does not identify the IRmark of this submission.")
    End Sub

    ''' <summary>
    ''' Gets the final receipt from a poll reply. An acknowledgement with an empty Body returns
    ''' Nothing, meaning processing continues. Only a "response" whose Body has exactly one child, a
    ''' valid SuccessResponse, returns a receipt. Error replies and anything else throw.
    ''' </summary>
    Friend Shared Function ReceiptFor(response As XDocument, correlation As String, irmark As String) As XElement
        If Not ValidReference(correlation) Then Throw New InvalidDataException("The original HMRC request reference is missing.")

        Dim details = ResponseDetails(response, correlation)
        If HasErrors(response) Then Throw New InvalidDataException("HMRC returned an error instead of a filing receipt.")
        Dim body = GovOne(response.Root, "Body")
        If Field(details, "Qualifier") = "acknowledgement" AndAlso Not body.HasElements Then Return Nothing
        If Field(details, "Qualifier") <> "response" OrElse body.Elements().Count <> 1 Then Throw New InvalidDataException("The reply does not contain one final CIS300 receipt.")

        Dim result = One(body, "SuccessResponse")
        CheckReceiptBody(result, irmark)

        ' A detached copy is returned, so storing it cannot move nodes out of the reply document.
        Return New XElement(result)
    End Function

    ''' <summary>
    ''' Overwrites the caller's in-memory record with the saved version, so callers see exactly what
    ''' is on disk.
    ''' </summary>
    Private Shared Sub RefreshSnapshot(record As XElement, saved As XElement)
        record.ReplaceAttributes(saved.Attributes())
        record.ReplaceNodes(saved.Nodes())
    End Sub

    ''' <summary>
    ''' Records a gateway outcome on a saved attempt, under the history lock. Allowed target states
    ''' are Acknowledged, Accepted and Rejected. Saved Accepted or Rejected outcomes are final, and
    ''' repeating the same outcome only refreshes the caller's copy. Because the saved copy comes
    ''' from ReadRecord, any acknowledgement recovered from a sidecar is written back with this
    ''' update.
    ''' </summary>
    Friend Shared Sub Update(directory As String, record As XElement, state As String, Optional correlation As String = Nothing, Optional receipt As XElement = Nothing, Optional reason As String = Nothing)
        Using Lock As New FileStream(Path.Combine(directory, "history.lock"), FileMode.OpenOrCreate, FileAccess.Write, FileShare.None)
            Dim saved = ReadRecord(RecordPath(directory, record))
            Dim current = CStr(saved.Attribute("state"))
            If HasAcknowledgementConflict(saved) Then Throw New InvalidOperationException("Support must review the protected acknowledgement before this filing can be changed.")

            ' The caller's record must match the saved filing, Gateway user and IRmark. Drafts,
            ' unsent attempts and authorised retries cannot receive gateway outcomes.
            If Not SameFiling(saved, record) OrElse {"Amendment draft", "Not sent", "Retry authorised"}.Contains(current) OrElse
                Not {"Acknowledged", "Accepted", "Rejected"}.Contains(state) OrElse
                Not String.Equals(CStr(saved.Attribute("senderHash")), CStr(record.Attribute("senderHash")), StringComparison.Ordinal) OrElse
                Not String.Equals(CStr(saved.Attribute("irmark")), CStr(record.Attribute("irmark")), StringComparison.Ordinal) Then Throw New InvalidOperationException("This update does not match the saved submission.")
            Dim existing = CStr(saved.Attribute("correlation"))
            If correlation IsNot Nothing Then
                ' Once a reference is stored, later updates must carry the same one, ignoring
                ' case.
                If Not ValidReference(correlation) OrElse (existing <> "" AndAlso Not String.Equals(correlation, existing, StringComparison.OrdinalIgnoreCase)) Then Throw New InvalidDataException("The HMRC reference differs from this submission.")
            End If

            ' Repeating a final outcome is accepted only if it is identical. An Accepted outcome
            ' must carry the same receipt text, and a Rejected one the same reason.
            If current = "Accepted" OrElse current = "Rejected" Then
                If current <> state Then Throw New InvalidOperationException("The final outcome has already been recorded.")
                If state = "Accepted" Then
                    If receipt Is Nothing OrElse Not ValidReference(correlation) Then Throw New InvalidDataException("A correlated final receipt is required.")
                    ' Single() relies on each Accepted record holding exactly one receipt child,
                    ' as both ways of saving an Accepted record add.
                    Dim savedReceipt = saved.Element("Receipt").Elements().Single()
                    If Not String.Equals(savedReceipt.ToString(SaveOptions.DisableFormatting), receipt.ToString(SaveOptions.DisableFormatting), StringComparison.Ordinal) Then Throw New InvalidOperationException("The final receipt has already been recorded.")
                ElseIf Not String.Equals(CStr(saved.Attribute("reason")), reason, StringComparison.Ordinal) Then
                    Throw New InvalidOperationException("A different final rejection has already been recorded.")
                End If
                RefreshSnapshot(record, saved)
                Return
            End If

            If state = "Acknowledged" AndAlso Not ValidReference(correlation) Then Throw New InvalidDataException("An acknowledgement requires the HMRC reference.")
            ' The poll interval is taken from the caller's record and must be 1 to 2,147,483
            ' seconds, the same limit PollDelay uses.
            If state = "Acknowledged" AndAlso record.Attribute("pollSeconds") IsNot Nothing Then
                Dim saveSeconds As Integer
                If Not Integer.TryParse(CStr(record.Attribute("pollSeconds")), saveSeconds) OrElse saveSeconds < 1 OrElse saveSeconds > 2147483 Then Throw New InvalidDataException("Invalid HMRC polling interval.")
                saved.SetAttributeValue("pollSeconds", saveSeconds)
            End If

            If state = "Accepted" Then
                If receipt Is Nothing OrElse Not ValidReference(correlation) Then Throw New InvalidDataException("A correlated final receipt is required.")
                CheckReceiptBody(receipt, CStr(saved.Attribute("irmark")))
                saved.Add(New XElement("Receipt", New XElement(receipt)))
            ElseIf state = "Rejected" Then
                ' The reason must be one or more 1–8 digit codes separated by ", ", the format
                ' Rejection returns, for example "3001".
                If Not Regex.IsMatch(If(reason, ""), "\A[0-9]{1,8}(, [0-9]{1,8})*\z") Then Throw New InvalidDataException("A confirmed HMRC rejection code is required.")
                saved.SetAttributeValue("reason", reason)
            End If

            If correlation IsNot Nothing Then saved.SetAttributeValue("correlation", correlation)
            saved.SetAttributeValue("state", state)
            WriteRecord(directory, saved, False)
            RefreshSnapshot(record, saved)
        End Using
    End Sub

    ''' <summary>
    ''' Returns the stored IRenvelope inside ReturnBody. It throws unless there is exactly one of
    ''' each.
    ''' </summary>
    Friend Shared Function BodyOf(record As XElement) As XElement
        Return One(One(record, "ReturnBody"), "IRenvelope")
    End Function

    Friend Shared Function Rows(record As XElement) As List(Of XElement)
        Return One(BodyOf(record), "CISreturn").Elements().Where(Function(n) n.Name.LocalName = "Subcontractor").ToList()
    End Function

    ''' <summary>
    ''' Returns the first child with that local name in any namespace, or "" when the row is Nothing
    ''' or has no such child.
    ''' </summary>
    Friend Shared Function Field(row As XElement, name As String) As String
        If row Is Nothing Then Return ""
        Dim found = row.Elements().FirstOrDefault(Function(n) n.Name.LocalName = name)
        Return If(found Is Nothing, "", found.Value)
    End Function

    ''' <summary>
    ''' Saves an unsent amendment of an accepted return as a new record. The original must be
    ''' Accepted with a receipt, and changed must carry the same id. The IRheader and Contractor
    ''' must be unchanged, the edited body must validate, and ReturnHistoryForm.Compare must report
    ''' at least one difference.
    ''' </summary>
    Friend Shared Sub SaveDraft(directory As String, original As XElement, changed As XElement)
        Using Lock As New FileStream(Path.Combine(directory, "history.lock"), FileMode.OpenOrCreate, FileAccess.Write, FileShare.None)
            Dim accepted = ReadRecord(RecordPath(directory, original))
            Dim edited = BodyOf(changed)
            If HasAcknowledgementConflict(accepted) Then Throw New InvalidOperationException("Support must review the protected acknowledgement before an amendment can be prepared.")
            If CStr(accepted.Attribute("state")) <> "Accepted" OrElse accepted.Element("Receipt") Is Nothing OrElse Not SameFiling(accepted, changed) OrElse
               Not String.Equals(CStr(accepted.Attribute("id")), CStr(changed.Attribute("id")), StringComparison.Ordinal) OrElse
               Not XNode.DeepEquals(BodyOf(accepted).Element(Cis + "IRheader"), edited.Element(Cis + "IRheader")) OrElse
               Not XNode.DeepEquals(BodyOf(accepted).Element(Cis + "CISreturn").Element(Cis + "Contractor"), edited.Element(Cis + "CISreturn").Element(Cis + "Contractor")) Then Throw New InvalidOperationException("Select the accepted original for the same contractor and tax month.")

            ValidateBody(edited)
            If ReturnHistoryForm.Compare(accepted, changed).Count = 0 Then Throw New InvalidDataException("The draft contains no changes.")

            Dim parent As String = CStr(accepted.Attribute("id"))
            Dim draft As New XElement(accepted)
            ' The draft starts as a copy of the accepted record, so the filing identity and sender
            ' fingerprint carry over. Only the body and RowMap come from the edit.
            draft.Element("ReturnBody").ReplaceWith(New XElement("ReturnBody", New XElement(edited)))
            draft.Elements("RowMap").Remove()
            If changed.Element("RowMap") IsNot Nothing Then draft.Add(New XElement(changed.Element("RowMap")))
            Dim newContent = BodyOf(draft)
            Dim markElement = newContent.Element(Cis + "IRheader").Element(Cis + "IRmark")
            ' The old IRmark text is cleared, so the draft never holds the mark of the accepted
            ' body.
            If markElement IsNot Nothing Then markElement.Value = ""

            ' If a draft of the same parent already has an identical body and RowMap, nothing is
            ' written. XNode.DeepEquals treats two missing RowMaps as equal.
            If ReadAll(directory).Any(Function(r)
                                          Return CStr(r.Attribute("parent")) = parent AndAlso XNode.DeepEquals(BodyOf(r), newContent) AndAlso XNode.DeepEquals(r.Element("RowMap"), draft.Element("RowMap"))
                                      End Function) Then Return

            draft.SetAttributeValue("parent", parent)
            draft.SetAttributeValue("id", Guid.NewGuid().ToString("N"))
            draft.SetAttributeValue("created", DateTime.UtcNow.ToString("o"))
            draft.SetAttributeValue("state", "Amendment draft")
            ' Setting these attributes to Nothing removes them, together with the receipt below.
            ' The draft keeps no reference, mark, rejection or poll state from the accepted
            ' filing.
            For Each attributeName In {"correlation", "irmark", "reason", "pollSeconds"}
                draft.SetAttributeValue(attributeName, Nothing)
            Next
            draft.Elements("Receipt").Remove()
            WriteRecord(directory, draft, True)
        End Using
    End Sub

    ''' <summary>
    ''' The saved and supplied records must be the same filing, and each of id, irmark and
    ''' senderHash must be non-blank on the saved record and match exactly.
    ''' </summary>
    Private Shared Sub RequireSameAttempt(saved As XElement, supplied As XElement)
        If Not SameFiling(saved, supplied) OrElse Not {"id", "irmark", "senderHash"}.All(Function(name) Not String.IsNullOrWhiteSpace(CStr(saved.Attribute(name))) AndAlso String.Equals(CStr(saved.Attribute(name)), CStr(supplied.Attribute(name)), StringComparison.Ordinal)) Then
            Throw New InvalidOperationException("These details do not match the saved filing attempt.")
        End If
    End Sub

    ''' <summary>
    ''' Only an "Outcome unknown" attempt with no reference and no receipt counts as undecided. Any
    ''' sign of a gateway decision blocks changes that assume no decision exists.
    ''' </summary>
    Private Shared Sub RequireUnconfirmed(record As XElement)
        If CStr(record.Attribute("state")) <> "Outcome unknown" OrElse
            Not String.IsNullOrEmpty(CStr(record.Attribute("correlation"))) OrElse
            record.Element("Receipt") IsNot Nothing Then Throw New InvalidOperationException("This return already has a recorded decision or an HMRC reference. Check its existing outcome.")
    End Sub

    ''' <summary>
    ''' Marks an undecided attempt as never sent, but only for the listed transport reasons.
    ''' Repeating the call with the same reason writes nothing. After the first write,
    ''' RequireUnconfirmed blocks any change of reason, because the state is no longer "Outcome
    ''' unknown".
    ''' </summary>
    Friend Shared Sub MarkNotSent(directory As String, record As XElement, reason As String)
        If Not {"LocalPreparation", "NameResolutionFailure", "ProxyNameResolutionFailure", "ConnectFailure", "SecureChannelFailure", "TrustFailure", "RequestStreamTimeout"}.Contains(reason) Then Throw New InvalidDataException("The transport did not establish that the return was never sent.")

        Using Lock As New FileStream(Path.Combine(directory, "history.lock"), FileMode.OpenOrCreate, FileAccess.Write, FileShare.None)
            Dim saved = ReadRecord(RecordPath(directory, record))
            RequireSameAttempt(saved, record)
            If CStr(saved.Attribute("state")) <> "Not sent" OrElse CStr(saved.Attribute("transportReason")) <> reason Then
                RequireUnconfirmed(saved)
                saved.SetAttributeValue("state", "Not sent")
                saved.SetAttributeValue("transportReason", reason)
                saved.SetAttributeValue("decisionUtc", DateTime.UtcNow.ToString("o", CultureInfo.InvariantCulture))
                WriteRecord(directory, saved, False)
            End If
            RefreshSnapshot(record, saved)
        End Using
    End Sub

    ''' <summary>
    ''' Reads the encrypted ".gsa" acknowledgement sidecar, limited to 16 KiB. Its root must be
    ''' Acknowledgement, it must identify the same attempt as the saved record, and it must hold a
    ''' valid reference. That reference is returned.
    ''' </summary>
    Private Shared Function AcknowledgementReference(acknowledgementFile As String, saved As XElement) As String
        If New FileInfo(acknowledgementFile).Length > 16384L Then Throw New InvalidDataException("The protected acknowledgement exceeds the supported size.")

        Dim bytes = ProtectedData.Unprotect(File.ReadAllBytes(acknowledgementFile), Nothing, DataProtectionScope.CurrentUser)
        Dim document = Parse(Encoding.UTF8.GetString(bytes))
        Dim acknowledgement = document.Root
        If acknowledgement Is Nothing OrElse acknowledgement.Name <> "Acknowledgement" Then Throw New InvalidDataException("The protected acknowledgement does not identify a filing.")
        RequireSameAttempt(saved, acknowledgement)
        Dim existing = CStr(acknowledgement.Attribute("correlation"))
        If Not ValidReference(existing) Then Throw New InvalidDataException("The protected acknowledgement has an invalid reference.")
        Return existing
    End Function

    ''' <summary>
    ''' Exception filter for sidecar reads. These failures mean the evidence exists but cannot be
    ''' trusted, so callers flag it for review instead of failing outright.
    ''' </summary>
    Private Shared Function UnreadableAcknowledgement(ex As Exception) As Boolean
        Return TypeOf ex Is IOException OrElse
               TypeOf ex Is UnauthorizedAccessException OrElse
               TypeOf ex Is CryptographicException OrElse
               TypeOf ex Is InvalidDataException OrElse
               TypeOf ex Is InvalidOperationException OrElse
               TypeOf ex Is XmlException
    End Function

    Friend Shared Function HasAcknowledgementConflict(record As XElement) As Boolean
        Return record IsNot Nothing AndAlso CStr(record.Attribute("acknowledgementConflict")) = "true"
    End Function

    ''' <summary>
    ''' Applies acknowledgement evidence to a freshly read record, in memory only. For example, an
    ''' "Outcome unknown" record with a sidecar holding reference X becomes Acknowledged with X. A
    ''' conflict folder, an unreadable sidecar, or a reference that disagrees with a recorded
    ''' outcome marks the record for review.
    ''' </summary>
    Private Shared Sub RecoverSavedAcknowledgement(recordFile As String, saved As XElement)
        Dim documentState = CStr(saved.Attribute("state"))
        Dim savedReference = CStr(saved.Attribute("correlation"))
        Dim needsReview = Directory.Exists(Path.ChangeExtension(recordFile, ".ack-conflicts"))

        Try
            Dim acknowledgedReference = AcknowledgementReference(Path.ChangeExtension(recordFile, ".gsa"), saved)
            Dim matchesReference = String.Equals(savedReference, acknowledgedReference, StringComparison.OrdinalIgnoreCase)
            ' A stored reference, if any, must equal the sidecar's reference, ignoring case,
            ' before the record is promoted.
            If documentState = "Outcome unknown" AndAlso (savedReference = "" OrElse matchesReference) Then
                saved.SetAttributeValue("state", "Acknowledged")
                If savedReference = "" Then saved.SetAttributeValue("correlation", acknowledgedReference)
            ElseIf Not ({"Acknowledged", "Accepted", "Rejected"}.Contains(documentState) AndAlso matchesReference) Then
                needsReview = True
            End If
        Catch ex As FileNotFoundException
            ' No acknowledgement sidecar exists.
        Catch ex As Exception When UnreadableAcknowledgement(ex)
            needsReview = True
        End Try

        If Not needsReview Then Return
        saved.SetAttributeValue("acknowledgementConflict", "true")
        ' Accepted and Acknowledged records with a valid reference keep their state and only gain
        ' the flag. Other records show the review state, and the original is kept in
        ' recordedState.
        If Not {"Accepted", "Acknowledged"}.Contains(documentState) OrElse Not ValidReference(savedReference) Then
            saved.SetAttributeValue("recordedState", documentState)
            saved.SetAttributeValue("state", "Acknowledgement needs review")
        End If
    End Sub

    ''' <summary>
    ''' Stores the first acknowledgement's reference against an attempt. A refused reference, a
    ''' foreign reference or an already-different outcome throws. If the record cannot be updated
    ''' directly, an encrypted sidecar preserves the reference, and ReadRecord applies it on later
    ''' reads.
    ''' </summary>
    Friend Shared Sub PersistInitialAcknowledgement(directory As String, record As XElement, correlation As String)
        If Not ValidReference(correlation) Then Throw New InvalidDataException("HMRC did not supply a usable filing reference.")

        Dim recordFile = RecordPath(directory, record)
        Dim saved As XElement
        Dim existing As String
        Dim state As String

        Try
            saved = ReadRecord(recordFile)
        Catch ex As IOException When (ex.HResult And &HFFFF) = 32 OrElse (ex.HResult And &HFFFF) = 33
            RequireUnconfirmed(record)
            SaveAcknowledgementCopy(recordFile, record, correlation)
            Throw New IOException("A protected copy of HMRC's acknowledgement was saved while the filing record was in use. Once the record is available, reopen CIS return history to check its status.", ex)
        End Try

        RequireSameAttempt(saved, record)
        existing = CStr(saved.Attribute("correlation"))
        state = CStr(saved.Attribute("state"))
        If existing <> "" AndAlso Not String.Equals(existing, correlation, StringComparison.OrdinalIgnoreCase) Then Throw New InvalidOperationException("The acknowledgement belongs to a different filing.")
        ' A late acknowledgement for an attempt already accepted under a reference changes
        ' nothing.
        If state = "Accepted" AndAlso existing <> "" Then
            RefreshSnapshot(record, saved)
            Return
        End If
        If state <> "Outcome unknown" AndAlso state <> "Acknowledged" Then Throw New InvalidOperationException("This filing has already reached a different outcome.")

        Try
            ' Update receives the freshly read copy, so its checks and snapshot reflect disk
            ' rather than the caller's copy.
            Update(directory, saved, "Acknowledged", correlation)
            RefreshSnapshot(record, saved)
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
            SaveAcknowledgementCopy(recordFile, saved, correlation)
            ' Re-reading applies the sidecar just written, so the caller sees the recovered
            ' Acknowledged state even though the record file was not changed.
            RefreshSnapshot(record, ReadRecord(recordFile))
        End Try
    End Sub

    ''' <summary>
    ''' Writes the encrypted ".gsa" sidecar: the attempt's identity attributes plus the reference.
    ''' If a sidecar with the same reference already exists, it is kept. A different or unreadable
    ''' one sends the new copy to the conflict folder and throws. Finally, recovery is replayed on a
    ''' copy to prove the reference can be restored.
    ''' </summary>
    Private Shared Sub SaveAcknowledgementCopy(recordFile As String, stored As XElement, correlation As String)
        Dim acknowledgement As New XElement("Acknowledgement",
            stored.Attributes().Where(Function(a) {"id", "irmark", "senderHash", "period", "utr", "ao",
                                                    "officeNumber", "officeRef", "environment"}.Contains(a.Name.LocalName)).
                               Select(Function(a) New XAttribute(a)))
        acknowledgement.SetAttributeValue("correlation", correlation)
        Dim protectedBytes = ProtectedData.Protect(Encoding.UTF8.GetBytes(
            acknowledgement.ToString(SaveOptions.DisableFormatting)), Nothing, DataProtectionScope.CurrentUser)
        Dim path2 = Path.ChangeExtension(recordFile, ".gsa")
        Dim temporary = path2 & "." & Guid.NewGuid().ToString("N") & ".tmp"
        Try
            Using stream As New FileStream(temporary, FileMode.CreateNew, FileAccess.Write, FileShare.None)
                stream.Write(protectedBytes, 0, protectedBytes.Length)
                stream.Flush(True)
            End Using
            Try
                ' File.Move does not overwrite, so an existing sidecar makes it fail. That case is
                ' handled below rather than overwriting the existing evidence.
                File.Move(temporary, path2)
            Catch ex As IOException When File.Exists(path2)
                Dim existing As String
                Try
                    existing = AcknowledgementReference(path2, stored)
                Catch inner As Exception When UnreadableAcknowledgement(inner)
                    existing = Nothing
                End Try
                If Not String.Equals(existing, correlation, StringComparison.OrdinalIgnoreCase) Then
                    Dim conflictFolder = Path.ChangeExtension(recordFile, ".ack-conflicts")
                    Directory.CreateDirectory(conflictFolder)
                    ' Conflicting evidence is moved aside under a random name, never deleted. The
                    ' folder's presence marks the record for review on every later read.
                    File.Move(temporary, Path.Combine(conflictFolder, Guid.NewGuid().ToString("N") & ".gsa"))
                    Throw New InvalidOperationException("The protected acknowledgement evidence needs Support review. Keep the complete filing history folder.")
                End If
            End Try
            Dim recovered = New XElement(stored)
            RecoverSavedAcknowledgement(recordFile, recovered)
            ' The check fails if the stored state conflicts with the sidecar, such as a Rejected
            ' record, or if the recovered reference differs.
            If HasAcknowledgementConflict(recovered) OrElse
                Not String.Equals(CStr(recovered.Attribute("correlation")),
                                  correlation, StringComparison.OrdinalIgnoreCase) Then
                Throw New InvalidOperationException("Preserve the HMRC reference. The acknowledgement could not be recovered.")
            End If
        Finally
            If File.Exists(temporary) Then File.Delete(temporary)
        End Try
    End Sub

    ''' <summary>
    ''' Records a final receipt collected from the gateway queue. An existing record moves to
    ''' Accepted through Update. If no local record exists, the caller's record is saved directly as
    ''' Accepted with source "HMRC queue", under the lock and only when no other active filing
    ''' exists for the period.
    ''' </summary>
    Friend Shared Sub SaveMatchedQueueReceipt(directory As String, record As XElement, correlation As String, reply As XDocument)
        Dim receipt = ReceiptFor(reply, correlation, CStr(record.Attribute("irmark")))
        If receipt Is Nothing Then Throw New InvalidDataException("HMRC is still processing this conversation. Only a final receipt can establish a match.")

        If File.Exists(RecordPath(directory, record)) Then
            Update(directory, record, "Accepted", correlation, receipt)
            Return
        End If

        IO.Directory.CreateDirectory(directory)
        Using Lock As New FileStream(Path.Combine(directory, "history.lock"), FileMode.OpenOrCreate, FileAccess.Write, FileShare.None)
            ' Rejected, unsent, retry-authorised and draft records for the same filing do not
            ' block this. Any other record does.
            If ReadAll(directory).Any(Function(other) SameFiling(other, record) AndAlso Not {"Rejected", "Not sent", "Retry authorised", "Amendment draft"}.Contains(CStr(other.Attribute("state")))) Then Throw New InvalidOperationException("A return for this contractor and period is already in local history. Open that return to collect its receipt.")
            RequireUnconfirmed(record)
            If String.IsNullOrWhiteSpace(CStr(record.Attribute("senderHash"))) Then Throw New InvalidDataException("Check the original filing profile before recovering the receipt.")
            Dim recovered = New XElement(record)
            recovered.SetAttributeValue("state", "Accepted")
            recovered.SetAttributeValue("source", "HMRC queue")
            recovered.SetAttributeValue("correlation", correlation)
            recovered.Add(New XElement("Receipt", New XElement(receipt)))
            WriteRecord(directory, recovered, True)
            RefreshSnapshot(record, recovered)
        End Using
    End Sub

    ''' <summary>
    ''' Exports an accepted receipt as plain, unencrypted XML. The saved record is re-read and its
    ''' receipt checked again against the saved IRmark. Only filing identity, reference and IRmark
    ''' are copied into the export, never the sender fingerprint.
    ''' </summary>
    Friend Shared Sub ExportReceipt(directory As String, record As XElement, destination As String)
        If String.Equals(Path.GetExtension(destination), ".xml", StringComparison.OrdinalIgnoreCase) = False Then Throw New InvalidDataException("Choose an XML file for the receipt copy.")
        Dim saved = ReadRecord(RecordPath(directory, record))
        RequireSameAttempt(saved, record)
        If CStr(saved.Attribute("state")) <> "Accepted" OrElse Not ValidReference(CStr(saved.Attribute("correlation"))) OrElse saved.Element("Receipt") Is Nothing Then Throw New InvalidOperationException("A final accepted receipt is required before exporting a copy.")

        Dim receipt = One(saved.Element("Receipt"), "SuccessResponse")
        CheckReceiptBody(receipt, CStr(saved.Attribute("irmark")))
        Dim export As New XElement("CisReceiptExport",
            New XAttribute("formatVersion", "1"),
            saved.Attributes().Where(Function(a) {"company", "utr", "ao", "officeNumber", "officeRef", "period",
                                                  "environment", "correlation", "irmark"}.Contains(a.Name.LocalName)).
                               Select(Function(a) New XAttribute(a)),
            New XElement(receipt))
        Dim fullPath = Path.GetFullPath(destination)
        ' The temporary file is created in the destination folder, so the final Replace or Move
        ' stays on one volume.
        Dim temporary = Path.Combine(Path.GetDirectoryName(fullPath), Guid.NewGuid().ToString("N") & ".tmp")
        Try
            Using stream As New FileStream(temporary, FileMode.CreateNew, FileAccess.Write, FileShare.None)
                export.Save(stream, SaveOptions.DisableFormatting)
                stream.Flush(True)
            End Using
            ' File.Replace needs an existing target and File.Move needs none, so an existing file
            ' is replaced and a new one is created.
            If File.Exists(fullPath) Then File.Replace(temporary, fullPath, Nothing) Else File.Move(temporary, fullPath)
        Finally
            If File.Exists(temporary) Then File.Delete(temporary)
        End Try
    End Sub

    ''' <summary>
    ''' Lets a new attempt follow one whose outcome is unknown, once the gateway has confirmed it
    ''' never received the return. The case number must be 1–12 digits. The adviser must be 1–100
    ''' characters after trimming, and the source one of two listed values. The evidence must be at
    ''' least 12 characters trimmed, at most 500 overall, and contain no control characters.
    ''' </summary>
    Friend Shared Sub AuthoriseSupportedRetry(directory As String, record As XElement, caseNumber As String, adviser As String, source As String, evidence As String)
        If Not Regex.IsMatch(If(caseNumber, ""), "\A[0-9]{1,12}\z") OrElse
           String.IsNullOrWhiteSpace(adviser) OrElse adviser.Trim().Length > 100 OrElse
           Not {"HMRC CIS helpline", "Written HMRC confirmation"}.Contains(source) OrElse
           String.IsNullOrWhiteSpace(evidence) OrElse evidence.Trim().Length < 12 OrElse
           evidence.Length > 500 OrElse evidence.Any(AddressOf Char.IsControl) Then Throw New InvalidDataException("Record the support case, adviser and HMRC confirmation that this contractor’s return for the period was never received.")

        Using Lock As New FileStream(Path.Combine(directory, "history.lock"), FileMode.OpenOrCreate, FileAccess.Write, FileShare.None)
            Dim saved = ReadRecord(RecordPath(directory, record))
            RequireSameAttempt(saved, record)
            RequireUnconfirmed(saved)
            ' Every other active attempt for the same filing must already be resolved. The
            ' authorised attempt itself is left out of this check by its id.
            If ReadAll(directory).Any(Function(other) SameFiling(other, saved) AndAlso CStr(other.Attribute("id")) <> CStr(saved.Attribute("id")) AndAlso Not {"Rejected", "Not sent", "Retry authorised", "Amendment draft"}.Contains(CStr(other.Attribute("state")))) Then Throw New InvalidOperationException("Another filing for this contractor and period also needs to be resolved.")

            ' In EligiblePrior, "Retry authorised" counts as a permitted prior state, so
            ' BeginAttempt can then save a new attempt whose retryOf points here.
            saved.SetAttributeValue("state", "Retry authorised")
            saved.Add(New XElement("SupportDecision",
                New XAttribute("utc", DateTime.UtcNow.ToString("o", CultureInfo.InvariantCulture)),
                New XAttribute("case", caseNumber),
                New XAttribute("adviser", adviser.Trim()),
                New XAttribute("source", source),
                New XElement("Evidence", evidence.Trim())))
            WriteRecord(directory, saved, False)
            RefreshSnapshot(record, saved)
        End Using
    End Sub
End Class
