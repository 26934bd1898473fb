''' <summary>
''' A help window that shows one article of the user's manual. Headings
''' are rendered, links are gathered into a drop-down instead of being
''' shown inline, and a link can open another article in the same window.
''' </summary>
Friend Class HelpArticleWindow

    ''' <summary>The slug of the article on screen.</summary>
    Private current As String

    ''' <summary>The face the page is set in.</summary>
    Private ReadOnly pageFont As New Font("Segoe UI", 10.0F)

    ''' <summary>[Label](target) - the only markup the help articles
    ''' carry for links.</summary>
    Private Shared ReadOnly markdownLink As New System.Text.RegularExpressions.Regex("\[([^\]]+)\]\(([^)]+)\)")

    ''' <summary>The slug of the article on screen.</summary>
    Friend ReadOnly Property Article As String
        Get
            Return current
        End Get
    End Property

    ''' <summary>
    ''' Builds the page and the link strip, then loads the first article; if that article cannot be
    ''' read, ShowArticle returns early and the window opens with an empty body and no heading in
    ''' its title.
    ''' </summary>
    Friend Sub New(slug As String)

        StartPosition = FormStartPosition.CenterParent
        Size = New Size(730, 560)
        MinimumSize = New Size(410, 290)

        Font = pageFont

        Dim pageBack As New Panel With {
            .Dock = DockStyle.Fill,
            .Padding = New Padding(22, 14, 22, 14),
            .BackColor = SystemColors.Window
        }
        ' The body fills the padded panel, so the panel's padding becomes the page margin around
        ' the text.
        pageBack.Controls.Add(body)

        ' The strip at the bottom holds the article's links and Close.
        Dim strip As New ToolStrip With {.Dock = DockStyle.Bottom, .GripStyle = ToolStripGripStyle.Hidden}
        Dim closeButton As New ToolStripButton("&Close") With {.AccessibleName = "Close help"}
        AddHandler closeButton.Click, Sub() Close()
        strip.Items.Add(links)
        strip.Items.Add(closeButton)
        strip.BackColor = GatewayPageStyle.HeaderBack
        strip.ForeColor = GatewayPageStyle.HeaderText

        Controls.Add(pageBack)
        Controls.Add(strip)

        ShowArticle(slug)

    End Sub

    ''' <summary>Read an article and render it, rebuilding the list of
    ''' links from its text. An article that cannot be read leaves the
    ''' window as it is.</summary>
    Private Sub ShowArticle(slug As String)

        ' Nothing from ReadArticle means the article is unreadable; nothing has been cleared yet,
        ' so the article already on screen stays intact.
        Dim articleText = GatewayHelp.ReadArticle(slug)
        If articleText Is Nothing Then Return
        ' current changes only once the text is known to exist, so Article names what is on
        ' screen, or Nothing before any article has loaded.
        current = slug
        body.Clear()
        ' The items are copied to an array first because removing from DropDownItems while looping
        ' over it would break the loop; each removed item is disposed.
        For Each entry In links.DropDownItems.Cast(Of ToolStripItem)().ToArray()
            links.DropDownItems.Remove(entry)
            entry.Dispose()
        Next

        ' The published article is listed ahead of the links in its text.
        Dim seen As New HashSet(Of String)(System.StringComparer.Ordinal)
        ' seen is keyed on the address with ordinal comparison, so a second link to the same
        ' target with another label is dropped, and the published link, added first, wins over an
        ' identical one in the text.
        Dim published = GatewayHelp.PublishedAddress(slug)
        If published IsNot Nothing Then AddLink("Open published article", published, seen)

        Dim inFence = False
        Dim inBody = False
        Using article As New IO.StringReader(articleText)
            Dim line = article.ReadLine()
            While line IsNot Nothing
                ' Lines before the first top-level heading are skipped.
                If Not inBody Then inBody = line.StartsWith("# ", StringComparison.Ordinal)
                If inBody Then
                    ' Fence lines themselves are never shown, and table separator rows such as
                    ' "|---|:--|" are dropped; other table rows render as plain text.
                    If line.StartsWith("```", StringComparison.Ordinal) OrElse line.StartsWith("~~~", StringComparison.Ordinal) Then
                        ' A fence line toggles a monospace block.
                        inFence = Not inFence
                    ElseIf Not System.Text.RegularExpressions.Regex.IsMatch(line, "^\s*\|[ :|\-]+\|\s*$") Then
                        Dim heading = Not inFence AndAlso line.StartsWith("# ", StringComparison.Ordinal)
                        ' Any line outside a fence starting "##" counts, whatever its depth, so "### Notes"
                        ' becomes "Notes" at 12 pt bold.
                        Dim subHeading = heading OrElse (Not inFence AndAlso line.StartsWith("##", StringComparison.Ordinal))
                        If subHeading Then line = line.TrimStart("#"c, " "c)
                        ' Every top-level heading resets the title, so the last one wins, e.g.
                        ' "Setup · Gateway Solver help".
                        If heading Then Text = line & " · Gateway Solver help"
                        If Not inFence Then
                            ' Each link is replaced by its label and recorded as it is met, so the
                            ' menu follows the article's order; "[Setup](setup.md)" renders as
                            ' "Setup".
                            line = markdownLink.Replace(line, Function(m)
                                                                  AddLink(m.Groups(1).Value, m.Groups(2).Value, seen)
                                                                  Return m.Groups(1).Value
                                                              End Function)
                            ' Bold markers and backticks are stripped rather than styled; inside a
                            ' fence they are kept.
                            line = line.Replace("**", "").Replace("`", "")
                            ' Only a dash at the very start becomes a bullet; indented items keep
                            ' their dash.
                            If line.StartsWith("- ", StringComparison.Ordinal) Then line = "• " & line.Substring(2)
                        End If
                        ' Headings are bold in the header colour; lines
                        ' inside a fence are set in monospace. The box keeps the font (Mono measures with it later), so it is not disposed here.
                        Dim style As New Font(If(inFence, FontFamily.GenericMonospace, pageFont.FontFamily), If(heading, 15.0F, If(subHeading, 12.0F, 10.0F)), If(subHeading, FontStyle.Bold, FontStyle.Regular))
                            body.SelectionFont = style
                            body.SelectionColor = If(subHeading, GatewayPageStyle.HeaderText, GatewayPageStyle.Ink)
                            body.AppendText(line & Environment.NewLine)
                    End If
                End If
                line = article.ReadLine()
            End While
        End Using

        links.Visible = links.DropDownItems.Count > 0
        ' Without this the view would stay where AppendText left it, at the end.
        GoToStart()

    End Sub

    ''' <summary>Add a link once: an https address opens the website, an
    ''' article file name opens that article in this window.</summary>
    Private Sub AddLink(label As String, address As String, seen As HashSet(Of String))

        ' seen.Add returns False for a repeated address, so duplicates are skipped silently.
        If seen.Add(address) Then
            Dim target As Uri = Nothing
            ' Only absolute https addresses open the website; http and other schemes fall through
            ' to the article check and, not matching its pattern, stay unlinked.
            Dim published = Uri.TryCreate(address, UriKind.Absolute, target) AndAlso target.Scheme = Uri.UriSchemeHttps
            If published Then
                links.DropDownItems.Add(label,
                                        Nothing,
                                        Sub() GatewayHelp.OpenWebsite(address))
            Else
                ' Only a name that is an existing article is linked;
                ' anything else stays plain text.
                Dim file As String = Nothing
                ' The name must be lower-case letters, digits and hyphens ending ".md":
                ' "getting-started.md" gives "getting-started", while names with folders or
                ' capitals never match.
                If System.Text.RegularExpressions.Regex.IsMatch(address, "^[a-z0-9-]+\.md$") Then file = IO.Path.GetFileNameWithoutExtension(address)
                ' The article is read here only to confirm it exists; clicking reads it again.
                If file IsNot Nothing AndAlso GatewayHelp.ReadArticle(file) IsNot Nothing Then
                    ' The handler calls ShowArticle, which rebuilds this menu and disposes the
                    ' clicked item.
                    links.DropDownItems.Add(label,
                                            Nothing,
                                            Sub() ShowArticle(file))
                End If
            End If
        End If

    End Sub

    ''' <summary>Put the reading position at the article's start.</summary>
    Friend Sub GoToStart()

        ' Collapsing the selection to position 0 and scrolling to the caret shows the top; Focus
        ' lets the keyboard scroll at once.
        body.Select(0, 0)
        body.ScrollToCaret()
        body.Focus()

    End Sub

End Class
