Imports System.Xml.Linq

' Observes responses already produced by the authenticated Gateway client.
Friend NotInheritable Class Hmrc1046
    ''' <summary>
    ''' Holds at most one undisplayed report per message class, compared ordinally. Observers
    ''' and TakePending share it, so every read or write locks on the dictionary itself.
    ''' </summary>
    Private Shared ReadOnly pending As New Dictionary(Of String, Hmrc1046Report)(StringComparer.Ordinal)

    ''' <summary>
    ''' The private constructor leaves only the shared members usable.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' For callers that have no outgoing body: passes Nothing as the request, which reaches
    ''' ReadOutgoingIdentity inside its own Try.
    ''' </summary>
    Friend Shared Sub ObserveResponse(xml As String, messageClass As String, stage As String, test As Boolean)
        ObserveCompletedResponse(Nothing, xml, messageClass, stage, test)
    End Sub

    ''' <summary>
    ''' Any earlier pending report for the class is dropped before anything else is checked. A
    ''' later response without 1046 therefore leaves nothing pending, and a stale report cannot
    ''' be shown for a newer exchange. Parsing here is looser than HmrcQueue.Reply: either
    ''' envelope namespace spelling or none is accepted, and Class may be missing or empty.
    ''' </summary>
    Friend Shared Sub ObserveCompletedResponse(
        request As String,
        xml As String,
        messageClass As String,
        stage As String,
        test As Boolean
    )
        If Not Hmrc1046Report.ValidClass(messageClass) Then Exit Sub
        SyncLock pending
            pending.Remove(messageClass)
        End SyncLock
        ' The stage must match one of the four lowercase words exactly. "Poll" exits here,
        ' after the pending entry has already been cleared.
        If String.IsNullOrWhiteSpace(xml) OrElse
            Not {"submit", "poll", "delete", "list"}.Contains(stage) Then _
            Exit Sub

        Try
            Dim root = ReturnHistory.Parse(xml).Root
            If root Is Nothing OrElse root.Name.LocalName <> "GovTalkMessage" Then Exit Sub
            Dim aim = root.Name.Namespace
            If aim.NamespaceName <> "http://www.govtalk.gov.uk/CM/envelope" AndAlso
                aim.NamespaceName <> "http://govtalk.gov.uk/CM/envelope" AndAlso aim <> XNamespace.None Then _
                Exit Sub
            ' Take(2) proves there is exactly one MessageDetails. Two means the header is
            ' ambiguous, so nothing is captured.
            Dim headers = root.Elements(aim + "Header").Elements(aim + "MessageDetails").Take(2).ToArray()
            If headers.Length <> 1 Then Exit Sub
            Dim classes = headers(0).Elements().Where(Function(n) n.Name.LocalName = "Class").Take(2).ToArray()
            ' Zero Class elements is accepted. A single one must be in the envelope namespace,
            ' plain text, and empty or equal to messageClass, so a reply for another service
            ' is never filed under this key.
            If classes.Length > 1 OrElse
                (classes.Length = 1 AndAlso
                 (classes(0).Name <> aim + "Class" OrElse classes(0).HasElements OrElse
                  (classes(0).Value <> "" AndAlso classes(0).Value <> messageClass))) Then Exit Sub
            Dim headerErrors = root.Elements(aim + "GovTalkDetails").Elements(aim + "GovTalkErrors").Elements(aim + "Error")
            ' Body errors come from ErrorResponse children in the envelope namespace, in no
            ' namespace, or in either errorresponse spelling. Their Error children are looked
            ' up in that ErrorResponse's own namespace.
            Dim bodyErrors = root.Elements(aim + "Body").Elements().Where(
                Function(n) n.Name.LocalName = "ErrorResponse" AndAlso
                            (n.Name.Namespace = aim OrElse n.Name.Namespace = XNamespace.None OrElse
                             n.Name.NamespaceName = "http://www.govtalk.gov.uk/CM/errorresponse" OrElse
                             n.Name.NamespaceName = "http://govtalk.gov.uk/CM/errorresponse")).
                SelectMany(Function(g) g.Elements(g.Name.Namespace + "Error"))
            ' Matches when some Error has exactly one Number, in its own namespace, whose
            ' trimmed text is 1046. " 1046 " matches, "10460" does not, and an Error with two
            ' Number children is skipped.
            If Not headerErrors.Concat(bodyErrors).Any(
                Function(er)
                    Dim numbers = er.Elements().Where(Function(n) n.Name.LocalName = "Number").Take(2).ToArray()
                    Return numbers.Length = 1 AndAlso numbers(0).Name.Namespace = er.Name.Namespace AndAlso
                           Not numbers(0).HasElements AndAlso numbers(0).Value.Trim() = "1046"
                End Function) Then Exit Sub

            ' Each capture gets a new 32-hex-digit event id (the "N" format has no hyphens)
            ' and a UTC time.
            Dim observed = Hmrc1046Report.Capture(
                messageClass, stage, test, Guid.NewGuid().ToString("N"), Date.UtcNow)
            Try
                observed.ReadOutgoingIdentity(request)
            Catch ex As Exception
                ' A malformed outgoing body must never suppress response capture.
            End Try
            ' The report is stored only after capture succeeds, and it replaces any report
            ' stored meanwhile for the same class.
            SyncLock pending
                pending(messageClass) = observed
            End SyncLock
            ' The report is stored before the audit write, so an exception from
            ' Write1046Audit, caught below, still leaves it pending.
            Write1046Audit(
                observed.EventId, observed.ObservedUtc, messageClass, stage, test, observed.LogFacts())
        Catch ex As Exception
            ' The live HMRC queue result is already known; observation must remain best-effort.
        End Try
    End Sub

    ''' <summary>
    ''' The lookup and the removal happen under one lock, so a report is handed out once even if
    ''' two callers race. Returns Nothing for an invalid class or when nothing is pending.
    ''' </summary>
    Friend Shared Function TakePending(messageClass As String) As Hmrc1046Report
        If Not Hmrc1046Report.ValidClass(messageClass) Then Return Nothing
        SyncLock pending
            Dim observed As Hmrc1046Report = Nothing
            If Not pending.TryGetValue(messageClass, observed) Then Return Nothing
            pending.Remove(messageClass)
            Return observed
        End SyncLock
    End Function

    ''' <summary>
    ''' Consumes the pending report before showing it, so it is never shown twice. Returns True
    ''' only when a modal dialog was shown over owner. The dialog is disposed after it closes.
    ''' </summary>
    Friend Shared Function ShowPending(owner As Form, messageClass As String) As Boolean
        Dim observed = TakePending(messageClass)
        If observed Is Nothing Then Return False
        Using dialog As New Hmrc1046Form(observed, True)
            dialog.ShowDialog(owner)
        End Using
        Return True
    End Function
End Class
