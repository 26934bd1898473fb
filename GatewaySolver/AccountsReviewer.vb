Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml
Imports System.Xml.Linq

''' <summary>
''' Review is the only entry point into the checks; Demo supplies a sample stream for it.
''' CompaniesHouse, Micro and Small are the exact strings a caller must pass as destination and
''' basis, because Review compares them with ordinary string equality. Limit caps both the
''' stream length in bytes and the characters the XML reader will accept.
''' </summary>
Friend Module AccountsReviewer
    Friend Const CompaniesHouse As String = "Companies House public register"
    Friend Const Micro As String = "FRS 105 micro-entity"
    Friend Const Small As String = "FRS 102 single-company accounts"
    Friend Const Limit As Integer = 8388608

    ''' <summary>
    ''' Fixed namespaces used to match element and attribute names. Comparisons are on full
    ''' namespace URIs, so a document may bind any prefixes to them.
    ''' </summary>
    Private ReadOnly Html As XNamespace = "http://www.w3.org/1999/xhtml"
    Private ReadOnly Ix As XNamespace = "http://www.xbrl.org/2013/inlineXBRL"
    Private ReadOnly Instance As XNamespace = "http://www.xbrl.org/2003/instance"
    Private ReadOnly Dimensional As XNamespace = "http://xbrl.org/2006/xbrldi"
    Private ReadOnly Link As XNamespace = "http://www.xbrl.org/2003/linkbase"
    Private ReadOnly XLink As XNamespace = "http://www.w3.org/1999/xlink"
    Private ReadOnly Xsi As XNamespace = "http://www.w3.org/2001/XMLSchema-instance"
    ''' <summary>
    ''' Review upper-cases and trims the company number before matching, so "sc123456" passes as
    ''' "SC123456". Seven digits fail because exactly eight digits, or two letters and six
    ''' digits, are required.
    ''' </summary>
    Private ReadOnly Registration As Regex = New Regex("\A(?:[0-9]{8}|[A-Z]{2}[0-9]{6})\z")
    ''' <summary>
    ''' The backreference forces the year in the folder and in the file name to agree. The
    ''' captured group becomes TaxonomyYear, which builds the business and core namespaces. For
    ''' example, .../FRS-102/2024-01-01/FRS-102-2024-01-01.xsd gives "2024".
    ''' </summary>
    Private ReadOnly EntryPoint As Regex = New Regex("\Ahttps://xbrl\.frc\.org\.uk/FRS-102/(202[2-6])-01-01/FRS-102-\1-01-01\.xsd\z")
    ''' <summary>
    ''' A format attribute counts only when its prefix resolves to one of these namespaces.
    ''' FactDate and Transform both rely on that test, and an unmatched namespace becomes
    ''' "unsupported" or a failed date.
    ''' </summary>
    Private ReadOnly RegistryDates As HashSet(Of String) = New HashSet(Of String)(
        {
            "http://www.xbrl.org/inlineXBRL/transformation/2010-04-20",
            "http://www.xbrl.org/inlineXBRL/transformation/2011-07-31",
            "http://www.xbrl.org/inlineXBRL/transformation/2015-02-26",
            "http://www.xbrl.org/inlineXBRL/transformation/2020-02-12",
            "http://www.xbrl.org/inlineXBRL/transformation/2022-02-16"},
        StringComparer.Ordinal)
    ''' <summary>
    ''' Local names that Review resolves in the year-specific business namespace; each must
    ''' appear as a current-period fact.
    ''' </summary>
    Private ReadOnly BusinessFacts() As String =
        {
            "UKCompaniesHouseRegisteredNumber", "EntityCurrentLegalOrRegisteredName",
            "StartDateForPeriodCoveredByReport", "EndDateForPeriodCoveredByReport",
            "BalanceSheetDate", "AccountingStandardsApplied", "EntityDormantTruefalse",
            "EntityTradingStatus", "AccountsStatusAuditedOrUnaudited", "AccountsType",
            "LegalFormEntity"
        }
    ''' <summary>
    ''' Required local names that are resolved in the year-specific core namespace instead.
    ''' </summary>
    Private ReadOnly CoreFacts() As String =
        {"DateAuthorisationFinancialStatementsForIssue", "DirectorSigningFinancialStatements",
         "AverageNumberEmployeesDuringPeriod"}

    ''' <summary>
    ''' Returns Nothing when no resource with this name is embedded. ReadXml then rejects it
    ''' like any missing input.
    ''' </summary>
    Friend Function Demo() As Stream
        Return GetType(AccountsReview).Assembly.GetManifestResourceStream(
            "GatewaySolver.CompaniesHouse.Example.xhtml")
    End Function

    ''' <summary>
    ''' Turns Nothing into an empty string, collapses each run of whitespace to one space and
    ''' trims the ends. Values therefore compare equal regardless of their original line breaks.
    ''' </summary>
    Private Function Normal(value As String) As String
        Return Regex.Replace(If(value, ""), "\s+", " ").Trim()
    End Function

    ''' <summary>
    ''' Resolves a "prefix:local" string against the namespaces in scope at element. An
    ''' unprefixed name takes the default namespace, which is XNamespace.None when no default is
    ''' declared. Returns Nothing for blank input, more than one colon, a segment that is not
    ''' name-shaped, or a prefix that is not bound.
    ''' </summary>
    Private Function QName(element As XElement, value As String) As XName
        If String.IsNullOrWhiteSpace(value) Then Return Nothing
        Dim parts = value.Trim().Split(":"c)
        If parts.Length > 2 OrElse parts.Any(Function(part) _
                Not Regex.IsMatch(part, "\A[A-Za-z_][A-Za-z0-9_.-]*\z")) Then Return Nothing
        Dim ns = If(parts.Length = 2, element.GetNamespaceOfPrefix(parts(0)), element.GetDefaultNamespace())
        Return If(ns Is Nothing, Nothing, ns + parts.Last())
    End Function

    ''' <summary>
    ''' Stores at most 80 findings and ignores exact repeats. A problem raised by many facts is
    ''' therefore listed once, and the earliest 80 distinct messages are kept.
    ''' </summary>
    Private Sub Problem(result As AccountsReview, message As String)
        If result.Findings.Count < 80 AndAlso Not result.Findings.Contains(message) Then _
            result.Findings.Add(message)
    End Sub

    ''' <summary>
    ''' Builds a fact's text from every text node that is not inside an ix:exclude. It then
    ''' follows the continuedAt chain through the id index. The parameter element is reused as
    ''' the cursor, because TryGetValue rebinds it to each continuation in turn.
    ''' </summary>
    Private Function ValueOf(element As XElement, ids As Dictionary(Of String, XElement)) As String
        Dim text As New StringBuilder
        Dim parts As New HashSet(Of String)(StringComparer.Ordinal)
        Do
            For Each node In element.DescendantNodes().OfType(Of XText)()
                If Not node.Ancestors().Any(Function(a) a.Name = Ix + "exclude") Then _
                    text.Append(node.Value)
            Next
            ' The limit applies to the combined text of all segments gathered so far, and it
            ' is checked after each one is appended.
            If text.Length > 32768 Then _
                Throw New InvalidDataException("A selected fact exceeds the local text limit.")
            Dim continued = CStr(element.Attribute("continuedAt"))
            If continued Is Nothing Then Exit Do
            ' Fails on a 33rd hop, a revisited id (which would otherwise loop forever), an
            ' unknown id, or a target that is not ix:continuation. OrElse short-circuits, so
            ' the element name is only read after a successful lookup.
            If parts.Count >= 32 OrElse Not parts.Add(continued) OrElse
               Not ids.TryGetValue(continued, element) OrElse element.Name <> Ix + "continuation" Then _
                Throw New InvalidDataException("A selected fact has an incomplete or repeated text continuation.")
        Loop
        ' Segments are joined without any separator, and only then is whitespace collapsed.
        Return Normal(text.ToString())
    End Function

    ''' <summary>
    ''' Strict ISO calendar date. A value with a time part or single-digit month, such as
    ''' "2024-1-31", is rejected.
    ''' </summary>
    Private Function ISO(text As String, ByRef value As Date) As Boolean
        Return Date.TryParseExact(text, "yyyy-MM-dd", CultureInfo.InvariantCulture,
            DateTimeStyles.None, value)
    End Function

    ''' <summary>
    ''' Without a format, the value must be strict ISO. With one, only the local name picks the
    ''' accepted patterns, whichever listed registry it came from, and parsing uses en-GB month
    ''' names. For example, "31 December 2024" under datelonguk matches "d MMMM yyyy".
    ''' "31/12/2024" under dateslashuk matches "d/M/yyyy". Both give 2024-12-31.
    ''' </summary>
    Private Function FactDate(el As XElement, value As String, ByRef output As Date) As Boolean
        Dim format = CStr(el.Attribute("format"))
        If format Is Nothing Then Return ISO(value, output)
        Dim name = QName(el, format)
        If name Is Nothing OrElse Not RegistryDates.Contains(name.NamespaceName) Then Return False
        Dim formats() As String
        Select Case name.LocalName
            Case "date-day-month-year", "datedaymonthyear", "dateslashuk", "datedotuk"
                formats = {"d/M/yyyy", "d-M-yyyy", "d.M.yyyy"}
            Case "date-day-monthname-year-en", "datedaymonthnameyearen", "datelonguk"
                formats = {"d MMM yyyy", "d MMMM yyyy"}
            Case "date-year-month-day", "dateyearmonthday"
                formats = {"yyyy-M-d", "yyyy/M/d"}
            Case Else
                Return False
        End Select
        Return Date.TryParseExact(value, formats, CultureInfo.GetCultureInfo("en-GB"),
            DateTimeStyles.None, output)
    End Function

    ''' <summary>
    ''' Returns "" when there is no format, the local name for a registry format, and
    ''' "unsupported" otherwise. The "unsupported" value falls into the Case Else branches of
    ''' the callers.
    ''' </summary>
    Private Function Transform(el As XElement) As String
        Dim format = CStr(el.Attribute("format"))
        If String.IsNullOrEmpty(format) Then Return ""
        Dim name = QName(el, format)
        Return If(name IsNot Nothing AndAlso RegistryDates.Contains(name.NamespaceName), name.LocalName, "unsupported")
    End Function

    ''' <summary>
    ''' Checks one ix:nonFraction. A nil fact is skipped entirely. Sign and scale findings are
    ''' recorded but do not stop the format check, so one fact can raise both messages.
    ''' </summary>
    Private Sub CheckNumber(fact As XElement, ids As Dictionary(Of String, XElement), result As AccountsReview)
        If {"1", "true"}.Contains(CStr(fact.Attribute(Xsi + "nil"))) Then Return
        Dim value = ValueOf(fact, ids)
        Dim scale As Integer
        ' The only allowed sign is "-". The scale must be an integer from -308 to 308,
        ' optionally signed.
        If (CStr(fact.Attribute("sign")) IsNot Nothing AndAlso CStr(fact.Attribute("sign")) <> "-") OrElse
           (CStr(fact.Attribute("scale")) IsNot Nothing AndAlso
            (Not Integer.TryParse(CStr(fact.Attribute("scale")), NumberStyles.AllowLeadingSign,
                 CultureInfo.InvariantCulture, scale) OrElse scale < -308 OrElse scale > 308)) Then _
            Problem(result, "A numeric fact has an invalid sign or scale.")
        Dim pattern As String
        Select Case Transform(fact)
            ' With no transformation, grouping separators are rejected. "1234.5" and ".5"
            ' pass, but "1,234" fails.
            Case ""
                pattern = "\A(?:[0-9]+(?:\.[0-9]*)?|\.[0-9]+)\z"
            ' Groups of three may be separated by a comma, space or no-break space, with a dot
            ' decimal. "1,234.50" passes, while "12,34" fails because the group is not three
            ' digits.
            Case "num-dot-decimal", "numdotdecimal"
                pattern = "\A(?:[0-9]+|[0-9]{1,3}(?:[, \u00a0][0-9]{3})+)(?:\.[0-9]+)?\z"
            Case "num-comma-decimal", "numcommadecimal"
                pattern = "\A(?:[0-9]+|[0-9]{1,3}(?:[. \u00a0][0-9]{3})+)(?:,[0-9]+)?\z"
            ' The displayed content under fixed-zero is not inspected at all.
            Case "fixed-zero"
                Return
            Case "zerodash"
                ' Only a single hyphen, en dash or em dash is accepted after whitespace
                ' normalisation.
                If Not {"-", "–", "—"}.Contains(value) Then _
                    Problem(result, "A numeric dash transformation has an invalid value.")
                Return
            Case Else
                Problem(result, "A numeric transformation is outside the local review. Check the original tagging.")
                Return
        End Select
        ' The 128-character cap is checked first, so an overlong value is rejected without
        ' running the regex.
        If value.Length > 128 OrElse Not Regex.IsMatch(value, pattern) Then _
            Problem(result, "A numeric fact contains an invalid number.")
    End Sub

    ''' <summary>
    ''' A parsed xbrli:context. StartDate is Nothing for an instant context, and EndDate then
    ''' holds the instant. Members maps each explicit dimension QName to its member QName, with
    ''' at most one member per dimension.
    ''' </summary>
    Private Class PeriodContext
        Public Number As String
        Public StartDate As Date?
        Public EndDate As Date
        Public ReadOnly Members As New Dictionary(Of XName, XName)
    End Class

    ''' <summary>
    ''' Requires a seekable stream because the input is read twice. A cheap streaming pass first
    ''' enforces depth and node-count limits, and only then is a tree built. DTDs are
    ''' prohibited, so a DOCTYPE raises XmlException, which Review reports as invalid XML.
    ''' </summary>
    Private Function ReadXml(input As Stream) As XDocument
        If input Is Nothing OrElse Not input.CanSeek OrElse input.Length < 1 OrElse input.Length > Limit Then _
            Throw New InvalidDataException("Choose one prepared iXBRL document of 8 MiB or less.")
        Dim settings As New XmlReaderSettings With {
            .DtdProcessing = DtdProcessing.Prohibit, .XmlResolver = Nothing, .MaxCharactersInDocument = Limit}
        ' The caller's stream may be at any position, so both passes rewind to the start.
        input.Position = 0
        Dim nodes = 0
        Using reader = XmlReader.Create(input, settings)
            While reader.Read()
                nodes += 1
                If reader.Depth > 96 OrElse nodes > 160000 Then _
                    Throw New InvalidDataException("The file exceeds the local XML structure limit.")
            End While
        End Using
        input.Position = 0
        Using reader = XmlReader.Create(input, settings)
            ' Whitespace is preserved so that text extraction and ValueOf see the spacing
            ' between adjacent runs. Without it, words split across elements could merge.
            Return XDocument.Load(reader, LoadOptions.PreserveWhitespace)
        End Using
    End Function

    ''' <summary>
    ''' Structural faults throw and end the whole review. A wrong scheme or company number is
    ''' only recorded as a finding, and parsing continues.
    ''' </summary>
    Private Function ReadContext(el As XElement, expected As String, result As AccountsReview) As PeriodContext
        Dim identifiers = el.Elements(Instance + "entity").Elements(Instance + "identifier").ToArray()
        Dim period = el.Element(Instance + "period")
        If identifiers.Length <> 1 OrElse period Is Nothing Then _
            Throw New InvalidDataException("A context has no unique entity and period.")
        Dim scheme = CStr(identifiers(0).Attribute("scheme"))
        ' Only these two URIs, each with its trailing slash, count as the Companies House
        ' scheme.
        If scheme <> "http://www.companieshouse.gov.uk/" AndAlso
           scheme <> "https://www.companieshouse.gov.uk/" Then Problem(result,
            "A context does not use the UK Companies House entity identifier scheme.")
        Dim context As New PeriodContext With {.Number = Normal(identifiers(0).Value)}
        If context.Number <> expected Then Problem(result, "The context company number differs from the expected company.")
        Dim instant = period.Element(Instance + "instant")
        Dim startElement = period.Element(Instance + "startDate")
        Dim endElement = period.Element(Instance + "endDate")
        Dim start As Date, ending As Date
        ' A context must have exactly one instant, or both a start and an end and no instant.
        ' Mixed or partial periods and reversed ranges all throw. For example, a start of
        ' 2024-01-01 and an end of 2023-12-31 fails.
        If instant IsNot Nothing AndAlso startElement Is Nothing AndAlso endElement Is Nothing AndAlso
           ISO(instant.Value, ending) Then
            context.EndDate = ending
        ElseIf instant Is Nothing AndAlso startElement IsNot Nothing AndAlso endElement IsNot Nothing AndAlso
            ISO(startElement.Value, start) AndAlso ISO(endElement.Value, ending) AndAlso start <= ending Then
            context.StartDate = start
            context.EndDate = ending
        Else
            Throw New InvalidDataException("A context has a missing, invalid or reversed reporting period.")
        End If
        ' A dimension repeated within one context throws, because Members keeps a single
        ' member per dimension. Dimensions are matched by resolved QName, not by prefix text.
        For Each member In el.Descendants(Dimensional + "explicitMember")
            Dim dimension = QName(member, CStr(member.Attribute("dimension")))
            Dim value = QName(member, member.Value)
            If dimension Is Nothing OrElse value Is Nothing OrElse context.Members.ContainsKey(dimension) Then _
                Throw New InvalidDataException("A context has an invalid or repeated dimension.")
            context.Members.Add(dimension, value)
            ' Consolidated group data is flagged as a finding, but the context is still
            ' returned and used.
            If dimension.LocalName = "GroupCompanyDataDimension" AndAlso
               value.LocalName = "Consolidated" Then _
                Problem(result, "Consolidated group accounts are outside this single-company review.")
        Next
        Return context
    End Function

    ''' <summary>
    ''' Decides which subtrees stay out of the plain-text extract. Excluded are ix:header and
    ''' ix:hidden, any element outside the XHTML and iXBRL namespaces, non-rendered tags, and
    ''' elements hidden by attribute or inline style. Other ix elements pass through, so tagged
    ''' values still appear in the extract.
    ''' </summary>
    Private Function SkipText(element As XElement) As Boolean
        If element.Name = Ix + "header" OrElse element.Name = Ix + "hidden" Then Return True
        If element.Name.Namespace <> Html AndAlso element.Name.Namespace <> Ix Then Return True
        Select Case element.Name.LocalName.ToLowerInvariant()
            Case "head", "script", "style", "noscript", "template", "iframe", "object",
                 "embed", "canvas"
                Return True
        End Select
        ' Spaces are removed before matching, so "display: none" and "DISPLAY:NONE" are both
        ' caught.
        Dim style = If(CStr(element.Attribute("style")), "").Replace(" ", "").ToLowerInvariant()
        Return element.Attribute("hidden") IsNot Nothing OrElse
               String.Equals(CStr(element.Attribute("aria-hidden")), "true", StringComparison.OrdinalIgnoreCase) OrElse
               style.Contains("display:none") OrElse style.Contains("visibility:hidden")
    End Function

    ''' <summary>
    ''' Recursive depth-first walk that appends visible text to the shared builder, stopping at
    ''' 200000 characters. The final text node is cut with Math.Min so the builder never exceeds
    ''' that limit.
    ''' </summary>
    Private Sub AppendPublicText(el As XElement, text As StringBuilder)
        If text.Length >= 200000 OrElse SkipText(el) Then Return
        ' Block elements get a line break before and after. Table cells get two trailing
        ' spaces, so the columns of a row stay apart on one line.
        Dim block = {"p", "div", "tr", "li", "br", "h1", "h2", "h3", "section"}.Contains(el.Name.LocalName)
        If block Then text.AppendLine()
        For Each node In el.Nodes()
            If text.Length >= 200000 Then Exit For
            Dim child = TryCast(node, XElement), textNode = TryCast(node, XText)
            If child IsNot Nothing Then AppendPublicText(child, text)
            If textNode IsNot Nothing Then
                Dim extract = Regex.Replace(textNode.Value, "\s+", " ")
                text.Append(extract, 0, Math.Min(extract.Length, 200000 - text.Length))
            End If
        Next
        If block Then text.AppendLine()
        If el.Name.LocalName = "td" OrElse el.Name.LocalName = "th" Then text.Append("  ")
    End Sub

    ''' <summary>
    ''' Validates the caller's inputs first and returns early if any are wrong, so the document
    ''' is never read with bad expectations. After that, InvalidDataException messages become a
    ''' single finding and XmlException becomes a generic one. Any other exception propagates to
    ''' the caller.
    ''' </summary>
    Friend Function Review(input As Stream, company As String, fromDay As Date, untilDay As Date,
                           destination As String, basis As String) As AccountsReview
        Dim result As New AccountsReview
        company = If(company, "").Trim().ToUpperInvariant()
        If Not Registration.IsMatch(company) Then _
            Problem(result, "Enter the eight-character UK company number, including leading zeros.")
        If fromDay.Date > untilDay.Date Then _
            Problem(result, "The expected period starts after it ends.")
        If destination <> CompaniesHouse Then _
            Problem(result, "Choose the prepared Companies House public-register copy. A tax or members’ copy requires its own destination.")
        If basis <> Micro AndAlso basis <> Small Then _
            Problem(result, "Select the intended micro-entity or small-company accounts.")
        If result.Findings.Count > 0 Then Return result
        Try
            Dim document = ReadXml(input)
            Dim root = document.Root
            ' The root must be an XHTML html element with a body. Anything else throws,
            ' including an XML-only instance whose root is xbrli:xbrl.
            If root Is Nothing OrElse root.Name <> Html + "html" OrElse root.Element(Html + "body") Is Nothing Then _
                Throw New InvalidDataException("Choose a single XHTML iXBRL accounts document. ZIP packages, PDF and XML-only instances are outside this review.")
            Dim text As New StringBuilder
            AppendPublicText(root.Element(Html + "body"), text)
            ' Trims the extract, then reduces each run of three or more line breaks (with any
            ' trailing spaces or tabs) to one blank line.
            result.PublicText = Regex.Replace(text.ToString().Trim(), "(?:\r?\n[ \t]*){3,}", Environment.NewLine + Environment.NewLine)
            ' Tests the untrimmed builder, whose length equals 200000 only when
            ' AppendPublicText hit its limit.
            If text.Length >= 200000 Then result.PublicText &= Environment.NewLine & "[Plain-text extract reached its local limit.]"

            ' Searches the whole document, so a second header anywhere causes a rejection.
            Dim headers = root.Descendants(Ix + "header").ToArray()
            If headers.Length <> 1 Then _
                Throw New InvalidDataException("The document must contain one Inline XBRL 1.1 header.")
            Dim entryPoints = headers(0).Elements(Ix + "references").Elements(Link + "schemaRef").ToArray()
            If entryPoints.Length <> 1 Then _
                Throw New InvalidDataException("Review one FRS 102 entry point and one accounts document at a time.")
            Dim entryMatch = EntryPoint.Match(If(CStr(entryPoints(0).Attribute(XLink + "href")), ""))
            If Not entryMatch.Success Then _
                Throw New InvalidDataException("This review recognises the standard FRC FRS 102 entry points for 2022–2026. Micro-entities use that same entry point.")
            result.TaxonomyYear = entryMatch.Groups(1).Value
            Dim taxonomyDate = result.TaxonomyYear & "-01-01"
            Dim business = CType("http://xbrl.frc.org.uk/cd/" & taxonomyDate & "/business", XNamespace)
            Dim core = CType("http://xbrl.frc.org.uk/fr/" & taxonomyDate & "/core", XNamespace)
            Dim required = BusinessFacts.Select(Function(name) CType(business + name, XName)).
                Concat(CoreFacts.Select(Function(name) CType(core + name, XName))).ToArray()
            CheckFacts(root, headers(0), required, business, company, fromDay.Date, untilDay.Date, basis, result)
        Catch ex As XmlException
            Problem(result, "The document contains invalid XML or a prohibited document type. Re-export the prepared iXBRL.")
        Catch ex As InvalidDataException
            Problem(result, ex.Message)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Indexes ids and contexts, checks the expected duration context, then walks every fact.
    ''' All facts are checked structurally, and facts whose concept is required and whose
    ''' context matches the expected period are collected. A final pass reports missing or
    ''' conflicting values, fills the summary fields and checks the accounting basis.
    ''' </summary>
    Private Sub CheckFacts(root As XElement, header As XElement, required() As XName,
                           bus As XNamespace, company As String, fromDay As Date,
                           untilDay As Date, basis As String, result As AccountsReview)
        Dim ids As New Dictionary(Of String, XElement)(StringComparer.Ordinal)
        ' Every id in the document goes into one index, which is shared by continuations,
        ' units and contexts. Duplicate ids are caught here, before contexts.Add could meet a
        ' repeated context id.
        For Each el In root.DescendantsAndSelf().Where(Function(n) n.Attribute("id") IsNot Nothing)
            Dim id = CStr(el.Attribute("id"))
            If id.Length = 0 OrElse ids.ContainsKey(id) Then _
                Throw New InvalidDataException("The document contains a blank or duplicate XML identifier.")
            ids.Add(id, el)
        Next

        Dim contexts As New Dictionary(Of String, PeriodContext)(StringComparer.Ordinal)
        For Each el In header.Elements(Ix + "resources").Elements(Instance + "context")
            Dim identifier = CStr(el.Attribute("id"))
            If String.IsNullOrEmpty(identifier) Then _
                Throw New InvalidDataException("A reporting context has no identifier.")
            contexts.Add(identifier, ReadContext(el, company, result))
        Next
        ' At least one duration context must run exactly from fromDay to untilDay. Instants
        ' never satisfy this check.
        If Not contexts.Values.Any(Function(c) c.StartDate.HasValue AndAlso
                c.StartDate.Value = fromDay AndAlso c.EndDate = untilDay) Then _
            Problem(result, "The specified reporting period does not match any company duration context.")

        ' values holds the distinct matching values for each required concept, and repeated
        ' marks concepts where the same value appeared twice. sign gathers
        ' AccountingStandardsDimension member names, and neverTraded records an
        ' EntityHasNeverTraded trading-status context.
        Dim values As New Dictionary(Of XName, HashSet(Of String))
        Dim repeated As New HashSet(Of XName)
        Dim sign As New HashSet(Of String)(StringComparer.Ordinal)
        Dim neverTraded As Boolean
        ' Name, context, target and unit checks run on every fact before the required-concept
        ' filter, so unrelated facts can still raise findings.
        For Each fact In root.Descendants().Where(Function(e) e.Name = Ix + "nonNumeric" OrElse
            e.Name = Ix + "nonFraction" OrElse e.Name = Ix + "fraction")
            Dim name = QName(fact, CStr(fact.Attribute("name")))
            Dim context As PeriodContext = Nothing
            If name Is Nothing Then
                Problem(result, "A tagged fact uses a missing or unbound concept name.")
                Continue For
            End If
            If Not contexts.TryGetValue(If(CStr(fact.Attribute("contextRef")), ""), context) Then
                Problem(result, "A tagged fact references an unknown reporting context.")
                Continue For
            End If
            If Not String.IsNullOrEmpty(CStr(fact.Attribute("target"))) Then _
                Problem(result, "Multiple or named iXBRL targets are outside this single-document review.")
            If fact.Name <> Ix + "nonNumeric" Then
                Dim unit As XElement = Nothing
                ' The unit id must point to an xbrli:unit placed directly inside ix:resources.
                ' A matching id on any other element fails.
                If Not ids.TryGetValue(If(CStr(fact.Attribute("unitRef")), ""), unit) OrElse
                   unit.Name <> Instance + "unit" OrElse unit.Parent.Name <> Ix + "resources" Then _
                    Problem(result, "A numeric fact references an unknown unit.")
                If fact.Name = Ix + "nonFraction" Then CheckNumber(fact, ids, result)
            End If

            If Not required.Contains(name) Then Continue For
            Dim local = name.LocalName
            ' By default, a fact counts when its context ends at untilDay and is either an
            ' instant or starts at fromDay.
            Dim match As Boolean = context.EndDate = untilDay AndAlso
                                   (Not context.StartDate.HasValue OrElse context.StartDate.Value = fromDay)
            ' The period start may also be tagged at an instant on the first day. For example,
            ' with fromDay 2024-01-01, an instant context on 2024-01-01 matches.
            If local = "StartDateForPeriodCoveredByReport" Then _
                match = match OrElse (Not context.StartDate.HasValue AndAlso context.EndDate = fromDay)
            ' The approval date may sit on any instant on or after the period end. For
            ' example, with untilDay 2024-12-31, an instant on 2025-03-15 matches.
            If local = "DateAuthorisationFinancialStatementsForIssue" AndAlso
               Not context.StartDate.HasValue AndAlso context.EndDate >= untilDay Then _
                match = True
            If Not match Then Continue For
            Dim employeeCount = local = "AverageNumberEmployeesDuringPeriod"
            ' The employee count must be ix:nonFraction and every other required concept
            ' ix:nonNumeric. A nil fact of either kind is reported and skipped.
            If fact.Name <> If(employeeCount, Ix + "nonFraction", Ix + "nonNumeric") OrElse
               {"1", "true"}.Contains(CStr(fact.Attribute(Xsi + "nil"))) Then _
                Problem(result, local & " is empty or has an unexpected fact type.") : Continue For
            Dim value = ValueOf(fact, ids)
            If employeeCount AndAlso CStr(fact.Attribute("sign")) = "-" Then _
                Problem(result, "AverageNumberEmployeesDuringPeriod cannot be negative.")
            ' For these concepts the meaning sits in the context dimensions, so the text must
            ' be empty or use fixed-empty or nocontent. The value is then replaced by the
            ' sorted member list. This lets identical dimension sets compare equal and
            ' different ones count as conflicting values.
            If {"AccountingStandardsApplied", "EntityTradingStatus",
                "AccountsStatusAuditedOrUnaudited", "AccountsType", "LegalFormEntity",
                "DirectorSigningFinancialStatements"}.Contains(local) Then
                Dim transformed = Transform(fact)
                If value <> "" OrElse transformed <> "" Then
                    If transformed <> "fixed-empty" AndAlso transformed <> "nocontent" Then _
                        Problem(result, local & " requires the FRC empty value or a recognised empty-value transformation.")
                End If
                value = If(context.Members.Count = 0, "Present (default dimensions)",
                    String.Join(", ", context.Members.OrderBy(Function(pair) pair.Key.ToString()).
                        Select(Function(pair) pair.Key.LocalName & " = " & pair.Value.LocalName)))
            ElseIf local = "EntityDormantTruefalse" Then
                Dim transformed = Transform(fact)
                If transformed = "fixed-true" OrElse transformed = "booleantrue" Then
                    value = "true"
                ElseIf transformed = "fixed-false" OrElse transformed = "booleanfalse" Then
                    value = "false"
                ElseIf transformed = "" Then
                    If value = "0" Then value = "false"
                    If value = "1" Then value = "true"
                    If value <> "true" AndAlso value <> "false" Then _
                        Problem(result, "EntityDormantTruefalse requires a valid boolean value.")
                Else
                    Problem(result, "The dormancy boolean transformation is outside this review.")
                End If
            End If
            ' After the replacements above, only a truly blank text fact reaches this check.
            If value.Length = 0 Then Problem(result, local & " has no reported value.") : Continue For
            ' Matches every required name containing "Date". Each value is normalised to
            ' yyyy-MM-dd, so the same date written in two formats counts as one value.
            If local.Contains("Date") Then
                Dim formatted As Date
                If Not FactDate(fact, value, formatted) Then
                    Problem(result, local & " has an invalid date or a date transformation outside this review.")
                    Continue For
                End If
                value = formatted.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
                ' AndAlso binds tighter than OrElse, so the start-date test and the end-date
                ' test are independent checks.
                If local = "StartDateForPeriodCoveredByReport" AndAlso formatted <> fromDay OrElse
                   {"BalanceSheetDate", "EndDateForPeriodCoveredByReport"}.Contains(local) AndAlso
                   formatted <> untilDay Then Problem(result, local & " differs from the expected period.")
                If local = "DateAuthorisationFinancialStatementsForIssue" AndAlso formatted < untilDay Then _
                    Problem(result, "The accounts approval date precedes the balance sheet date.")
            Else
                If local = "UKCompaniesHouseRegisteredNumber" AndAlso value <> company Then _
                    Problem(result, "The tagged Companies House company number differs from the expected company.")
                If local = "EntityTradingStatus" Then
                    Dim status As XName = Nothing
                    ' The never-traded flag depends on the context member, not on the fact's
                    ' text, which is empty for this concept.
                    If context.Members.TryGetValue(bus + "EntityTradingStatusDimension", status) AndAlso
                       status = bus + "EntityHasNeverTraded" Then neverTraded = True
                ElseIf local = "AccountingStandardsApplied" Then
                    Dim standard As XName = Nothing
                    ' Only members in the business namespace are collected, by local name, for
                    ' the basis check at the end.
                    If context.Members.TryGetValue(bus + "AccountingStandardsDimension", standard) AndAlso
                       standard.Namespace = bus Then sign.Add(standard.LocalName)
                End If
            End If
            ' A second, identical value for the same concept lands in repeated instead of
            ' growing the set.
            If Not values.ContainsKey(name) Then values.Add(name, New HashSet(Of String)(StringComparer.Ordinal))
            If Not values(name).Add(value) Then repeated.Add(name)
        Next

        For Each name In required
            Dim reported As HashSet(Of String) = Nothing
            If Not values.TryGetValue(name, reported) Then
                Dim reporting As HashSet(Of String) = Nothing
                ' A missing employee count is tolerated only when a never-traded context was
                ' seen and every matching dormancy value was "true".
                If name.LocalName = "AverageNumberEmployeesDuringPeriod" AndAlso neverTraded AndAlso
                   values.TryGetValue(bus + "EntityDormantTruefalse", reporting) AndAlso
                   reporting.SetEquals({"true"}) Then Continue For
                Problem(result, "Missing current-period fact: " & name.LocalName & ".")
            Else
                ' The summary fields are filled only when exactly one distinct value was
                ' reported.
                If reported.Count = 1 Then
                    Select Case name.LocalName
                        Case "EntityCurrentLegalOrRegisteredName"
                            result.CompanyName = reported.Single()
                        Case "DateAuthorisationFinancialStatementsForIssue"
                            Dim approval As Date
                            ' Parses the yyyy-MM-dd string produced earlier. Because FactDate
                            ' already passed, this normally succeeds.
                            If Date.TryParseExact(reported.Single(), "yyyy-MM-dd",
                                CultureInfo.InvariantCulture, DateTimeStyles.None, approval) Then _
                                result.ApprovalDate = approval
                        Case "AverageNumberEmployeesDuringPeriod"
                            result.EmployeeCount = reported.Single()
                    End Select
                End If
                result.Facts.Add(name.LocalName & "  ·  " & String.Join(" / ", reported))
                ' Signing directors may differ across facts, since each director has a
                ' separate dimension set. For every other concept, two distinct values form a
                ' conflict.
                If reported.Count > 1 AndAlso name.LocalName <> "DirectorSigningFinancialStatements" Then
                    Problem(result, "Conflicting current-period values for " & name.LocalName & ".")
                ElseIf repeated.Contains(name) Then
                    result.Facts.Add("Repeated matching value: " & name.LocalName & ".")
                End If
            End If
        Next
        result.FilingBasis = String.Join(", ", sign)
        ' The basis is confirmed only when exactly one standard member was seen:
        ' "Micro-entities" for the micro basis, "FRS102" otherwise. No member, or two
        ' different members, gives a finding.
        If sign.Count <> 1 OrElse
           Not sign.Contains(If(basis = Micro, "Micro-entities", "FRS102")) Then _
            Problem(result, "The AccountingStandardsDimension does not confirm the selected FRS 105 or FRS 102 basis.")
    End Sub
End Module
