Imports System.IO

''' <summary>Recovers an asynchronous CIS300 reply into local return history.</summary>
Friend NotInheritable Class CisRecoveryQueue
    ''' <summary>
    ''' Reads the Gateway sender ID and passes it to ReturnHistory.RequireScope, together with the
    ''' record and the current UTR, office, agent and test-mode settings, before returning it. So
    ''' every list, poll and saved-receipt check runs that scope check first.
    ''' </summary>
    Private Shared Function CurrentSender(record As XElement) As String
        Dim senderHash =
            My.Settings.GATEWAYSenderID
        ReturnHistory.RequireScope(record, My.Settings.UTR, My.Settings.AORef, My.Settings.HMRCTaxOfficeNumber,
                                   My.Settings.HMRCTaxOfficeReference, senderHash, My.Settings.TestMode)
        Return senderHash
    End Function

    ''' <summary>
    ''' Returns the rows still outstanding, judged against local history. For example, if history
    ''' has an accepted entry with correlation "ABC", rows "ABC" and "DEF" leave only "DEF".
    ''' </summary>
    Friend Shared Function Unaccounted(
        record As XElement,
        rows As IEnumerable(Of QueueConversation),
        history As IEnumerable(Of XElement)) _
            As List(Of QueueConversation)
        ' The set ignores letter case, so a history correlation "abc" also accounts for row
        ' reference "ABC". A missing correlation attribute is stored as an empty string.
        Dim accounted = New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For Each entry In history
            If CStr(entry.Attribute("environment")) = CStr(record.Attribute("environment")) AndAlso
               CStr(entry.Attribute("senderHash")) = CStr(record.Attribute("senderHash")) AndAlso
               String.Equals(CStr(entry.Attribute("state")), "Accepted", StringComparison.Ordinal) AndAlso
               entry.Element("Receipt") IsNot Nothing Then _
                accounted.Add(CStr(entry.Attribute("correlation")) & "")
        Next

        ' Keeps only non-example CIS300 rows with the record's sender hash whose reference is not
        ' accounted for. A row counts as test only when the record's environment is exactly
        ' "Test"; any other value matches live rows.
        Return rows.Where(Function(row) _
            Not row.Example AndAlso
            row.Service = "IR-CIS-CIS300MR" AndAlso
            row.Test = (CStr(record.Attribute("environment")) = "Test") AndAlso
            String.Equals(row.SenderHash, CStr(record.Attribute("senderHash")), StringComparison.Ordinal) AndAlso
            Not accounted.Contains(row.Reference)).ToList()
    End Function

    ''' <summary>
    ''' Takes the request text, the operation name and the test flag, and returns the reply text.
    ''' The vendor function supplies the vendor identifier again for each request.
    ''' </summary>
    Private ReadOnly exchange As Func(Of String, String, Boolean, String)
    Private ReadOnly vendor As Func(Of String)

    Friend Sub New(transport As Func(Of String, String, Boolean, String), publisher As Func(Of String))
        exchange = transport
        vendor = publisher
    End Sub

    ''' <summary>
    ''' Builds a list request with no reference, sends it, and parses the rows for this service,
    ''' sender and mode. It then drops the rows already matched in the folder's history.
    ''' </summary>
    Friend Function List(record As XElement, directory As String) As List(Of QueueConversation)
        Dim sender = CurrentSender(record)
        Dim testMode = My.Settings.TestMode
        Dim request = HmrcQueue.Request("IR-CIS-CIS300MR", "list", "", sender,
                                        My.Settings.GATEWAYAuthenticationValue, testMode, vendor.Invoke(), Nothing)
        Dim rows = HmrcQueue.ListRows(exchange.Invoke(request, "list", testMode),
                                      "IR-CIS-CIS300MR", sender, testMode)
        Return Unaccounted(record, rows, ReturnHistory.ReadAll(directory))
    End Function

    Private Function Poll(record As XElement, row As QueueConversation) As XDocument
        Dim sender = CurrentSender(record)
        Dim testMode = My.Settings.TestMode
        ' Rejects an example row, or a row from another service, mode or sender fingerprint,
        ' before any poll request is built. The exception's message is the one FriendlyFailure
        ' shows.
        If row Is Nothing OrElse row.Example OrElse row.Service <> "IR-CIS-CIS300MR" OrElse
           row.Test <> testMode OrElse
           Not String.Equals(row.SenderHash, ReturnHistory.SenderFingerprint(sender), StringComparison.Ordinal) _
        Then Throw New InvalidDataException("List messages again with the original filing profile.")

        Dim request = HmrcQueue.Request("IR-CIS-CIS300MR", "poll", row.Reference, sender,
                                        My.Settings.GATEWAYAuthenticationValue, testMode, vendor.Invoke(), Nothing)
        Return HmrcQueue.Reply(exchange.Invoke(request, "poll", testMode),
                               "IR-CIS-CIS300MR", "poll", row.Reference)
    End Function

    ''' <summary>
    ''' Returns True only when every listed reply is the accepted receipt of exactly one other
    ''' contractor's saved return on this PC. Most mismatches return False, but a repeated reference
    ''' or a malformed saved receipt can throw.
    ''' </summary>
    Friend Function CheckSaved(record As XElement, directory As String, rows As QueueConversation()) As Boolean
        Dim sender = CurrentSender(record)
        Dim utr = CStr(record.Attribute("utr"))
        Dim route = ReturnHistory.Folder(utr, My.Settings.TestMode)
        ' The directory must be this UTR's history folder for the current mode. Between 1 and 30
        ' rows are checked, which bounds the number of live polls made at the end.
        If Not String.Equals(route, Path.GetFullPath(directory), StringComparison.OrdinalIgnoreCase) _
            OrElse rows.Length = 0 OrElse
           rows.Length > 30 Then Return False

        ' The parent of the return's folder holds the other contractors' history folders as
        ' siblings.
        Dim folder As New DirectoryInfo(Path.GetDirectoryName(route))
        If Not folder.Exists OrElse folder.Attributes.HasFlag(FileAttributes.ReparsePoint) Then Return False
        Dim replies As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each row In rows
            ' Add throws on a reference repeated in any letter case. Nothing marks a reply not yet
            ' matched.
            replies.Add(row.Reference, Nothing)
        Next

        For Each saved In folder.EnumerateDirectories()
            ' Only folders with ten-digit names other than this UTR are read, and reparse points
            ' are skipped.
            If saved.Name = utr OrElse Not Text.RegularExpressions.Regex.IsMatch(saved.Name, "\A[0-9]{10}\z") OrElse
               saved.Attributes.HasFlag(FileAttributes.ReparsePoint) Then Continue For
            If saved.EnumerateFiles("*.gsr").Any(Function(f) f.Attributes.HasFlag(FileAttributes.ReparsePoint)) Then _
                Return False
            For Each entry In ReturnHistory.ReadAll(saved.FullName)
                Dim correlation = CStr(entry.Attribute("correlation")) & ""
                If Not replies.ContainsKey(correlation) Then Continue For
                Dim mark = CStr(entry.Attribute("irmark"))
                ' Fails when a second entry claims the same reply, or when the entry is not
                ' accepted or has another environment, sender or contractor. It also fails when
                ' the entry has no mark or carries this return's own mark, since the reply could
                ' then belong to this return.
                If replies(correlation) IsNot Nothing OrElse
                   CStr(entry.Attribute("state")) <> "Accepted" OrElse
                   CStr(entry.Attribute("environment")) <> CStr(record.Attribute("environment")) OrElse
                   CStr(entry.Attribute("senderHash")) <> ReturnHistory.SenderFingerprint(sender) OrElse
                   CStr(entry.Attribute("utr")) <> saved.Name OrElse
                   String.IsNullOrWhiteSpace(mark) OrElse
                   mark = CStr(record.Attribute("irmark")) Then Return False
                Dim envelope = ReturnHistory.BodyOf(entry)
                Dim header = ReturnHistory.One(envelope, "IRheader")
                Dim contractor = ReturnHistory.One(ReturnHistory.One(envelope, "CISreturn"), "Contractor")
                Dim replyMark = ReturnHistory.One(header, "IRmark").Value
                ' The saved envelope must agree with its history entry on UTR and period. An empty
                ' IRmark in the header is allowed; any other IRmark must equal the entry's mark.
                If envelope.Name <> ReturnHistory.Cis + "IRenvelope" OrElse
                   ReturnHistory.One(contractor, "UTR").Value <> saved.Name OrElse
                   ReturnHistory.One(header, "PeriodEnd").Value <> CStr(entry.Attribute("period")) OrElse
                   (replyMark.Length <> 0 AndAlso replyMark <> mark) Then Return False
                ' Single throws unless the saved Receipt has exactly one child element.
                ReturnHistory.CheckReceiptBody(ReturnHistory.One(entry, "Receipt").Elements().Single(), mark)
                replies(correlation) = mark
            Next
        Next
        ' Every listed reply must be matched locally before any network poll is made.
        If replies.Values.Any(Function(value) value Is Nothing) Then Return False
        For Each row In rows
            ' Each reply is polled live and must carry a final receipt for the other contractor's
            ' mark.
            If ReturnHistory.ReceiptFor(Poll(record, row), row.Reference, replies(row.Reference)) Is Nothing _
                Then Return False
        Next
        Return True
    End Function

    Friend Function Collect(directory As String, record As XElement, row As QueueConversation) As Boolean
        ' Polls the row and saves the reply only when it is a final receipt for this record's
        ' IRmark. An acknowledgement alone returns False and saves nothing.
        Dim receipt = Poll(record, row)
        If ReturnHistory.ReceiptFor(receipt, row.Reference, CStr(record.Attribute("irmark"))) Is Nothing _
            Then Return False
        ReturnHistory.SaveMatchedQueueReceipt(directory, record, row.Reference, receipt)
        Return True
    End Function
End Class
