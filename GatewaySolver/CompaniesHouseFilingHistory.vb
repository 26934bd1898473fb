Imports System.ComponentModel, System.Collections.ObjectModel, System.Diagnostics, System.Globalization, System.IO
Imports System.IO.Compression, System.Security.Cryptography, System.Text, System.Threading, System.Xml

''' <summary>
''' Keeps each filing as a DPAPI-protected XML case file named by its reference, with one folder per
''' service mode. Writes go through a filing.lock file opened with no sharing, so Reserve and
''' SaveOutcome take turns within a folder. Reads check every attribute and compare the replies with
''' the recorded state, and they raise the same damaged-record error for any mismatch.
''' </summary>
Friend NotInheritable Class CompaniesHouseFilingHistory
    Private ReadOnly root As String
    ''' <summary>
    ''' KnownStates lists every value the case state attribute may hold. The two outcome lists say
    ''' which reply outcomes each stage accepts. "Unknown", "NoStatus" and "GatewayError" are not
    ''' states, so those replies never set the state directly.
    ''' </summary>
    Private Shared ReadOnly Invariant As CultureInfo = CultureInfo.InvariantCulture,
        KnownStates() As String = {"Outcome unknown", "Received", "Pending", "Parked",
        "InternalFailure", "Accepted", "Rejected", "Conflicting decisions", "Presenter not authenticated"},
        StatusOutcomes() As String = {"Pending", "Parked", "InternalFailure", "Accepted", "Rejected", "Unknown", "NoStatus", "GatewayError"},
        SubmitOutcomes() As String = {"Received", "Unknown", "GatewayError"}
    ''' <summary>
    ''' MaximumFileSize caps every protected write and every page or sequence read, while case files
    ''' are read up to LegacyReadLimit. PageSize is the exact number of replies moved into each page
    ''' file.
    ''' </summary>
    Private Const MaximumFileSize As Integer = 262144, PageSize As Integer = 48, LegacyReadLimit As Integer = 4194304
    Friend Sub New(ByVal directory As String)
        ' The path is resolved once here, so a later change of the process's current directory
        ' does not move the store.
        root = Path.GetFullPath(directory)
    End Sub
    ''' <summary>
    ''' Points to a per-user folder under local application data. Reserve creates the mode folder
    ''' beneath it on the first filing.
    ''' </summary>
    Friend Shared Function DefaultFolder() As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                            "WelbeMex", "Gateway Solver", "Companies House filings")
    End Function
    Friend Shared Function Digest(ByVal bytes() As Byte) As String
        ' Returns the SHA-256 hash as 64 lowercase hex characters, which is the form ReadCase
        ' requires for the presenter and sha256 attributes.
        Using h As SHA256 = SHA256.Create() : Return BitConverter.ToString(h.ComputeHash(bytes)).Replace("-", "").ToLowerInvariant() : End Using
    End Function
    Private Shared Function PresenterKey(ByVal presenter As String) As String
        If String.IsNullOrWhiteSpace(presenter) Then Throw New InvalidDataException("Enter the presenter ID for this filing.")
        ' Only a hash of the trimmed ID is stored, so " ABC1 " and "ABC1" give the same key. The
        ' UTF-8 buffer is zeroed once it has been hashed.
        Dim bytes() As Byte = Encoding.UTF8.GetBytes(presenter.Trim()) : Try : Return Digest(bytes) : Finally : Array.Clear(bytes, 0, bytes.Length) : End Try
    End Function
    Friend Shared Function MatchesPresenter(ByVal [record] As XElement, ByVal presenter As String) As Boolean
        ' A blank presenter returns False before PresenterKey runs, so this check never throws for
        ' blank input, although PresenterKey itself does.
        Return [record] IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(presenter) AndAlso String.Equals(CType([record].Attribute("presenter"), String), PresenterKey(presenter), StringComparison.Ordinal)
    End Function
    Private Shared Function Matches(ByVal value As String, ByVal pattern As String) As Boolean
        ' \A and \z anchor the whole string, so "123456" followed by a newline fails where $ would
        ' let it pass. Nothing is tested as an empty string, and no pattern used here accepts one.
        Return Text.RegularExpressions.Regex.IsMatch(If(value, ""), "\A" & pattern & "\z",
                                                   Text.RegularExpressions.RegexOptions.CultureInvariant)
    End Function
    Private Shared Function CompanyValid(ByVal value As String) As Boolean
        ' Accepts eight digits, a listed two-letter prefix with six digits, or R with seven
        ' digits. "01234567", "SC123456" and "R1234567" pass, while "SC12345" and "sc123456" fail.
        Return Matches(value, "(?:[0-9]{8}|(?:SC|NI|OC|SO|NC)[0-9]{6}|R[0-9]{7})")
    End Function
    Private Function Folder(ByVal mode As String, ByVal company As String) As String
        If Not {"Practice", "Test", "Live"}.Contains(mode, StringComparer.Ordinal) Then Throw New InvalidDataException("Choose a filing service.")
        If Not CompanyValid(company) Then Throw New InvalidDataException("Enter the full Companies House number, including its registered prefix.")
        ' The company is checked but is not part of the path. Every company in a mode shares one
        ' folder, its lock and its reference sequence, and Records filters by the company
        ' attribute.
        Return Path.Combine(root, mode)
    End Function
    ''' <summary>
    ''' Every failed check while reading raises this one exception, whatever the underlying cause.
    ''' </summary>
    Private Shared Function Damaged() As InvalidDataException
        Return New InvalidDataException("A saved filing record is incomplete or inconsistent. Restore a clean copy before starting another filing.")
    End Function
    Private Shared Function Timestamp(ByVal text As String) As Date
        Dim value As Date
        ' RoundtripKind keeps the zone from the text, so only a trailing Z yields Utc. Text with a
        ' numeric offset parses as Local and is rejected, and so is text with no zone.
        If Not Date.TryParseExact(text, "o", Invariant, DateTimeStyles.RoundtripKind, value) OrElse value.Kind <> DateTimeKind.Utc Then Throw Damaged()
        Return value
    End Function
    Private Shared Function CalendarDay(ByVal text As String) As Date
        Dim value As Date
        ' Only exact four-two-two digit dates separated by hyphens are accepted; anything else
        ' counts as damage.
        If Not Date.TryParseExact(text, "yyyy-MM-dd", Invariant, DateTimeStyles.None, value) Then Throw Damaged()
        Return value
    End Function
    Private Shared Function Unseal(ByVal file As String, Optional ByVal limit As Integer = MaximumFileSize) As XElement
        Dim bytes() As Byte
        Using stream As New FileStream(file, FileMode.Open, FileAccess.Read, FileShare.Read Or FileShare.Delete)
            ' Empty files and files over the limit are rejected before any bytes are read or
            ' decrypted.
            If stream.Length <= 0 OrElse stream.Length > limit Then Throw Damaged()
            Using reader As New BinaryReader(stream) : bytes = reader.ReadBytes(CInt(stream.Length)) : End Using
        End Using
        ' Decryption works only for the Windows user account that wrote the file. Failure raises
        ' CryptographicException, which StorageProblem counts as a storage problem.
        Dim plaintext() As Byte = ProtectedData.Unprotect(bytes, Nothing, DataProtectionScope.CurrentUser)
        Try
            ' DTDs are refused and no resolver is used. The character limit reuses the byte limit
            ' of the file.
            Dim settings As New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Prohibit, .XmlResolver = Nothing, .MaxCharactersInDocument = limit}
            Using memory As New MemoryStream(plaintext, False)
                Using checker As XmlReader = XmlReader.Create(memory, settings)
                    ' A first pass rejects nesting deeper than eight levels before any tree is
                    ' built. The second pass then loads the document from the rewound stream.
                    While checker.Read()
                        If checker.Depth > 8 Then Throw Damaged()
                    End While
                End Using
                memory.Position = 0
                Using reader As XmlReader = XmlReader.Create(memory, settings) : Return XDocument.Load(reader).Root : End Using
            End Using
        Finally
            ' The decrypted bytes are zeroed on every exit, including a failed parse.
            Array.Clear(plaintext, 0, plaintext.Length)
        End Try
    End Function
    Private Shared Sub WriteProtected(ByVal file As String, ByVal [record] As XElement, ByVal create As Boolean)
        Dim raw() As Byte = Encoding.UTF8.GetBytes([record].ToString(SaveOptions.DisableFormatting)), protectedBytes() As Byte
        Try : protectedBytes = ProtectedData.Protect(raw, Nothing, DataProtectionScope.CurrentUser) : Finally : Array.Clear(raw, 0, raw.Length) : End Try
        ' The limit applies to the encrypted bytes, which are the same bytes Unseal measures on
        ' reading.
        If protectedBytes.Length > MaximumFileSize Then Throw New InvalidDataException("The filing history no longer fits in one protected file.")
        ' The temporary file has a random name and sits in the target folder, so the final Move or
        ' Replace stays within one volume.
        Dim temporary As String = Path.Combine(Path.GetDirectoryName(file), Guid.NewGuid().ToString("N") & ".tmp")
        Try
            ' CreateNew refuses an existing file, and Flush(True) pushes the data to disk before
            ' the rename.
            Using stream As New FileStream(temporary, FileMode.CreateNew, FileAccess.Write, FileShare.None) : stream.Write(protectedBytes, 0, protectedBytes.Length) : stream.Flush(True) : End Using
            ' Move fails if the target exists, so create=True never overwrites a record. Replace
            ' needs the target to exist and swaps the new file in.
            If create Then IO.File.Move(temporary, file) Else IO.File.Replace(temporary, file, Nothing)
        Finally
            ' After a successful Move or Replace the temporary file no longer exists, so this only
            ' removes it when the write or rename failed.
            If IO.File.Exists(temporary) Then IO.File.Delete(temporary)
        End Try
    End Sub
    Private Shared Sub CheckReply(ByVal item As XElement)
        Dim outcome As String = CType(item.Attribute("outcome"), String),
            stage As String = CType(item.Attribute("stage"), String)
        ' The outcome must come from one of the two lists. Whether it fits its stage is checked
        ' only when a stage is present.
        If item.Name <> "Reply" OrElse Not (SubmitOutcomes.Concat(StatusOutcomes).Contains(outcome)) Then Throw Damaged()
        Timestamp(CType(item.Attribute("received"), String)) : If item.Attribute("gatewayTime") IsNot Nothing Then Timestamp(CType(item.Attribute("gatewayTime"), String))
        If stage IsNot Nothing Then
            If stage <> "Submit" AndAlso stage <> "Status" Then Throw Damaged()
            ' A Submit reply may carry only a submit outcome, and a Status reply only a status
            ' outcome. Any staged reply also needs a 32-character uppercase hex transaction.
            If Not (stage = "Submit" AndAlso SubmitOutcomes.Contains(outcome) OrElse stage = "Status" AndAlso StatusOutcomes.Contains(outcome)) OrElse
                Not Matches(CType(item.Attribute("transaction"), String), "[0-9A-F]{32}") Then Throw Damaged()
        End If
        If item.Attribute("companyConfirmed") IsNot Nothing Then
            ' companyConfirmed is valid only on Status replies, and only as lowercase "true" or
            ' "false", which is what SaveOutcome writes.
            If stage <> "Status" OrElse Not {"true", "false"}.Contains(CType(item.Attribute("companyConfirmed"), String)) Then Throw Damaged()
        End If
        Dim messages() As XElement = item.Elements("Message").ToArray()
        ' The reply needs exactly one plain-text Message of 1 to 768 characters that is not all
        ' white space.
        If messages.Length <> 1 OrElse messages(0).HasElements OrElse String.IsNullOrWhiteSpace(messages(0).Value) OrElse
            messages(0).Value.Length > 768 Then Throw Damaged()
        ' Every other child must be a Code or WarningCode of one to eight digits. Because
        ' SaveOutcome runs CheckReply before saving, a reply with unfit codes is never written.
        For Each child In item.Elements().Where(Function(e) e.Name <> "Message")
            If (child.Name <> "Code" AndAlso child.Name <> "WarningCode") OrElse
                child.HasElements OrElse Not Matches(child.Value, "[0-9]{1,8}") Then Throw Damaged()
        Next
    End Sub
    Private Function ReadCase(ByVal file As String, ByVal mode As String) As XElement
        ' Case files use the larger read limit. The file name must equal the reference, so a
        ' renamed case file reads as damaged.
        Dim result As XElement = Unseal(file, LegacyReadLimit)
        If result Is Nothing OrElse result.Name <> "CompaniesHouseFiling" OrElse
            CType(result.Attribute("mode"), String) <> mode OrElse
            Not Matches(CType(result.Attribute("reference"), String), "[A-Z0-9]{6}") OrElse
            Path.GetFileNameWithoutExtension(file) <> CType(result.Attribute("reference"), String) Then Throw Damaged()
        Dim companyName As String = CType(result.Attribute("companyName"), String),
            basis As String = CType(result.Attribute("basis"), String),
            state As String = CType(result.Attribute("state"), String)
        ' Applies the same company-name and basis rules that Reserve enforces, so any record
        ' Reserve wrote passes. The period end may equal the period start but not come before it.
        If Not (CompanyValid(CType(result.Attribute("company"), String)) AndAlso
           Matches(CType(result.Attribute("presenter"), String), "[0-9a-f]{64}") AndAlso
           Matches(CType(result.Attribute("sha256"), String), "[0-9a-f]{64}") AndAlso
           Not String.IsNullOrWhiteSpace(companyName) AndAlso companyName.Length <= 160 AndAlso
           Not companyName.Any(Function(c As Char) Char.IsControl(c)) AndAlso
           {"FRS 105 micro-entity", "FRS 102 single-company accounts"}.Contains(basis) AndAlso KnownStates.Contains(state)) OrElse
            CalendarDay(CType(result.Attribute("periodEnd"), String)) < CalendarDay(CType(result.Attribute("periodStart"), String)) Then Throw Damaged()
        Timestamp(CType(result.Attribute("created"), String)) : If result.Attribute("checked") IsNot Nothing Then Timestamp(CType(result.Attribute("checked"), String))
        For Each name In {"transaction", "latestTransaction"}
            If result.Attribute(name) IsNot Nothing AndAlso
               Not Matches(CType(result.Attribute(name), String), "[0-9A-F]{32}") Then Throw Damaged()
        Next
        ' pollAfter and nextCheck must appear together. Either one alone fails, because a missing
        ' attribute parses as neither an integer nor a timestamp. NumberStyles.None allows digits
        ' only.
        If result.Attribute("pollAfter") IsNot Nothing OrElse result.Attribute("nextCheck") IsNot Nothing Then
            Dim pause As Integer : If Not Integer.TryParse(CType(result.Attribute("pollAfter"), String), NumberStyles.None, Invariant, pause) OrElse pause < 0 Then Throw Damaged()
            Timestamp(CType(result.Attribute("nextCheck"), String))
        End If
        If result.Elements().Any(Function(e) e.Name <> "Reply" AndAlso e.Name <> "Page") Then Throw Damaged()
        Dim allReplies() As XElement = Replies(result)
        ' latestTransaction must equal the ordinally greatest transaction among all replies, paged
        ' or inline. That is the value SaveOutcome stores when newerReply is true.
        If result.Attribute("latestTransaction") IsNot Nothing AndAlso
           allReplies.Where(Function(e) e.Attribute("transaction") IsNot Nothing).Select(Function(e) CType(e.Attribute("transaction"), String)).OrderByDescending(Function(value As String) value, StringComparer.Ordinal).FirstOrDefault() <> CType(result.Attribute("latestTransaction"), String) Then Throw Damaged()
        ' Every Submit reply must carry the case's own transaction attribute, so one case never
        ' holds two submissions.
        If allReplies.Any(Function(e) CType(e.Attribute("stage"), String) = "Submit" AndAlso CType(e.Attribute("transaction"), String) <> CType(result.Attribute("transaction"), String)) Then Throw Damaged()
        Dim acceptedConflict As Boolean = allReplies.Any(Function(e) CType(e.Attribute("outcome"), String) = "Accepted")
        Dim rejectedConflict As Boolean = allReplies.Any(Function(e) CType(e.Attribute("outcome"), String) = "Rejected")
        ' An Accepted reply together with a Rejected reply requires "Conflicting decisions", and
        ' that state in turn requires both.
        If acceptedConflict AndAlso rejectedConflict Then
            If state <> "Conflicting decisions" Then Throw Damaged()
        Else
            If state = "Conflicting decisions" OrElse
                (acceptedConflict AndAlso state <> "Accepted") OrElse
                (rejectedConflict AndAlso state <> "Rejected") Then Throw Damaged()
            ' "Presenter not authenticated" needs a Submit GatewayError whose only code is 502,
            ' and no Received, Pending, Parked or InternalFailure reply. Any other state except
            ' "Outcome unknown" needs at least one reply with exactly that outcome.
            If state = "Presenter not authenticated" Then
                If Not allReplies.Any(Function(e) CType(e.Attribute("stage"), String) = "Submit" AndAlso
                                   CType(e.Attribute("outcome"), String) = "GatewayError" AndAlso
                                   e.Elements("Code").Select(Function(c) c.Value).SequenceEqual({"502"})) OrElse
                    allReplies.Any(Function(e) {"Received", "Pending", "Parked", "InternalFailure"}.Contains(CType(e.Attribute("outcome"), String))) Then Throw Damaged()
            ElseIf state <> "Outcome unknown" AndAlso
                Not allReplies.Any(Function(e) CType(e.Attribute("outcome"), String) = state) Then
                Throw Damaged()
            End If
        End If
        Return result
    End Function
    Friend Function Replies(ByVal [record] As XElement) As XElement()
        Dim mode As String = CType([record].Attribute("mode"), String),
            company As String = CType([record].Attribute("company"), String),
            reference As String = CType([record].Attribute("reference"), String),
            location As String = Folder(mode, company)
        If Not Matches(reference, "[A-Z0-9]{6}") Then Throw Damaged()
        Dim result As New List(Of XElement), page As New HashSet(Of String)(StringComparer.Ordinal)
        For Each pageLink In [record].Elements("Page")
            Dim id As String = CType(pageLink.Attribute("id"), String)
            ' Page ids must be 32 lowercase hex characters and unique, so the same page cannot be
            ' counted twice.
            If Not Matches(id, "[0-9a-f]{32}") OrElse Not page.Add(id) Then Throw Damaged()
            Dim saved As XElement = Unseal(Path.Combine(location, reference & "." & id & ".audit"))
            If saved Is Nothing OrElse saved.Name <> "FilingReplies" OrElse CType(saved.Attribute("id"), String) <> id Then Throw Damaged()
            ' These identity attributes bind a page to its case, so a page copied from another
            ' case fails here.
            For Each key In {"reference", "mode", "company", "presenter", "sha256"}
                If CType(saved.Attribute(key), String) <> CType([record].Attribute(key), String) Then Throw Damaged()
            Next
            Dim pageReplies() As XElement = saved.Elements().ToArray()
            ' Every page must hold exactly PageSize replies, because SaveCase always moves that
            ' many at once.
            If pageReplies.Length <> PageSize Then Throw Damaged()
            result.AddRange(pageReplies)
        Next
        ' Paged replies come first, in Page order, followed by the inline ones. The result is
        ' oldest first, because SaveCase always moves the oldest inline replies out.
        result.AddRange([record].Elements("Reply"))
        For Each item In result
            CheckReply(item)
        Next
        Return result.ToArray()
    End Function
    ''' <summary>
    ''' Serves as an exception filter, so only storage and format failures become damage or get
    ''' skipped; other exceptions pass through unchanged.
    ''' </summary>
    Private Shared Function StorageProblem(ByVal ex As Exception) As Boolean
        Return TypeOf ex Is InvalidDataException OrElse TypeOf ex Is IOException OrElse
            TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is CryptographicException OrElse
            TypeOf ex Is XmlException OrElse TypeOf ex Is Security.SecurityException
    End Function
    Private Function Records(ByVal mode As String, ByVal company As String,
                             ByVal tolerateDamage As Boolean, ByRef incomplete As Boolean) As XElement()
        Dim location As String = Folder(mode, company), result As New List(Of XElement)
        incomplete = False
        Try
            ' The enumeration is lazy, so a folder error can surface during the loop and still
            ' reach the outer handlers.
            For Each file In Directory.EnumerateFiles(location, "*.case")
                Try
                    Dim item As XElement = ReadCase(file, mode)
                    ' Cases belonging to other companies that share the mode folder are skipped.
                    If CType(item.Attribute("company"), String) = company Then result.Add(item)
                Catch ex As Exception When StorageProblem(ex)
                    ' In strict mode, any unreadable case replaces the detailed exception with the
                    ' damaged-record error. In tolerant mode the case is skipped and reported
                    ' through incomplete.
                    If Not tolerateDamage Then Throw Damaged()
                    incomplete = True
                End Try
            Next
        Catch ex As DirectoryNotFoundException
            ' A missing folder means no filings yet, and the method returns an empty array. If the
            ' folder exists by the time of this check, the exception is rethrown.
            If Directory.Exists(location) Then Throw
        Catch ex As Exception When tolerateDamage AndAlso StorageProblem(ex)
            incomplete = True
        End Try
        ' Round-trip UTC timestamps have a fixed width, so ordinal string order matches time order
        ' and the newest filing comes first.
        Return result.OrderByDescending(Function(r) CType(r.Attribute("created"), String), StringComparer.Ordinal).ToArray()
    End Function
    Friend Function ReadCompany(ByVal mode As String, ByVal company As String) As XElement()
        Dim unusedFlag As Boolean
        ' Reserve uses this strict read, so any damaged case in the mode folder blocks a new
        ' filing.
        Return Records(mode, company, False, unusedFlag)
    End Function
    Friend Function ReadAvailable(ByVal mode As String, ByVal company As String,
                                  ByRef incomplete As Boolean) As XElement()
        ' Returns whatever could be read, and sets incomplete when a case was skipped or the
        ' folder could not be listed.
        Return Records(mode, company, True, incomplete)
    End Function
    Private Shared Function NextReference(ByVal directory As String) As String
        Dim sequence As String = Path.Combine(directory, "sequence.dat"), hasSequence As Boolean = IO.File.Exists(sequence),
            last As Integer = 0
        ' The result is the larger of the stored counter and the highest six-digit case name, so a
        ' lost or lagging counter never reissues a number. For example, a counter of "000041" with
        ' a file named 000043.case gives 000044. The caller must hold the folder lock.
        If hasSequence Then
            Dim counter As XElement = Unseal(sequence)
            If counter.Name <> "Sequence" OrElse Not Matches(CType(counter.Attribute("last"), String), "[0-9]{1,6}") Then Throw Damaged()
            last = Integer.Parse(CType(counter.Attribute("last"), String), Invariant)
        End If
        For Each file In IO.Directory.EnumerateFiles(directory, "*.case")
            Dim candidate As String = Path.GetFileNameWithoutExtension(file)
            If Matches(candidate, "[0-9]{6}") Then last = Math.Max(last, Integer.Parse(candidate, Invariant))
        Next
        If last >= 999999 Then Throw New InvalidOperationException("All six-digit submission numbers have been used. Contact Support before filing.")
        Dim reference As String = (last + 1).ToString("D6", Invariant)
        ' The counter file is created on first use and replaced afterwards. It is written before
        ' the case file, so a failed case write skips a number rather than reusing it.
        WriteProtected(sequence, New XElement("Sequence", New XAttribute("last", reference)), Not hasSequence)
        Return reference
    End Function
    Friend Function Reserve(ByVal mode As String, ByVal presenter As String, ByVal company As String, ByVal name As String,
                            ByVal periodStart As Date, ByVal periodEnd As Date, ByVal basis As String,
                            ByVal fingerprint As String) As XElement
        Dim location As String = Folder(mode, company), presenterHash As String = PresenterKey(presenter)
        ' All checks run before any folder or lock is touched. The fingerprint must be 64
        ' lowercase hex characters, the form Digest returns.
        If periodEnd.Date < periodStart.Date OrElse String.IsNullOrWhiteSpace(name) OrElse
           name.Length > 160 OrElse name.Any(Function(c As Char) Char.IsControl(c)) OrElse
           Not {"FRS 105 micro-entity", "FRS 102 single-company accounts"}.Contains(basis) OrElse
           Not Matches(fingerprint, "[0-9a-f]{64}") Then Throw New InvalidDataException("Review the company, period and accounts file before sending.")
        Directory.CreateDirectory(location)
        ' The lock is held across the duplicate check and the creation, so two reservations in one
        ' folder cannot both pass the check or take the same number. With FileShare.None, a second
        ' opener gets an IOException instead of waiting.
        Using Lock As New FileStream(Path.Combine(location, "filing.lock"), FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.None)
            Dim periodTag As String = periodEnd.ToString("yyyy-MM-dd", Invariant)
            Dim existing() As XElement = ReadCompany(mode, company)
            ' Practice mode allows repeats. In other modes a period end may be filed again only
            ' when every earlier case for it is Rejected or Presenter not authenticated. Periods
            ' are matched by end date alone.
            If mode <> "Practice" AndAlso existing.Any(
               Function(r) CType(r.Attribute("periodEnd"), String) = periodTag AndAlso
                           Not {"Rejected", "Presenter not authenticated"}.Contains(
                               CType(r.Attribute("state"), String))) Then
                Throw New InvalidOperationException("There is already a filing for this company and period. Open Filing history and check its outcome.")
            End If
            ' A new case starts in "Outcome unknown" with no replies, a combination ReadCase
            ' accepts without any reply.
            Dim reference As String = NextReference(location),
                result As New XElement("CompaniesHouseFiling",
                    New XAttribute("reference", reference), New XAttribute("mode", mode), New XAttribute("presenter", presenterHash),
                    New XAttribute("company", company), New XAttribute("companyName", name),
                    New XAttribute("periodStart", periodStart.ToString("yyyy-MM-dd", Invariant)),
                    New XAttribute("periodEnd", periodTag), New XAttribute("basis", basis),
                    New XAttribute("sha256", fingerprint), New XAttribute("state", "Outcome unknown"),
                    New XAttribute("created", Date.UtcNow.ToString("o", Invariant)))
            ' create=True makes the write fail if a case with this reference already exists.
            WriteProtected(Path.Combine(location, reference & ".case"), result, True)
            Return result
        End Using
    End Function
    Private Shared Sub SaveCase(ByVal file As String, ByVal [record] As XElement)
        ' Pages are cut only once more than 64 replies sit inline, and each pass moves the oldest
        ' 48. For example, 65 inline replies give one page and leave 17, while 113 give two pages
        ' and leave 17.
        While [record].Elements("Reply").Count() > 64
            Dim oldest() As XElement = [record].Elements("Reply").Take(PageSize).ToArray(), pageId As String = Guid.NewGuid().ToString("N"),
                replyFile As New XElement("FilingReplies", New XAttribute("id", pageId)), auditName As String
            For Each name In {"reference", "mode", "company", "presenter", "sha256"}
                replyFile.SetAttributeValue(name, CType([record].Attribute(name), String))
            Next
            ' Copies go into the page so the original elements can still be removed from the case
            ' afterwards.
            replyFile.Add(oldest.Select(Function(item) New XElement(item)))
            auditName = CType([record].Attribute("reference"), String) & "." & pageId & ".audit"
            ' The page is written before the case refers to it, so a saved Page link always points
            ' to a file already on disk.
            WriteProtected(Path.Combine(Path.GetDirectoryName(file), auditName), replyFile, True)
            [record].Add(New XElement("Page", New XAttribute("id", pageId)))
            For Each item In oldest : item.Remove() : Next
        End While
        ' This write uses Replace, so the case file must already exist.
        WriteProtected(file, [record], False)
    End Sub
    Friend Function Current(ByVal original As XElement, ByVal presenter As String) As XElement
        ' Rereads the saved case and checks that its identity fields still equal the caller's
        ' copy. State, replies and timestamps may differ and are taken from disk.
        If original Is Nothing OrElse Not MatchesPresenter(original, presenter) OrElse
           Not Matches(CType(original.Attribute("reference"), String), "[A-Z0-9]{6}") Then Throw New InvalidDataException("Use the original filing and presenter.")
        Dim mode As String = CType(original.Attribute("mode"), String),
            company As String = CType(original.Attribute("company"), String),
            result As XElement = ReadCase(Path.Combine(Folder(mode, company), CType(original.Attribute("reference"), String) & ".case"), mode)
        For Each name In {"presenter", "company", "mode", "sha256", "periodStart", "periodEnd", "companyName", "basis"}
            If CType(result.Attribute(name), String) <> CType(original.Attribute(name), String) Then Throw New InvalidDataException("The saved record differs from the reviewed filing.")
        Next : Return result
    End Function
    Friend Function SaveOutcome(ByVal original As XElement, ByVal presenter As String,
                                ByVal reply As CompaniesHouseReply, ByVal isSubmission As Boolean) As XElement
        If original Is Nothing Then Throw Damaged()
        Dim mode As String = CType(original.Attribute("mode"), String),
            company As String = CType(original.Attribute("company"), String),
            reference As String = CType(original.Attribute("reference"), String),
            location As String = Folder(mode, company)
        If Not MatchesPresenter(original, presenter) OrElse Not Matches(reference, "[A-Z0-9]{6}") Then
            Throw New InvalidDataException("Use the original filing and presenter.")
        End If
        ' The reply must name this case's reference and company, carry a 32-character uppercase
        ' hex transaction, and have an outcome valid for the operation. All of this is checked
        ' before the lock is taken.
        If reply Is Nothing OrElse reference <> reply.SubmissionNumber OrElse company <> reply.CompanyNumber OrElse
           Not Matches(reply.TransactionId, "[0-9A-F]{32}") OrElse
           Not If(isSubmission, SubmitOutcomes, StatusOutcomes).Contains(reply.Outcome) Then
            Throw New InvalidDataException("The reply does not match this filing and operation.")
        End If
        Dim file As String = Path.Combine(location, reference & ".case")
        Using Lock As New FileStream(Path.Combine(location, "filing.lock"), FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.None)
            ' The case is reread under the lock, so replies saved by another call in the meantime
            ' are kept.
            Dim result As XElement = Current(original, presenter),
                stage As String = If(isSubmission, "Submit", "Status"),
                stored As XElement = Replies(result).FirstOrDefault(Function(entry) CType(entry.Attribute("transaction"), String) = reply.TransactionId)
            ' A transaction that is already stored with the same stage and outcome returns the
            ' saved case unchanged, so saving a reply twice has no effect. The same transaction
            ' with different content counts as damage.
            If stored IsNot Nothing Then
                If CType(stored.Attribute("stage"), String) <> stage OrElse
                    CType(stored.Attribute("outcome"), String) <> reply.Outcome Then Throw Damaged()
                Return result
            End If
            Dim transaction As String = CType(result.Attribute("transaction"), String)
            ' A case accepts one submission transaction, and a later submission with another id is
            ' refused.
            If isSubmission AndAlso transaction IsNot Nothing AndAlso transaction <> reply.TransactionId Then
                Throw New InvalidDataException("A different submission transaction is already recorded.")
            End If
            If isSubmission Then result.SetAttributeValue("transaction", reply.TransactionId)
            Dim received As Date = Date.UtcNow,
                item As New XElement("Reply", New XAttribute("outcome", reply.Outcome),
                    New XAttribute("stage", stage), New XAttribute("transaction", reply.TransactionId),
                    New XAttribute("received", received.ToString("o", Invariant)),
                    New XElement("Message", reply.Message))
            ' companyConfirmed is written only for status replies with one of these five outcomes.
            If Not isSubmission AndAlso {"Accepted", "Rejected", "Pending",
               "Parked", "InternalFailure"}.Contains(reply.Outcome) Then item.SetAttributeValue("companyConfirmed", If(reply.CompanyNumberConfirmed, "true", "false"))
            ' The gateway time is converted to UTC before formatting, so ReadCase's Utc check
            ' passes.
            If reply.TimestampUtc.HasValue Then item.SetAttributeValue("gatewayTime", reply.TimestampUtc.Value.ToUniversalTime().ToString("o", Invariant))
            For Each value In reply.Codes : item.Add(New XElement("Code", value)) : Next
            For Each value In reply.WarningCodes : item.Add(New XElement("WarningCode", value)) : Next
            CheckReply(item)
            ' Transaction ids are uppercase hex compared ordinally. An id greater than
            ' latestTransaction counts as newer, for example one ending in "0B" after one ending
            ' in "0A".
            Dim state As String = CType(result.Attribute("state"), String),
                recorded As String = CType(result.Attribute("latestTransaction"), String),
                newerReply As Boolean = recorded Is Nothing OrElse
                                        String.CompareOrdinal(recorded, reply.TransactionId) < 0,
                finalState As Boolean = state = "Accepted" OrElse state = "Rejected" OrElse
                                        state = "Conflicting decisions",
                finalOutcome As Boolean = reply.Outcome = "Accepted" OrElse reply.Outcome = "Rejected"
            ' The rules apply in this order. An Accepted or Rejected state meeting the opposite
            ' final outcome becomes Conflicting. A first submission answered by GatewayError with
            ' the single code 502 marks the presenter as not authenticated. A final state
            ' otherwise never changes.
            If finalState AndAlso finalOutcome AndAlso state <> reply.Outcome Then
                result.SetAttributeValue("state", "Conflicting decisions")
            ElseIf isSubmission AndAlso state = "Outcome unknown" AndAlso reply.Outcome = "GatewayError" AndAlso
               reply.Codes.SequenceEqual({"502"}) Then
                result.SetAttributeValue("state", "Presenter not authenticated")
            ElseIf Not finalState Then
                ' A final outcome applies even from an older reply, while other known outcomes
                ' apply only from a newer one. Received replaces only "Outcome unknown", so a
                ' Pending case stays Pending after a newer Received.
                If finalOutcome OrElse newerReply AndAlso KnownStates.Contains(reply.Outcome) Then
                    If reply.Outcome <> "Received" OrElse state = "Outcome unknown" Then result.SetAttributeValue("state", reply.Outcome)
                End If
            End If
            ' checked records when the last reply was saved, whether or not that reply was newer.
            result.Add(item) : result.SetAttributeValue("checked", received.ToString("o", Invariant))
            If newerReply Then
                result.SetAttributeValue("latestTransaction", reply.TransactionId)
                ' Once pollAfter is stored as "0", later replies leave pollAfter and nextCheck
                ' unchanged. A negative PollAfterSeconds leaves them unchanged too. Otherwise
                ' nextCheck is received plus the pause, for example 30 seconds after receipt.
                If reply.PollAfterSeconds >= 0 AndAlso CType(result.Attribute("pollAfter"), String) <> "0" Then
                    result.SetAttributeValue("pollAfter", reply.PollAfterSeconds)
                    result.SetAttributeValue("nextCheck", received.AddSeconds(reply.PollAfterSeconds).ToString("o", Invariant))
                End If
            End If
            ' SaveCase may page out old replies before writing, and the returned element already
            ' reflects that.
            SaveCase(file, result) : Return result
        End Using
    End Function
End Class
