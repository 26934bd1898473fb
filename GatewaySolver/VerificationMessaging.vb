Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Xml

Friend NotInheritable Class VerificationBatch
    Friend Const MessageClass As String = "IR-CIS-VERIFY"
    Private Shared ReadOnly Identifiers As String() = {"UTR", "WorksRef", "NINO", "CRN", "PartnershipUTR"}
    ''' <summary>
    ''' actions and submitted are parallel arrays indexed by the order of Subcontractor elements
    ''' in the request, and that index is the position every other method uses.
    ''' </summary>
    Private ReadOnly contractorUTR As String, accountsOffice As String, actions As String(), submitted As Dictionary(Of String, String)()
    ''' <summary>
    ''' Maps "Field|value" (case-insensitive) to the ascending list of submitted positions
    ''' carrying that value. Every field of every row is indexed, including names and
    ''' partnership details.
    ''' </summary>
    Private ReadOnly byIdentity As New Dictionary(Of String, List(Of Integer))(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' correlation stays Nothing until Acknowledge succeeds, and delaySeconds stays 0 until a
    ''' positive PollInterval arrives. completed turns True once a poll reply is fully matched,
    ''' and saved once the save callback succeeds. The expected order is New, Acknowledge,
    ''' ReadPoll until it returns results, then SaveBeforeDelete.
    ''' </summary>
    Private correlation As String, delaySeconds As Integer, completed As Boolean, saved As Boolean

    Friend Sub New(ByVal request As XElement)
        Dim contractor = Child(request, "Contractor")
        contractorUTR = Value(contractor, "UTR") : accountsOffice = Value(contractor, "AOref")
        ' Value returns "" for a missing or blank element, so absent and empty references are
        ' rejected alike.
        If contractorUTR.Length = 0 OrElse accountsOffice.Length = 0 Then Throw New InvalidDataException("Enter the contractor's UTR and Accounts Office reference before requesting verification.")

        Dim subcontractors = Children(request, "Subcontractor").ToArray()
        actions = subcontractors.Select(Function(row) Value(row, "Action")).ToArray()
        submitted = subcontractors.Select(AddressOf Identity).ToArray()
        If submitted.Length = 0 Then Throw New InvalidDataException("Select Match or Verify for at least one subcontractor.")
        ' Positions are visited in ascending order, so each list in byIdentity comes out
        ' sorted. CandidateRows relies on this for BinarySearch.
        For position = 0 To submitted.Length - 1
            For Each field In submitted(position)
                Dim key As String = field.Key & "|" & field.Value
                Dim positions As List(Of Integer) = Nothing
                If Not byIdentity.TryGetValue(key, positions) Then
                    positions = New List(Of Integer)
                    byIdentity.Add(key, positions)
                End If
                positions.Add(position)
            Next
        Next
        ' Two entries with the same UTR, NINO or CRN clash only under the same partnership
        ' UTR. A null partnership joins as an empty string, and ChrW(31) keeps the parts from
        ' running together.
        Dim seen = New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        For position = 0 To submitted.Length - 1
            Dim row = submitted(position), partnership As String = Nothing
            row.TryGetValue("PartnershipUTR", partnership)
            For Each name In {"UTR", "NINO", "CRN"}
                Dim identifier As String = Nothing
                If row.TryGetValue(name, identifier) Then
                    Dim key As String = String.Join(ChrW(31), {name, identifier, partnership})
                    Dim firstPosition As Integer
                    If seen.TryGetValue(key, firstPosition) Then Throw DuplicateEntries(firstPosition, position)
                    seen.Add(key, position)
                End If
            Next
            ' Each submitted row is matched against the index with the same rules applied to
            ' replies. If a row cannot single itself out, its reply could never be placed. For
            ' example, two rows identified only by TradingName "Acme" give candidates {0, 1},
            ' and the error names entries 1 and 2.
            Dim candidates = CandidateRows(row)
            If candidates.Count = 0 Then Throw New InvalidDataException("Selected entry " & CStr(position + 1) & " needs an identifier, a trading name or a full personal name so its reply can be matched.")
            If candidates.Count > 1 Then
                Dim otherPosition = candidates.First()
                ' The candidate set always contains the row's own position, because all its
                ' fields were indexed there, so the other row is whichever element is not
                ' position.
                Throw DuplicateEntries(position, If(otherPosition <> position, otherPosition, candidates.Skip(1).First()))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Positions are reported one-based and in ascending order whichever argument is larger.
    ''' </summary>
    Private Shared Function DuplicateEntries(ByVal first As Integer, ByVal second As Integer) As InvalidDataException
        Return New InvalidDataException("Selected entries " & CStr(Math.Min(first, second) + 1) & " and " & CStr(Math.Max(first, second) + 1) & " cannot be distinguished as separate subcontractors. Correct their identifiers or select the subcontractor once.")
    End Function

    Friend ReadOnly Property CorrelationID As String
        Get
            Return correlation
        End Get
    End Property

    Friend ReadOnly Property PollIntervalSeconds As Integer
        Get
            Return delaySeconds
        End Get
    End Property

    Friend Sub Acknowledge(ByVal xml As String)
        If correlation IsNot Nothing Then Throw New InvalidDataException("This verification already has an acknowledgement.")
        ' Only a "submit" reply of the verification class can be acknowledged. ReadDetails has
        ' already thrown if the envelope carries any error.
        Dim details = ReadDetails(ReadEnvelope(xml), "submit"), returned = Value(details, "CorrelationID")
        If Not IsAcknowledgement(details) OrElse returned.Length = 0 Then Throw New InvalidDataException("HMRC did not acknowledge this verification. Its outcome is unknown.")
        correlation = returned : SetPollInterval(details)
    End Sub

    Friend Function ReadPoll(ByVal xml As String) As VerificationResult()
        Dim envelope = ReadEnvelope(xml), details = ReadDetails(envelope, "submit")
        CheckCorrelation(details)
        ' An acknowledgement means the results are not ready. Nothing is returned, and the
        ' poll interval is refreshed from the reply.
        If IsAcknowledgement(details) Then SetPollInterval(details) : Return Nothing
        If Value(details, "Qualifier") <> "response" Then Throw New InvalidDataException("Unexpected HMRC verification response.")

        Dim data = Child(Child(envelope, "Body"), "SuccessResponse"), response = Child(Child(data, "ResponseData"), "CISresponse")
        Dim contractor = Child(response, "Contractor")
        ' Contractor UTR and Accounts Office reference must both equal the submitted values,
        ' ignoring case.
        If contractor Is Nothing OrElse Not Same(contractorUTR, Value(contractor, "UTR")) OrElse Not Same(accountsOffice, Value(contractor, "AOref")) Then Throw New InvalidDataException("The reply does not identify the contractor in this verification.")

        Dim rows = Children(response, "Subcontractor").ToArray()
        ' The equal count together with the duplicate check below means every submitted
        ' position receives exactly one result, so no slot in results is left Nothing.
        If rows.Length <> submitted.Length Then Throw New InvalidDataException("The number of subcontractor results differs from the number submitted.")
        Dim results = New VerificationResult(submitted.Length - 1) {}
        For Each row In rows
            Dim position = FindRow(Identity(row))
            If results(position) IsNot Nothing Then Throw New InvalidDataException("HMRC returned two results for the same submitted row.")
            results(position) = New VerificationResult(actions(position), Value(row, "Matched"), Value(row, "TaxTreatment"), Value(row, "VerificationNumber"))
        Next
        ' completed is set only after every row has matched and validated. An exception
        ' anywhere above leaves it unchanged.
        completed = True
        Return results
    End Function

    Friend ReadOnly Property ResultsSaved As Boolean
        Get
            Return saved
        End Get
    End Property

    ''' <summary>
    ''' Results are persisted before the delete is sent, and a False from saveResults stops
    ''' without deleting. saved is set before the delete reply is checked, so if that reply is
    ''' rejected, a second call throws instead of saving again.
    ''' </summary>
    Friend Function SaveBeforeDelete(ByVal saveResults As Func(Of Boolean), ByVal sendDelete As Func(Of String)) As Boolean
        If Not completed Then Throw New InvalidDataException("Verification results have not been matched.")
        If saved Then Throw New InvalidDataException("This verification has already been saved.")
        If Not saveResults.Invoke() Then Return False
        saved = True : CheckDelete(sendDelete.Invoke()) : Return True
    End Function

    ''' <summary>
    ''' CheckDelete can also be called directly with a delete reply. The reply must carry the
    ''' same correlation ID and a "response" qualifier.
    ''' </summary>
    Friend Sub CheckDelete(ByVal xml As String)
        If Not completed Then Throw New InvalidDataException("Verification results have not been matched.")
        Dim details = ReadDetails(ReadEnvelope(xml), "delete") : CheckCorrelation(details)
        If Value(details, "Qualifier") <> "response" Then Throw New InvalidDataException("HMRC did not confirm receipt of the results.")
    End Sub

    ''' <summary>
    ''' Uses the identifier fields present in returned, and falls back to TradingName and
    ''' FullName only when none are present. Each name's value must appear in the index. The
    ''' result is the intersection of the matching positions, starting from the smallest list.
    ''' For example, UTR at {0, 2} and NINO at {2} give candidates {2}. An empty set means no
    ''' usable field.
    ''' </summary>
    Private Function CandidateRows(ByVal returned As Dictionary(Of String, String)) As HashSet(Of Integer)
        Dim names = Identifiers.Where(Function([field]) returned.ContainsKey([field])).ToArray()
        If names.Length = 0 Then names = {"TradingName", "FullName"}.Where(Function([field]) returned.ContainsKey([field])).ToArray()
        Dim groups = New List(Of List(Of Integer))()
        For Each name In names
            Dim group As List(Of Integer) = Nothing
            If Not byIdentity.TryGetValue(name & "|" & returned(name), group) Then Throw New InvalidDataException("The reply contains a subcontractor identifier that was not submitted.")
            groups.Add(group)
        Next
        If groups.Count = 0 Then Return New HashSet(Of Integer)()
        Dim ordered = groups.OrderBy(Function(group) group.Count).ToArray(), candidates = New HashSet(Of Integer)(ordered(0))
        For Each group In ordered.Skip(1)
            ' BinarySearch is valid because the index lists are built in ascending position
            ' order.
            candidates.RemoveWhere(Function(position) group.BinarySearch(position) < 0)
        Next
        Return candidates
    End Function

    Private Function FindRow(ByVal returned As Dictionary(Of String, String)) As Integer
        Dim position As Integer, candidates = CandidateRows(returned)
        ' Zero candidates and several candidates are both rejected, so a reply never picks a
        ' row by guesswork.
        If candidates.Count <> 1 Then Throw New InvalidDataException("The reply does not uniquely identify a submitted subcontractor.")
        position = candidates.First()
        ' Every field present in both the reply and the chosen submitted row must agree,
        ' ignoring case. Fields missing on either side are not compared.
        For Each field In returned
            Dim submittedValue As String = Nothing
            If submitted(position).TryGetValue(field.Key, submittedValue) AndAlso Not Same(submittedValue, field.Value) Then Throw New InvalidDataException("The subcontractor details in HMRC's reply conflict with the submitted details.")
        Next
        Return position
    End Function

    ''' <summary>
    ''' Flattens a Subcontractor element into field names. FullName is the first forename and
    ''' the surname joined by ChrW(31), and only when both are non-empty. For example, Fore
    ''' "Ann", Fore "B", Sur "Lee" give Surname "Lee", FullName "Ann" + ChrW(31) + "Lee" and
    ''' MiddleName "B". Any further forenames are ignored.
    ''' </summary>
    Private Shared Function Identity(ByVal row As XElement) As Dictionary(Of String, String)
        Dim fields = New Dictionary(Of String, String)()
        For Each name In {"UTR", "WorksRef", "NINO", "CRN", "TradingName"} : AddField(fields, name, Value(row, name)) : Next
        Dim partnership = Child(row, "Partnership") : AddField(fields, "PartnershipUTR", Value(partnership, "UTR")) : AddField(fields, "PartnershipName", Value(partnership, "Name"))
        Dim person = Child(row, "Name")
        If person IsNot Nothing Then
            Dim forenames = Children(person, "Fore").Select(Function(name) name.Value.Trim()).ToArray(), surname = Value(person, "Sur")
            AddField(fields, "Surname", surname) : If forenames.Length > 0 AndAlso forenames(0) <> "" AndAlso surname <> "" Then AddField(fields, "FullName", forenames(0) & ChrW(31) & surname)
            If forenames.Length > 1 Then AddField(fields, "MiddleName", forenames(1))
        End If
        Return fields
    End Function

    Private Shared Sub AddField(ByVal fields As Dictionary(Of String, String), ByVal key As String, ByVal text As String)
        ' Empty values are skipped, so a blank element is treated as absent in matching and
        ' comparison. Each key is added at most once per row, so Add never meets a duplicate.
        If text <> "" Then fields.Add(key, text)
    End Sub

    Private Shared Function Same(ByVal a As String, ByVal b As String) As Boolean
        Return String.Equals(a, b, StringComparison.OrdinalIgnoreCase)
    End Function

    Private Shared Function ReadEnvelope(ByVal xml As String) As XElement
        If String.IsNullOrWhiteSpace(xml) Then Throw New InvalidDataException("HMRC returned no readable reply.")
        Dim envelope As XElement
        Try
            Using reader = New StringReader(xml)
                ' DTDs are rejected and no XmlResolver is set, so the reply cannot pull in
                ' external resources.
                Dim settings = New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Prohibit, .XmlResolver = Nothing}
                Using document = XmlReader.Create(reader, settings) : envelope = XElement.Load(document) : End Using
            End Using
        Catch ex As XmlException
            Throw New InvalidDataException("HMRC returned unreadable XML.", ex)
        End Try
        ' Only the local name is checked, and Children likewise ignores namespaces throughout.
        If envelope.Name.LocalName <> "GovTalkMessage" Then Throw New InvalidDataException("HMRC returned an unexpected message.")
        Return envelope
    End Function

    Private Shared Function ReadDetails(ByVal envelope As XElement, ByVal operation As String) As XElement
        Dim details = Child(Child(envelope, "Header"), "MessageDetails"), body = Child(Child(envelope, "Body"), "ErrorResponse"), errors = Child(Child(envelope, "GovTalkDetails"), "GovTalkErrors")
        ' Any one of three signals counts as an error: an "error" qualifier, at least one
        ' GovTalk Error, or an ErrorResponse body. The message shows the text of the first
        ' GovTalk error, or else the first ErrorResponse error.
        If Value(details, "Qualifier") = "error" OrElse (errors IsNot Nothing AndAlso Children(errors, "Error").Any()) OrElse body IsNot Nothing Then
            Dim firstError = If(errors Is Nothing, Nothing, Children(errors, "Error").FirstOrDefault())
            If firstError Is Nothing AndAlso body IsNot Nothing Then firstError = Children(body, "Error").FirstOrDefault()
            Dim text As String = Value(firstError, "Text")
            Throw New InvalidDataException(If(text = "", "HMRC reported an error with this verification.", "HMRC reported: " & text))
        End If
        ' The operation is "submit" for acknowledgement and poll replies and "delete" for the
        ' delete reply.
        If Value(details, "Class") <> MessageClass OrElse Value(details, "Function") <> operation Then Throw New InvalidDataException("The reply belongs to a different HMRC service or operation.")
        Return details
    End Function

    Private Sub CheckCorrelation(ByVal details As XElement)
        ' This always fails before Acknowledge, because correlation is still Nothing.
        If correlation Is Nothing OrElse Not Same(Value(details, "CorrelationID"), correlation) Then Throw New InvalidDataException("The HMRC reply does not match this verification's correlation ID.")
    End Sub

    Private Shared Function IsAcknowledgement(ByVal details As XElement) As Boolean
        ' Both spellings of the qualifier are accepted.
        Dim qualifier As String = Value(details, "Qualifier") : Return qualifier = "acknowledgement" OrElse qualifier = "acknowledgment"
    End Function

    Private Sub SetPollInterval(ByVal details As XElement)
        Dim endpoint = Child(details, "ResponseEndPoint"), seconds As Integer
        ' NumberStyles.None accepts digits only, with no sign, spaces or separators. A
        ' missing, malformed or zero value keeps the previous interval, so "30" sets 30
        ' seconds while "-5" leaves it unchanged.
        If endpoint IsNot Nothing AndAlso Integer.TryParse(CStr(endpoint.Attribute("PollInterval")), NumberStyles.None, CultureInfo.InvariantCulture, seconds) AndAlso seconds > 0 Then delaySeconds = seconds
    End Sub

    Private Shared Function Children(ByVal parent As XElement, ByVal name As String) As IEnumerable(Of XElement)
        If parent Is Nothing Then Return Enumerable.Empty(Of XElement)()
        Return parent.Elements().Where(Function(e) e.Name.LocalName = name)
    End Function

    Private Shared Function Child(ByVal parent As XElement, ByVal name As String) As XElement
        ' Take(2) stops at the second match. Because every lookup goes through Child, any
        ' repeated element makes the whole message invalid.
        Dim matches = Children(parent, name).Take(2).ToArray()
        If matches.Length > 1 Then Throw New InvalidDataException("The HMRC message repeats an identity or message field.")
        Return matches.FirstOrDefault()
    End Function

    Private Shared Function Value(ByVal parent As XElement, ByVal name As String) As String
        ' A missing parent or child yields "", and text is trimmed before comparison.
        Dim item = Child(parent, name) : Return If(item Is Nothing, "", item.Value.Trim())
    End Function
End Class

Friend NotInheritable Class VerificationResult
    Friend ReadOnly Treatment As String
    Friend ReadOnly ReferenceNumber As String
    Friend ReadOnly Unmatched As Boolean

    ''' <summary>
    ''' Status and treatment values are compared exactly and in lower case, unlike the
    ''' case-insensitive identity checks.
    ''' </summary>
    Friend Sub New(ByVal action As String, ByVal matched As String, ByVal taxTreatment As String, ByVal number As String)
        If matched <> "matched" AndAlso matched <> "unmatched" Then Throw New InvalidDataException("HMRC returned an unrecognised match status.")
        If taxTreatment <> "" AndAlso taxTreatment <> "gross" AndAlso taxTreatment <> "net" AndAlso taxTreatment <> "unmatched" Then Throw New InvalidDataException("HMRC returned an unrecognised tax treatment.")
        ' A Verify action, or any matched subcontractor, must carry both a tax treatment and a
        ' verification number.
        If (action = "verify" OrElse matched = "matched") AndAlso (taxTreatment = "" OrElse number = "") Then Throw New InvalidDataException("HMRC's reply is missing a required tax treatment or verification number.")
        If number <> "" AndAlso Not Regex.IsMatch(number, "\AV[0-9]{10}[A-HJ-NP-Z]{0,2}\z", RegexOptions.CultureInvariant) Then Throw New InvalidDataException("The verification number in HMRC's reply has an unexpected format.")
        If matched = "unmatched" AndAlso taxTreatment <> "" AndAlso taxTreatment <> "unmatched" Then Throw New InvalidDataException("An unmatched subcontractor's reply contains an inconsistent tax treatment.")
        ' A matched number is exactly 11 characters, with no letter suffix, and an unmatched
        ' one must have the suffix. For example, "V1234567890" is valid only for a matched
        ' reply.
        If number <> "" AndAlso (matched = "unmatched" AndAlso number.Length = 11 OrElse matched = "matched" AndAlso number.Length <> 11) Then Throw New InvalidDataException("HMRC's verification number and match status do not agree.")
        ' Only unmatched replies can reach here with an empty treatment, and they fall back to
        ' "UNMATCHED".
        Treatment = (If(taxTreatment = "", matched, taxTreatment)).ToUpperInvariant()
        ReferenceNumber = number
        Unmatched = matched = "unmatched"
    End Sub
End Class
