Partial Class HelpArticleWindow
    Inherits Form

    ''' <summary>Release the page's own face.</summary>
    ''' <param name="disposing">The deterministic side of Dispose.</param>
    Protected Overrides Sub Dispose(disposing As Boolean)

        If disposing Then pageFont.Dispose()
        MyBase.Dispose(disposing)

    End Sub

    ''' <summary>The page's body.</summary>
    Private ReadOnly body As New RichTextBox With {
        .Name = "ArticleBody",
        .AccessibleName = "Help article",
        .Dock = DockStyle.Fill,
        .ReadOnly = True,
        .DetectUrls = False,
        .BackColor = SystemColors.Window,
        .BorderStyle = BorderStyle.None,
        .ScrollBars = RichTextBoxScrollBars.Vertical
    }

    ''' <summary>Every link the current article points at; hidden when
    ''' there are none.</summary>
    Private ReadOnly links As New ToolStripDropDownButton("Article links")

End Class
