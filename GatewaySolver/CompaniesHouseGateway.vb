Imports System.Collections.Concurrent
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Net.Security
Imports System.Runtime.InteropServices
Imports System.Security.Authentication
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Xml
Imports System.Xml.Linq

''' <summary>
''' Files single-company accounts with the gateway and asks for their status. Each instance fixes
''' its mode and credentials when it is built. The public entry points validate their input first.
''' They then pass an XML body to Exchange, which draws a transaction ID, wraps the body in a
''' signed-in envelope, sends it or builds a local practice reply, and reduces the reply through
''' ParseReply to one CompaniesHouseReply. Any reply that cannot be matched to the request becomes
''' the "Unknown" outcome.
''' </summary>
Friend NotInheritable Class CompaniesHouseGateway
    Implements IDisposable

    ' Keep endpoints and schema references together so the filing boundary is auditable.
    Private Const EnvelopeSchema As String = "http://xmlgw.companieshouse.gov.uk/v2-1/schema/Egov_ch-v2-0.xsd"
    Private Const FormSchema As String = "http://xmlgw.companieshouse.gov.uk/v1-0/schema/forms/FormSubmission-v2-11.xsd"
    Private Const StatusSchema As String = "http://xmlgw.companieshouse.gov.uk/v1-0/schema/forms/GetSubmissionStatus-v2-9.xsd"
    ''' <summary>
    ''' Envelope namespace shared by requests, replies and practice replies; ParseReply requires the
    ''' reply root and every header field it reads to use it.
    ''' </summary>
    Private ReadOnly Shared Gov As XNamespace = "http://www.govtalk.gov.uk/CM/envelope"
    ''' <summary>
    ''' Namespace of the accounts form header and document; only SubmitAsync uses it.
    ''' </summary>
    Private ReadOnly Shared HeaderNs As XNamespace = "http://xmlgw.companieshouse.gov.uk/Header"
    ''' <summary>
    ''' Namespace of the status request; a status reply's SubmissionStatus may use this or the
    ''' envelope namespace.
    ''' </summary>
    Private ReadOnly Shared Ch As XNamespace = "http://xmlgw.companieshouse.gov.uk"
    Private ReadOnly Shared Xsi As XNamespace = "http://www.w3.org/2001/XMLSchema-instance"
    ''' <summary>
    ''' Every live or injected request is posted here, and a reply's ResponseEndPoint must name
    ''' exactly this address or be empty.
    ''' </summary>
    Private Shared ReadOnly GatewayAddress As New Uri("https://xmlgw.companieshouse.gov.uk/v1-0/xmlgw/Gateway")
    ''' <summary>
    ''' 2 * 1024 * 1024 = 2,097,152 bytes. It caps the declared and streamed reply size in Exchange
    ''' and the XML size in ParseReply.
    ''' </summary>
    Private Const ResponseLimit As Integer = 2 * 1024 * 1024
    Private Const NameCharacters As String =
        " !""#$%&'()*+,-./0123456789:;<=>?@ABCDEFGHIJKLMNOPQRSTUVWXYZ[\]abcdefghijklmnopqrstuvwxyz{}£¥«»ÀÁÂÃÄÅÆÇÈÉÊËÌÍÎÏÐÑÒÓÔÕÖØÙÚÛÜÝÞĀĂĄĆĈĊČĎĒĔĖĘĚĜĞĠĢĤĦĨĪĬĮİĴĶĹĻĽĿŁŃŅŇŊŌŎŐŒŔŖŘŚŜŞŠŢŤŦŨŪŬŮŰŲŴŶŸŹŻŽſƒǺǼǾǿẀẂẄẅỲỳ‘’""€"
    ''' <summary>
    ''' Submission numbers are exactly six uppercase letters or digits, so "AB12C3" passes and
    ''' "ab12c3" or "AB12C" fail.
    ''' </summary>
    Private Shared ReadOnly ReferencePattern As New Regex("\A[A-Z0-9]{6}\z", RegexOptions.CultureInvariant)
    ''' <summary>
    ''' Accepts eight digits ("01234567"), one of the listed two-letter prefixes plus six digits
    ''' ("SC123456"), or R plus seven digits ("R1234567"). Anything shorter or with lowercase
    ''' letters fails.
    ''' </summary>
    Private Shared ReadOnly CompanyPattern As New Regex("\A(?:[0-9]{8}|(?:SC|NI|OC|SO|NC)[0-9]{6}|R[0-9]{7})\z", RegexOptions.CultureInvariant)
    Private Shared ReadOnly Invariant As CultureInfo = CultureInfo.InvariantCulture
    ''' <summary>
    ''' Shared by every instance, so transaction IDs stay strictly increasing across all gateways in
    ''' the process.
    ''' </summary>
    Private Shared ReadOnly transactionLock As New Object()
    ''' <summary>
    ''' The last tick handed out. NextTransaction always returns a value greater than this, even
    ''' when the system clock moves backwards.
    ''' </summary>
    Private Shared lastTick As Long
    ' These choices are fixed at construction so malformed filings cannot be switched into live traffic.
    Private ReadOnly testMode As Boolean
    ''' <summary>
    ''' When set, no HttpClient is created and Exchange builds its reply locally with PracticeReply.
    ''' </summary>
    Private ReadOnly isPractice As Boolean
    ''' <summary>
    ''' Set only through WithTransport. It skips the on-disk transaction sequence and the preview
    ''' block in Exchange.
    ''' </summary>
    Private ReadOnly injected As Boolean
    ''' <summary>
    ''' Written into the form header's PackageReference of every accounts submission.
    ''' </summary>
    Private ReadOnly packageRef As String
    ''' <summary>
    ''' Empty means no EmailAddress element is added to the envelope.
    ''' </summary>
    Private ReadOnly contact As String
    ' Credentials are reduced to verifier digests once.
    Private presenter As String
    ''' <summary>
    ''' Lowercase hex MD5 of the presenter ID, sent as the envelope SenderID.
    ''' </summary>
    Private senderHash As String
    ''' <summary>
    ''' Lowercase hex MD5 of the authentication code, sent as the envelope Authentication Value.
    ''' </summary>
    Private authentication As String
    ''' <summary>
    ''' Stays Nothing in practice mode; Exchange never touches it there.
    ''' </summary>
    Private client As HttpClient
    ''' <summary>
    ''' Set once by Dispose; Exchange checks it before any work.
    ''' </summary>
    Private disposed As Boolean

    ''' <summary>
    ''' All credential checks run before any field is assigned, so an invalid argument leaves no
    ''' partly built instance.
    ''' </summary>
    Private Sub New(test As Boolean, practiceMode As Boolean, presenterId As String, code As String, package As String, email As String, handler As HttpMessageHandler)
        ' The presenter ID must be exactly 11 ASCII letters or digits; a Nothing value is tested
        ' as empty and fails.
        If Not Regex.IsMatch(If(presenterId, ""), "\A[A-Za-z0-9]{11}\z") Then Throw New ArgumentException("Enter the 11-character Companies House filing presenter ID.")
        ' The code must be 1 to 128 printable ASCII characters from '!' to '~', so spaces, tabs
        ' and non-ASCII letters are rejected.
        If String.IsNullOrEmpty(code) OrElse code.Length > 128 OrElse code.Any(Function(c) c < "!"c OrElse c > "~"c) Then Throw New ArgumentException("Enter the Companies House presenter authentication code exactly as issued.")
        ' The package reference must be 1 to 32 ASCII letters or digits.
        If Not Regex.IsMatch(If(package, ""), "\A[A-Za-z0-9]{1,32}\z") Then Throw New ArgumentException("Enter the software package reference issued by Companies House.")
        If Not String.IsNullOrEmpty(email) Then
            Try
                ' MailAddress throws FormatException on unparseable text. The same Catch handles
                ' the FormatException raised just below, so both kinds of failure surface as one
                ' ArgumentException.
                Dim parsed = New Mail.MailAddress(email)
                ' Requiring the parsed Address to equal the input rejects display-name forms such
                ' as "Name <a@b>". The regex then narrows the text to one @ with up to 64 allowed
                ' characters on each side.
                If parsed.Address <> email OrElse
                   Not Regex.IsMatch(email, "\A[A-Za-z0-9._-]{1,64}@[A-Za-z0-9._-]{1,64}\z", RegexOptions.CultureInvariant) Then Throw New FormatException()
            Catch ex As FormatException
                Throw New ArgumentException("Use one presenter contact email address supported by the Companies House gateway. Use letters, numbers, dots, hyphens or underscores on either side of a single @ character.")
            End Try
        End If
        ' Mode flags and the contact address are fixed here and never changed afterwards.
        testMode = test : isPractice = practiceMode : injected = handler IsNot Nothing : packageRef = package : contact = email
        ' Only the two digests are kept for the envelope; the raw code is not stored in any field.
        presenter = presenterId : senderHash = GatewayDigest(presenterId) : authentication = GatewayDigest(code)
        If Not practiceMode Then
            ' Redirects are disabled, so a 3xx reply reaches Exchange, which maps it to Unknown.
            ' Cookies and default Windows credentials are never sent.
            If handler Is Nothing Then handler = New HttpClientHandler() With {.AllowAutoRedirect = False, .UseCookies = False, .UseDefaultCredentials = False}
            ' The True argument makes the client dispose the handler, including an injected one,
            ' when Dispose runs.
            client = New HttpClient(handler, True) With {.Timeout = TimeSpan.FromSeconds(35)}
        End If
    End Sub

    ' Simulations never contact Companies House or require credentials.
    Friend Shared Function Practice() As CompaniesHouseGateway
        ' These fixed values satisfy every constructor check, so a practice gateway needs no real
        ' credentials and never creates an HttpClient.
        Return New CompaniesHouseGateway(True, True, "PRACTICE001", "LOCAL-ONLY", "0012", "", Nothing)
    End Function

    ''' <summary>
    ''' Test gateway for real traffic: GatewayTest is sent as "1" and "00000000" is allowed as a
    ''' company number.
    ''' </summary>
    Friend Shared Function ForTest(presenterId As String, presenterCode As String, Optional contactEmail As String = "") As CompaniesHouseGateway
        Return New CompaniesHouseGateway(True, False, presenterId, presenterCode, "0012", contactEmail, Nothing)
    End Function

    Friend Shared Function ForLive(presenterId As String, presenterCode As String, packageReference As String,
                                   qualificationConfirmed As Boolean, Optional contactEmail As String = "") As CompaniesHouseGateway
        ' A live gateway needs explicit confirmation and a package reference other than "0012",
        ' the value the practice and test factories use.
        If Not qualificationConfirmed OrElse packageReference = "0012" Then Throw New InvalidOperationException("An authorised Companies House accounts package and an issued live package reference are required.")
        ' False for the first two arguments means live traffic: GatewayTest "0", a real
        ' HttpClient, and the persisted transaction sequence.
        Return New CompaniesHouseGateway(False, False, presenterId, presenterCode, packageReference, contactEmail, Nothing)
    End Function

    ' The public factories use HttpClientHandler. Tests can still exercise this same gateway in process
    ' through this restricted seam; it is not available through WebClient or any file-based workflow.
    Friend Shared Function WithTransport(test As Boolean, presenterId As String, presenterCode As String,
                                         packageReference As String, handler As HttpMessageHandler,
                                         Optional contactEmail As String = "") As CompaniesHouseGateway
        ' Rejecting Nothing and any HttpClientHandler keeps this path limited to custom in-process
        ' handlers.
        If handler Is Nothing OrElse TypeOf handler Is HttpClientHandler Then Throw New ArgumentException("Supply the in-process test transport.")
        ' A non-Nothing handler sets injected, so these gateways neither write the sequence file
        ' nor hit the preview block.
        Return New CompaniesHouseGateway(test, False, presenterId, presenterCode, packageReference, contactEmail, handler)
    End Function

    ' Companies House verification digests are MD5 values. MD5 identifies credentials only; filing
    ' integrity is protected by the reviewed accounts file and Inline XBRL validation before the
    ' document bytes are encoded and submitted.
    Private Shared Function GatewayDigest(secret As String) As String
        ' The UTF-8 byte copy of the secret is cleared in the Finally block whether hashing
        ' succeeds or throws.
        Dim bytes = Encoding.UTF8.GetBytes(secret)
        Try
            Using hash = MD5.Create()
                ' BitConverter yields text like "9E-10-7D-..."; removing dashes and lowercasing
                ' gives 32 lowercase hex characters.
                Return BitConverter.ToString(hash.ComputeHash(bytes)).Replace("-", "").ToLowerInvariant()
            End Using
        Finally
            Array.Clear(bytes, 0, bytes.Length)
        End Try
    End Function

    ''' <summary>
    ''' Checks the submission number and then returns the company number unchanged, so callers can
    ''' use the result as the validated company.
    ''' </summary>
    Private Shared Function ValidateScope(submission As String, company As String) As String
        If Not ReferencePattern.IsMatch(If(submission, "")) Then Throw New ArgumentException("Use one unique six-character uppercase letter or digit submission number.")
        Return ValidateCompany(company)
    End Function

    ''' <summary>
    ''' Nothing is treated as an empty string and fails the pattern instead of throwing
    ''' NullReferenceException.
    ''' </summary>
    Private Shared Function ValidateCompany(company As String) As String
        If Not CompanyPattern.IsMatch(If(company, "")) Then Throw New ArgumentException("Use the full Companies House number, including its registered prefix and leading zeroes.")
        Return company
    End Function

    ''' <summary>
    ''' Runs the same checks SubmitAsync runs, including the full Inline XBRL check. The checked
    ''' copy is cleared at once and nothing is sent.
    ''' </summary>
    Friend Sub ValidateAccounts(companyNumber As String, companyName As String, companyAuthCode As String,
                                periodEnd As Date, reviewedOriginal As Byte(), signedOn As Date?)
        ' A caller checks the exact reviewed file immediately before the explicit user can approve sending.
        Dim original = PrepareOriginal(companyNumber, companyName, companyAuthCode, periodEnd, reviewedOriginal, signedOn)
        ' PrepareOriginal returns a copy, so only that copy is cleared; the caller's array is
        ' untouched.
        Array.Clear(original, 0, original.Length)
    End Sub

    ''' <summary>
    ''' Validates every header value and the reviewed file. On success it returns a private copy
    ''' that the caller must clear; on any failure the copy is cleared before the exception leaves.
    ''' </summary>
    Private Function PrepareOriginal(company As String, companyName As String, companyAuthCode As String,
                                     periodEnd As Date, reviewedOriginal As Byte(), signedOn As Date?) As Byte()
        ' The external account set is always a single company.
        ValidateCompany(company)
        ' The name is measured after trimming and must be 3 to 160 characters with no control
        ' characters, so "  AB " (two characters) fails.
        If String.IsNullOrWhiteSpace(companyName) OrElse companyName.Trim().Length < 3 OrElse companyName.Trim().Length > 160 OrElse companyName.Any(AddressOf Char.IsControl) Then Throw New ArgumentException("Use the current registered company name from the reviewed accounts.")
        Dim normalisedName = companyName.Trim()
        ' Every character of the trimmed name must appear in NameCharacters. A name containing '~'
        ' or '|' fails here even though it passed the previous check.
        If normalisedName.Any(Function(c) NameCharacters.IndexOf(c) < 0) Then Throw New ArgumentException("The registered company name contains a character outside the Companies House filing header specification. Review the name before submitting.")
        ' Unlike the submission number, Nothing is tested as empty here and fails with a
        ' code-specific message.
        If Not Regex.IsMatch(If(companyAuthCode, ""), "\A[A-Z0-9]{6}\z") Then Throw New ArgumentException("Enter the six-character company authentication code using capital letters and digits.")
        ' The approval date is compared by date only, within an inclusive range. With a period end
        ' on the 31st, approval on the 31st or later passes; the 30th fails, and so does tomorrow.
        If signedOn Is Nothing OrElse signedOn.Value.Date < periodEnd.Date OrElse signedOn.Value.Date > Date.Today Then Throw New ArgumentException("Use the reviewed approval date, on or after the balance sheet date and no later than today.")
        ' "00000000" matches the eight-digit pattern, so it is blocked separately and only when
        ' testMode is False.
        If Not testMode AndAlso company = "00000000" Then Throw New ArgumentException("The fictional example cannot be filed as live company accounts.")
        ' 8,388,608 bytes is 8 MiB, the same limit ReadXml enforces.
        If reviewedOriginal Is Nothing OrElse reviewedOriginal.Length = 0 OrElse reviewedOriginal.Length > 8388608 Then Throw New InvalidDataException("Choose reviewed single-company iXBRL within the supported file size.")
        ' policy: The bytes are re-checked immediately before encoding so a changed file cannot be substituted.
        Dim original = CType(reviewedOriginal.Clone(), Byte())
        Try
            CheckOriginal(original, company)
            Return original
        Catch
            Array.Clear(original, 0, original.Length)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The order of steps matters. Scope and file checks run before any transaction ID is drawn, so
    ''' invalid input never consumes a sequence number.
    ''' </summary>
    Friend Function SubmitAsync(submissionNumber As String, companyNumber As String, companyName As String,
                                companyAuthCode As String, periodEnd As Date, reviewedOriginal As Byte(),
                                Optional signedOn As Date? = Nothing) As Task(Of CompaniesHouseReply)
        Dim scoped = ValidateScope(submissionNumber, companyNumber)
        Dim original = PrepareOriginal(scoped, companyName, companyAuthCode, periodEnd, reviewedOriginal, signedOn)
        Dim data As String
        Try
            ' The Base64 text is the only form of the accounts that goes into the envelope; the
            ' byte copy is cleared right after encoding, even if encoding fails.
            data = Convert.ToBase64String(original)
        Finally
            Array.Clear(original, 0, original.Length)
        End Try

        ' The company type comes from the number's first characters. "01234567" gives "EW",
        ' "R1234567" gives "R", and "SC123456" gives "SC".
        Dim partner = If(Char.IsDigit(scoped(0)), "EW", If(scoped(0) = "R"c, "R", scoped.Substring(0, 2)))
        ' Every type keeps the full registered number, prefix included, so "SC123456" stays
        ' "SC123456" and "R1234567" stays "R1234567".
        Dim siteNumber = scoped
        Dim header As XElement = New XElement(HeaderNs + "FormHeader",
            New XElement(HeaderNs + "CompanyNumber", siteNumber),
            New XElement(HeaderNs + "CompanyType", partner),
            New XElement(HeaderNs + "CompanyName", companyName.Trim()),
            New XElement(HeaderNs + "CompanyAuthenticationCode", companyAuthCode),
            New XElement(HeaderNs + "PackageReference", packageRef),
            New XElement(HeaderNs + "FormIdentifier", "Accounts"),
            New XElement(HeaderNs + "SubmissionNumber", submissionNumber))
        ' The document part carries the Base64 accounts with a fixed filename, content type and
        ' category, and the period end written as an ISO date using invariant culture.
        Dim accounts As XElement = New XElement(HeaderNs + "Document",
            New XElement(HeaderNs + "Data", data),
            New XElement(HeaderNs + "Date", periodEnd.ToString("yyyy-MM-dd", Invariant)),
            New XElement(HeaderNs + "Filename", "Accounts.xml"),
            New XElement(HeaderNs + "ContentType", "application/xml"),
            New XElement(HeaderNs + "Category", "ACCOUNTS"))
        ' signedOn.Value cannot fail here because PrepareOriginal already rejected a missing
        ' approval date.
        Dim form As XElement = New XElement(HeaderNs + "FormSubmission",
            New XAttribute(Xsi + "schemaLocation", HeaderNs.NamespaceName & " http://xmlgw.companieshouse.gov.uk/v1-0/schema/forms/FormSubmission-v2-11.xsd"),
            header,
            New XElement(HeaderNs + "DateSigned", signedOn.Value.ToString("yyyy-MM-dd", Invariant)),
            New XElement(HeaderNs + "Form"), accounts)
        ' The validated company number, not the raw argument, is what ParseReply later compares
        ' against a status reply.
        Return Exchange("Accounts", form, submissionNumber, scoped)
    End Function

    ''' <summary>
    ''' Only the submission number and plain presenter ID go into the body. The company number is
    ''' kept to check against the reply.
    ''' </summary>
    Friend Function StatusAsync(submissionNumber As String, companyNumber As String) As Task(Of CompaniesHouseReply)
        Dim scoped = ValidateScope(submissionNumber, companyNumber)
        Dim request As XElement = New XElement(Ch + "GetSubmissionStatus",
            New XAttribute(Xsi + "schemaLocation", Ch.NamespaceName & " http://xmlgw.companieshouse.gov.uk/v1-0/schema/forms/GetSubmissionStatus-v2-9.xsd"),
            New XElement(Ch + "SubmissionNumber", submissionNumber),
            New XElement(Ch + "PresenterID", presenter))
        Return Exchange("GetSubmissionStatus", request, submissionNumber, scoped)
    End Function

    ''' <summary>
    ''' Makes no network call and draws no transaction ID. It copies the identifiers and timestamp
    ''' of the given reply into a "NotRequired" reply with poll interval -1.
    ''' </summary>
    Friend Function AcknowledgeAsync(status As CompaniesHouseReply) As Task(Of CompaniesHouseReply)
        ' A completed status is repeatable for this one submission, so a second acknowledgement is not invented.
        If status Is Nothing Then Throw New ArgumentNullException(NameOf(status))
        Return Task.FromResult(New CompaniesHouseReply("NotRequired", "This single-submission status is repeatable. Companies House requires no separate acknowledgement for it.",
                               status.SubmissionNumber, status.CompanyNumber, status.TransactionId, status.TimestampUtc, -1, Nothing, False, Nothing))
    End Function

    ''' <summary>
    ''' Applies structural checks only; it does not validate against the XBRL taxonomy.
    ''' </summary>
    Private Shared Sub CheckOriginal(original As Byte(), company As String)
        Dim declaration = Encoding.ASCII.GetBytes("<?xml version=""1.0""?>")
        ' The file must start with exactly the ASCII bytes of the declaration, followed by CR or
        ' LF. A UTF-8 byte order mark, an encoding attribute or extra spaces fail, and so does a
        ' file containing only the declaration.
        If original.Length <= declaration.Length OrElse Not original.Take(declaration.Length).SequenceEqual(declaration) OrElse
           (original(declaration.Length) <> 10 AndAlso original(declaration.Length) <> 13) Then Throw New InvalidDataException("The Companies House accounts declaration must occupy the first line exactly. Regenerate and review the original file.")
        Dim document = ReadXml(original, 8388608, 120)
        Dim xhtml As XNamespace = "http://www.w3.org/1999/xhtml"
        Dim inline As XNamespace = "http://www.xbrl.org/2013/inlineXBRL"
        Dim xbrl As XNamespace = "http://www.xbrl.org/2003/instance"
        ' The root must be XHTML html with at least one ix:nonNumeric element anywhere in the
        ' document.
        If document.Root.Name <> xhtml + "html" OrElse Not document.Descendants(inline + "nonNumeric").Any() Then Throw New InvalidDataException("The reviewed source must be a single Inline XBRL 1.1 accounts document.")
        ' An xbrli:context without an entity child maps to Nothing, and the next check rejects it.
        Dim contexts = document.Descendants(xbrl + "context").Select(Function(context) context.Element(xbrl + "entity")).ToArray()
        ' Needs at least one context, and every entity must have exactly one identifier whose
        ' trimmed text equals the company number. A single context for another company rejects the
        ' whole file.
        If contexts.Length = 0 OrElse contexts.Any(Function(entity) entity Is Nothing OrElse
                                      entity.Elements(xbrl + "identifier").Count() <> 1 OrElse
                                      entity.Element(xbrl + "identifier").Value.Trim() <> company) Then Throw New InvalidDataException("The accounts contexts do not all identify the selected company.")
    End Sub

    ''' <summary>
    ''' Parses in two passes over the same bytes. The first streams through the file and only
    ''' measures depth; the second builds the tree, so an over-deep document is rejected before any
    ''' tree is built.
    ''' </summary>
    Private Shared Function ReadXml(data As Byte(), limit As Integer, maxDepth As Integer) As XDocument
        ' The same limit is applied again by MaxCharactersInDocument, which counts characters
        ' rather than bytes.
        If data Is Nothing OrElse data.Length = 0 OrElse data.Length > limit Then Throw New InvalidDataException("The XML is missing or outside the supported size.")
        ' With DTD processing prohibited, a DOCTYPE raises XmlException, which the Catch turns
        ' into InvalidDataException. With no resolver, nothing external is fetched.
        Dim settings = New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Prohibit, .XmlResolver = Nothing, .MaxCharactersInDocument = limit}
        Try
            ' policy: Foreign document types and deep nesting are rejected before they reach the form parser.
            Using stream = New MemoryStream(data, False)
                Using reader = XmlReader.Create(stream, settings)
                    Do While reader.Read()
                        ' Depth counts from 0 at the root, so maxDepth 120 allows 121 levels. The
                        ' exception raised here is not an XmlException and leaves the method
                        ' unchanged.
                        If reader.Depth > maxDepth Then Throw New InvalidDataException("The XML is too deeply nested.")
                    Loop
                End Using
                ' The memory stream is rewound so the second reader starts at the beginning.
                stream.Position = 0
                Using reader = XmlReader.Create(stream, settings)
                    Return XDocument.Load(reader)
                End Using
            End Using
        Catch ex As XmlException
            Throw New InvalidDataException("The XML document is incomplete or invalid.")
        End Try
    End Function

    ''' <summary>
    ''' Returns a 32-character ID: the tick as 16 uppercase hex digits followed by 16 hex characters
    ''' from a new GUID. A tick of 255 gives "00000000000000FF" followed by 16 random hex
    ''' characters.
    ''' </summary>
    Private Function NextTransaction() As String
        Dim tick As Long
        SyncLock transactionLock
            ' UTC ticks usually win; if the clock stalls or moves back, the previous tick plus one
            ' is used instead.
            tick = Math.Max(DateTime.UtcNow.Ticks, lastTick + 1)
            ' Only live and test gateways built by the public factories persist the sequence;
            ' practice and injected gateways rely on the in-memory value alone.
            If Not isPractice AndAlso Not injected Then
                Dim folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Gateway Solver", "Companies House")
                Directory.CreateDirectory(folder)
                Dim currentPath = Path.Combine(folder, "transaction-sequence.txt")
                ' policy: The counter file is never recovered by assuming a safe number.
                Using sequenceLock = New FileStream(currentPath & ".lock", FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.None)
                    If File.Exists(currentPath) Then
                        Dim persisted As Long
                        ' The stored value must be at most 32 bytes of plain digits;
                        ' NumberStyles.None rejects signs, spaces and newlines. Any other content
                        ' stops filing instead of restarting from the clock.
                        If New FileInfo(currentPath).Length > 32 OrElse
                           Not Long.TryParse(File.ReadAllText(currentPath), NumberStyles.None, Invariant, persisted) OrElse
                           persisted < 0 OrElse persisted >= Long.MaxValue - 1 Then
                            Throw New IOException("The local transaction sequence needs to be restored before filing.")
                        End If
                        ' A persisted value ahead of the clock wins, so IDs keep rising after a
                        ' clock rollback or after a restart within the same tick.
                        tick = Math.Max(tick, persisted + 1)
                    End If
                    ' The new value goes to a uniquely named temporary file first, so the counter
                    ' file is only ever swapped in whole.
                    Dim pendingPath = Path.Combine(folder, Guid.NewGuid().ToString("N") & ".tmp")
                    Try
                        Using stream = New FileStream(pendingPath, FileMode.CreateNew, FileAccess.Write, FileShare.None)
                            ' Flush(True) forces the bytes to disk before the swap, so the counter
                            ' file never points at unwritten data.
                            Dim bytes = Encoding.ASCII.GetBytes(tick.ToString(Invariant)) : stream.Write(bytes, 0, bytes.Length) : stream.Flush(True)
                        End Using
                        ' Replace is used when the counter file exists and Move on first use; both
                        ' swap in the complete temporary file.
                        If File.Exists(currentPath) Then File.Replace(pendingPath, currentPath, Nothing) Else File.Move(pendingPath, currentPath)
                    Finally
                        ' Removes the temporary file only if writing or swapping failed; after a
                        ' successful swap it no longer exists.
                        If File.Exists(pendingPath) Then File.Delete(pendingPath)
                    End Try
                End Using
            End If
            ' Updated only after the persisted write succeeds, so a failed write does not advance
            ' the in-memory sequence.
            lastTick = tick
        End SyncLock
        Return tick.ToString("X16", Invariant) & Guid.NewGuid().ToString("N").Substring(0, 16).ToUpperInvariant()
    End Function

    ''' <summary>
    ''' Wraps a request body in the GovTalk envelope: credential digests in the sender details, the
    ''' operation as Class, the transaction ID, and the test flag.
    ''' </summary>
    Private Function Envelope(operation As String, tx As String, body As XElement) As XElement
        ' The method is sent as "clear", but the Value carries the MD5 digest of the code, not the
        ' code itself.
        Dim auth = New XElement(Gov + "IDAuthentication", New XElement(Gov + "SenderID", senderHash),
            New XElement(Gov + "Authentication", New XElement(Gov + "Method", "clear"),
                         New XElement(Gov + "Value", authentication)))
        Dim details = New XElement(Gov + "MessageDetails", New XElement(Gov + "Class", operation),
            New XElement(Gov + "Qualifier", "request"), New XElement(Gov + "TransactionID", tx),
            New XElement(Gov + "GatewayTest", If(testMode, "1", "0")))
        Dim sender = New XElement(Gov + "SenderDetails", auth)
        If Not String.IsNullOrEmpty(contact) Then sender.Add(New XElement(Gov + "EmailAddress", contact))
        Return New XElement(Gov + "GovTalkMessage",
            New XAttribute(XNamespace.Xmlns + "xsi", Xsi.NamespaceName),
            New XAttribute(Xsi + "schemaLocation", Gov.NamespaceName & " http://xmlgw.companieshouse.gov.uk/v2-1/schema/Egov_ch-v2-0.xsd"),
            New XElement(Gov + "EnvelopeVersion", "1.0"), New XElement(Gov + "Header", details, sender),
            New XElement(Gov + "GovTalkDetails", New XElement(Gov + "Keys")), New XElement(Gov + "Body", body))
    End Function

    ''' <summary>
    ''' Builds the outcome for every reply that cannot be matched or trusted. It has no timestamp,
    ''' poll interval -1 and no codes, and its wording tells the user to check before resending.
    ''' </summary>
    Private Shared Function Unknown(operation As String, submission As String, company As String, tx As String) As CompaniesHouseReply
        Return New CompaniesHouseReply("Unknown", If(operation = "Accounts", "Receipt could not be confirmed. Keep both references and check this filing before submitting again.",
                                       "A matching status could not be confirmed. Keep the previous filing record and check again."),
                                       submission, company, tx, Nothing, -1, Nothing, False, Nothing)
    End Function

    ''' <summary>
    ''' Returns the single child with this exact name. It throws if a same-named child uses a
    ''' different namespace, if the child is repeated, or if a required child is missing. When an
    ''' optional child is absent it returns Nothing.
    ''' </summary>
    Private Shared Function Only(parent As XElement, name As XName, Optional required As Boolean = True) As XElement
        If parent Is Nothing Then Throw New InvalidDataException("A response container was missing.")
        If parent.Elements().Any(Function(e) e.Name.LocalName = name.LocalName AndAlso e.Name <> name) Then Throw New InvalidDataException("A response field used a different namespace.")
        ' Two elements are enough to detect a repeat, so the scan stops early.
        Dim matches = parent.Elements(name).Take(2).ToArray()
        If matches.Length > 1 OrElse (required AndAlso matches.Length = 0) Then Throw New InvalidDataException("A response field was missing or repeated.")
        Return matches.FirstOrDefault()
    End Function

    ''' <summary>
    ''' Text of a single leaf child, trimmed. An absent optional child gives "", and a child that
    ''' contains elements throws.
    ''' </summary>
    Private Shared Function Leaf(parent As XElement, name As XName, Optional required As Boolean = True) As String
        Dim item = Only(parent, name, required)
        If item Is Nothing Then Return ""
        If item.HasElements Then Throw New InvalidDataException("A response field contained unexpected elements.")
        Return item.Value.Trim()
    End Function

    ''' <summary>
    ''' Checks the reply in a fixed order: envelope shape, echo of the request, timestamp, endpoint,
    ''' errors, then the body for the operation. Each mismatch ends as Unknown, while structural
    ''' faults in Only and Leaf throw InvalidDataException, which Exchange also maps to Unknown.
    ''' </summary>
    Private Shared Function ParseReply(data As Byte(), operation As String, submission As String, company As String, tx As String, test As Boolean) As CompaniesHouseReply
        Dim root = ReadXml(data, ResponseLimit, 64).Root
        ' A reply without a recognised qualifier and transaction match is not treated as a completed status.
        If root.Name <> Gov + "GovTalkMessage" OrElse Leaf(root, Gov + "EnvelopeVersion") <> "1.0" Then Return Unknown(operation, submission, company, tx)
        Dim message = Only(Only(root, Gov + "Header"), Gov + "MessageDetails")
        ' The Class and TransactionID must echo this request exactly, so a reply meant for another
        ' transaction is never read as this one's result.
        If Leaf(message, Gov + "Class") <> operation OrElse Leaf(message, Gov + "TransactionID") <> tx Then Return Unknown(operation, submission, company, tx)
        ' GatewayTest is optional, but when present it must match the mode used for this request.
        If Only(message, Gov + "GatewayTest", False) IsNot Nothing AndAlso Leaf(message, Gov + "GatewayTest") <> If(test, "1", "0") Then Return Unknown(operation, submission, company, tx)
        Dim qualifier = Leaf(message, Gov + "Qualifier")
        Dim timestamp = Leaf(message, Gov + "GatewayTimestamp", False)
        Dim receivedAt As Date? = Nothing
        If timestamp <> "" Then
            Dim parsed As DateTimeOffset
            ' Whole seconds or up to seven fractional digits are accepted. The regex also requires
            ' an explicit "Z" or "+hh:mm" suffix, because the formats alone would accept a
            ' timestamp with no zone.
            If Not DateTimeOffset.TryParseExact(timestamp, {"yyyy-MM-dd'T'HH:mm:ssK", "yyyy-MM-dd'T'HH:mm:ss.FFFFFFFK"}, Invariant,
                                                DateTimeStyles.None, parsed) OrElse
               Not Regex.IsMatch(timestamp, "(?:Z|[+-][0-9]{2}:[0-9]{2})\z") Then Return Unknown(operation, submission, company, tx)
            ' Stored as UTC; replies without a timestamp keep Nothing, which accounts replies may
            ' not do.
            receivedAt = parsed.UtcDateTime
        End If
        ' -1 means no ResponseEndPoint was returned; otherwise this holds the poll interval in
        ' seconds.
        Dim interval = -1
        Dim endpoint = Only(message, Gov + "ResponseEndPoint", False)
        If endpoint IsNot Nothing Then
            Dim address = endpoint.Value.Trim()
            ' Companies House may hand a valid transaction to another broker. That address cannot be checked
            ' by this app's client credentials, so do not repeat the operation until Companies House resolves it.
            If address <> "" AndAlso Not String.Equals(address, GatewayAddress.AbsoluteUri, StringComparison.Ordinal) Then Return Unknown(operation, submission, company, tx)
            ' An endpoint without a PollInterval attribute defaults to 2. NumberStyles.None
            ' rejects signs and spaces, so "-1" or " 5" gives Unknown.
            Dim poll = CStr(endpoint.Attribute("PollInterval"))
            If poll Is Nothing Then
                interval = 2
            ElseIf Not Integer.TryParse(poll, NumberStyles.None, Invariant, interval) OrElse interval < 0 Then
                Return Unknown(operation, submission, company, tx)
            End If
        End If
        ' GovTalkDetails is required, but its GovTalkErrors child is optional.
        Dim errorsContainer = Only(Only(root, Gov + "GovTalkDetails"), Gov + "GovTalkErrors", False)
        Dim warnings As New List(Of String)()
        Dim warningSuffix = ""
        ' policy: Informational notices may accompany an accepted filing; error-only processing remains limited.
        If qualifier = "error" OrElse errorsContainer IsNot Nothing Then
            ' Error handling needs at least one Error element and nothing else in the container.
            ' An error qualifier without errors, or any unexpected child, gives Unknown.
            If errorsContainer Is Nothing OrElse Not errorsContainer.Elements(Gov + "Error").Any() OrElse errorsContainer.Elements().Any(Function(e) e.Name <> Gov + "Error") Then Return Unknown(operation, submission, company, tx)
            Dim codes As New List(Of String)()
            Dim explicitError = qualifier = "error"
            Dim packageLocationError = False
            For Each [error] In errorsContainer.Elements(Gov + "Error")
                ' A missing or non-numeric Number is passed on, but AddCode drops it.
                Dim number = Leaf([error], Gov + "Number", False)
                ' Only entries typed "warning" count as warnings. Any other or missing type is
                ' treated as an error.
                If Leaf([error], Gov + "Type", False) = "warning" Then
                    AddCode(warnings, number)
                    warningSuffix = " The gateway also returned a warning."
                Else
                    ' Only error 9999 whose text contains both phrases, in any letter case,
                    ' switches to the balance sheet statement explanation.
                    If number = "9999" AndAlso [error].Elements(Gov + "Text").Any(Function(t) t.Value.IndexOf("StatementThat", StringComparison.OrdinalIgnoreCase) >= 0 AndAlso
                                                                                   t.Value.IndexOf("does not contain the phrase", StringComparison.OrdinalIgnoreCase) >= 0) Then packageLocationError = True
                    AddCode(codes, number)
                    explicitError = True
                End If
            Next
            ' If the qualifier was not "error" and every entry was a warning, processing continues
            ' below. The warnings stay attached to the normal result.
            If explicitError Then
                Dim explanation = If(packageLocationError, "Companies House could not find the expected wording in a tagged balance sheet statement. Check the audit exemption, directors’ responsibilities and preparation statements in the accounts software. Check this filing’s status before sending anything else.", ExplainCodes(codes))
                ' The codes are kept in the order first seen, with duplicates and non-numeric
                ' values already dropped by AddCode.
                Return New CompaniesHouseReply("GatewayError", explanation & warningSuffix, submission, company, tx, receivedAt, interval, codes.ToArray(), False, warnings.ToArray())
            End If
        End If
        Dim bodyElement = Only(root, Gov + "Body", False)
        If operation = "Accounts" Then
            ' An accounts reply must be an acknowledgement or response with a gateway timestamp
            ' and an empty or absent body. Anything else cannot prove receipt.
            If (qualifier <> "acknowledgement" AndAlso qualifier <> "response") OrElse
               Not receivedAt.HasValue OrElse (bodyElement IsNot Nothing AndAlso (bodyElement.HasElements OrElse Not String.IsNullOrWhiteSpace(bodyElement.Value))) Then Return Unknown(operation, submission, company, tx)
            ' "Received" only records delivery; StatusAsync must be used for the decision.
            Return New CompaniesHouseReply("Received", "Companies House acknowledged delivery. Check the status for its decision." & warningSuffix, submission, company, tx, receivedAt, interval, Nothing, False, warnings.ToArray())
        End If
        ' A status reply needs the "response" qualifier and exactly one body child.
        If qualifier <> "response" OrElse bodyElement Is Nothing OrElse bodyElement.Elements().Count() <> 1 Then Return Unknown(operation, submission, company, tx)
        Dim result = bodyElement.Elements().Single()
        Dim statusNs = result.Name.Namespace
        ' The SubmissionStatus element may use the status or envelope namespace, but every
        ' descendant must share that one namespace.
        If (statusNs <> Ch AndAlso statusNs <> Gov) OrElse result.Name.LocalName <> "SubmissionStatus" OrElse
           result.Descendants().Any(Function(node) node.Name.Namespace <> statusNs) Then Return Unknown(operation, submission, company, tx)
        Dim statuses = result.Elements().ToArray()
        ' An empty SubmissionStatus is a real answer, "NoStatus", not an Unknown outcome.
        If statuses.Length = 0 Then Return New CompaniesHouseReply("NoStatus", "No status was returned for this reference. Keep the filing record." & warningSuffix, submission, company, tx, receivedAt, interval, Nothing, False, warnings.ToArray())
        ' More than one Status element, or one with another name, gives Unknown, so one reply
        ' never reports several filings.
        If statuses.Length <> 1 OrElse statuses(0).Name <> statusNs + "Status" Then Return Unknown(operation, submission, company, tx)
        Dim status = statuses(0)
        ' The submission number is required and must equal the one asked about.
        If Leaf(status, statusNs + "SubmissionNumber") <> submission Then Return Unknown(operation, submission, company, tx)
        Dim statusCompany = Only(status, statusNs + "CompanyNumber", False)
        Dim returnedCompany = Leaf(status, statusNs + "CompanyNumber", False)
        ' The company number may be absent, but if present it must match the validated company.
        If statusCompany IsNot Nothing AndAlso returnedCompany <> company Then Return Unknown(operation, submission, company, tx)
        Dim code = Leaf(status, statusNs + "StatusCode")
        Dim rejections = Only(status, statusNs + "Rejections", False)
        Dim rejectionCodes As New List(Of String)()
        If rejections IsNot Nothing Then
            ' At most 32 Reject elements are read. Each needs exactly one RejectCode, and codes
            ' that are not 1 to 8 digits are dropped.
            For Each reject In rejections.Elements(statusNs + "Reject").Take(32)
                AddCode(rejectionCodes, Leaf(reject, statusNs + "RejectCode"))
            Next
        End If
        ' An accepted or pending status that still carries rejection entries contradicts itself,
        ' so it becomes Unknown.
        If (code = "ACCEPT" OrElse code = "PENDING") AndAlso rejections IsNot Nothing AndAlso rejections.HasElements Then Return Unknown(operation, submission, company, tx)
        Dim outcome As String, text As String
        ' policy: Companies House status codes are all known; unknown values cannot become a local accepted state.
        Select Case code
            Case "ACCEPT" : outcome = "Accepted" : text = "Companies House accepted this accounts submission."
            Case "REJECT" : outcome = "Rejected" : text = "Companies House rejected the accounts. Review the rejection codes before preparing a new submission."
            Case "PENDING" : outcome = "Pending" : text = "Companies House is still processing this filing."
            Case "PARKED" : outcome = "Parked" : text = "Companies House is waiting for further information. Contact the examiner with this submission reference."
            Case "INTERNAL_FAILURE" : outcome = "InternalFailure" : text = "Companies House could not process the filing. Contact Companies House with the presenter and submission reference."
            Case Else : Return Unknown(operation, submission, company, tx)
        End Select
        ' The second-to-last argument records whether the reply confirmed the company number; a
        ' status without one still succeeds but with False.
        Return New CompaniesHouseReply(outcome, text & warningSuffix, submission, company, tx, receivedAt, interval, rejectionCodes.ToArray(),
                                       returnedCompany <> "", warnings.ToArray())
    End Function

    ''' <summary>
    ''' Adds only codes of 1 to 8 digits, once each, up to 32. "502" is added, a second "502" or
    ''' "E12" is ignored, and a 33rd code is dropped.
    ''' </summary>
    Private Shared Sub AddCode(codes As List(Of String), value As String)
        ' This keeps the visible set bounded while parsing.
        If codes.Count < 32 AndAlso Regex.IsMatch(value, "\A[0-9]{1,8}\z") AndAlso Not codes.Contains(value) Then codes.Add(value)
    End Sub

    ''' <summary>
    ''' Checks run in a fixed priority order, so codes {"504", "502"} produce the authentication
    ''' message, not the rate-limit one.
    ''' </summary>
    Private Shared Function ExplainCodes(codes As List(Of String)) As String
        If codes.Contains("502") Then Return "Companies House did not authenticate this presenter. Check the filing credentials and test or live setting."
        If codes.Contains("503") Then Return "Companies House rejected a repeated or non-incremental transaction ID. Check the original submission before continuing."
        If codes.Contains("504") Then Return "Companies House reported too many requests. Wait before checking the submission again."
        If codes.Contains("500") OrElse codes.Contains("501") Then Return "Companies House rejected the message type or gateway operation. Keep the transaction ID for support."
        If codes.Contains("8026") OrElse codes.Contains("9005") Then Return "Companies House reported no completed matching transaction. Keep the original filing record."
        Return "Companies House returned a gateway error. Keep the transaction ID and displayed error codes for support."
    End Function

    ''' <summary>
    ''' Builds a reply that passes every ParseReply check: the same Class and transaction ID,
    ''' GatewayTest "1", a UTC timestamp ending in "Z", and no endpoint, so the poll interval is -1.
    ''' A status request always comes back as ACCEPT for the asked submission and company.
    ''' </summary>
    Private Shared Function PracticeReply(operation As String, tx As String, submission As String, company As String) As Byte()
        Dim details As XElement = New XElement(Gov + "MessageDetails",
            New XElement(Gov + "Class", operation),
            New XElement(Gov + "Qualifier", If(operation = "Accounts", "acknowledgement", "response")),
            New XElement(Gov + "TransactionID", tx), New XElement(Gov + "GatewayTest", "1"),
            New XElement(Gov + "GatewayTimestamp", Date.UtcNow.ToString("yyyy-MM-dd'T'HH:mm:ss'Z'", Invariant)))
        Dim body As XElement = New XElement(Gov + "Body")
        If operation = "GetSubmissionStatus" Then
            body.Add(New XElement(Ch + "SubmissionStatus",
                New XElement(Ch + "Status", New XElement(Ch + "SubmissionNumber", submission),
                                           New XElement(Ch + "StatusCode", "ACCEPT"),
                                           New XElement(Ch + "CompanyNumber", company))))
        End If
        ' Practice gateways are built with testMode True, so the fixed GatewayTest "1" always
        ' matches.
        Return Encoding.UTF8.GetBytes(New XElement(Gov + "GovTalkMessage", New XElement(Gov + "EnvelopeVersion", "1.0"),
                                     New XElement(Gov + "Header", details),
                                     New XElement(Gov + "GovTalkDetails", New XElement(Gov + "Keys")), body).ToString(SaveOptions.DisableFormatting))
    End Function

    ''' <summary>
    ''' Can be called more than once. The client, and through it the handler, are disposed, and the
    ''' credential fields are set to Nothing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If disposed Then Return
        disposed = True
        If client IsNot Nothing Then client.Dispose()
        presenter = Nothing : authentication = Nothing : senderHash = Nothing
    End Sub

    ''' <summary>
    ''' Must run after validation. A transaction ID is drawn only after the disposed and preview
    ''' checks pass, and the request payload and reply bytes are cleared on every exit path.
    ''' </summary>
    Private Async Function Exchange(operation As String, body As XElement, submission As String, company As String) As Task(Of CompaniesHouseReply)
        If disposed Then Throw New ObjectDisposedException(NameOf(CompaniesHouseGateway))
        ' Preview must not generate a valid filing request, transaction identity or pooled client.
        If Not isPractice AndAlso Not injected AndAlso ReleaseConfiguration.IsPreview Then
            Throw New InvalidOperationException("This offline preview can only rehearse Companies House filing locally.")
        End If
        ' Drawn outside the Try, so a sequence file fault reaches the caller as an IOException
        ' instead of becoming Unknown.
        Dim tx = NextTransaction()
        ' The envelope contains the reviewed accounts data and is overwritten as soon as transmission completes.
        Dim payload = Encoding.UTF8.GetBytes(Envelope(operation, tx, body).ToString(SaveOptions.DisableFormatting))
        Dim response As Byte() = Nothing
        Try
            If isPractice Then
                response = PracticeReply(operation, tx, submission, company)
            Else
                ' Always posts to the fixed gateway address; no address from a reply is ever used.
                Using message = New HttpRequestMessage(HttpMethod.Post, GatewayAddress)
                    ' ResponseHeadersRead leaves the body outside the client timeout, so this
                    ' token bounds the header wait and every body read with its own 35 seconds.
                    Using operationCancellation = New CancellationTokenSource(TimeSpan.FromSeconds(35))
                        message.Content = New ByteArrayContent(payload)
                        message.Content.Headers.ContentType = New MediaTypeHeaderValue("text/xml")
                        Using reply = Await client.SendAsync(message, HttpCompletionOption.ResponseHeadersRead, operationCancellation.Token).ConfigureAwait(False)
                            ' With redirects disabled a 3xx is returned as is, and it is treated
                            ' as Unknown rather than followed.
                            If CInt(reply.StatusCode) >= 300 AndAlso CInt(reply.StatusCode) < 400 Then Return Unknown(operation, submission, company, tx)
                            ' A declared length over the limit stops the read before any body
                            ' bytes arrive; a missing length is checked while streaming.
                            If reply.Content Is Nothing OrElse reply.Content.Headers.ContentLength.GetValueOrDefault() > ResponseLimit Then Return Unknown(operation, submission, company, tx)
                            Using stream = Await reply.Content.ReadAsStreamAsync().ConfigureAwait(False)
                                Using buffer = New MemoryStream()
                                    Dim chunk(8191) As Byte
                                    Do
                                        Dim count = Await stream.ReadAsync(chunk, 0, chunk.Length, operationCancellation.Token).ConfigureAwait(False)
                                        If count = 0 Then Exit Do
                                        ' Stop before the buffer exceeds what an accepted response can contain.
                                        If buffer.Length + count > ResponseLimit Then Return Unknown(operation, submission, company, tx)
                                        buffer.Write(chunk, 0, count)
                                    Loop
                                    response = buffer.ToArray()
                                End Using
                            End Using
                            ' Parsed while the HTTP reply is still open, because its status code
                            ' decides the result on the next line.
                            Dim parsed = ParseReply(response, operation, submission, company, tx, testMode)
                            ' A non-2xx reply is trusted only when it parsed as a gateway error;
                            ' any other outcome it claims becomes Unknown.
                            If Not reply.IsSuccessStatusCode AndAlso parsed.Outcome <> "GatewayError" Then Return Unknown(operation, submission, company, tx)
                            Return parsed
                        End Using
                    End Using
                End Using
            End If
            ' Reached only in practice mode, where response holds the locally built reply.
            Return ParseReply(response, operation, submission, company, tx, testMode)
        Catch ex As Exception When TypeOf ex Is HttpRequestException OrElse
                                     TypeOf ex Is OperationCanceledException OrElse
                                     TypeOf ex Is IOException OrElse
                                     TypeOf ex Is InvalidDataException OrElse
                                     TypeOf ex Is XmlException
            ' Network, TLS, response-size and XML rejections are all unknown outcomes at the filing boundary.
            Return Unknown(operation, submission, company, tx)
        Finally
            ' Runs on every exit, including the early Unknown returns inside the Using blocks, so
            ' the envelope with the encoded accounts is cleared.
            Array.Clear(payload, 0, payload.Length)
            If response IsNot Nothing Then Array.Clear(response, 0, response.Length)
        End Try
    End Function
End Class
