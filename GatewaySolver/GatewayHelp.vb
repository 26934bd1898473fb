Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' The MENU_ITEM_BITMAP mask and the MenuItemInfo and BitmapHeader structures are declared without
''' an explicit StructLayout, so they rely on VB's default sequential layout for value types: field
''' order and types must match the native user32 and gdi32 layouts, and Size must be set from
''' Marshal.SizeOf before any call.
''' </summary>
Module GatewayHelp
    Private Structure MenuItemInfo
        ''' <summary>
        ''' Gets or sets the value specifying the size, in bytes, of this structure.
        ''' </summary>
        Public Size As UInteger
        ''' <summary>
        ''' Gets or sets a value specifying the members to set or retrieve.
        ''' </summary>
        Public Mask As UInteger
        ''' <summary>
        ''' Gets or sets the value specifying the type of menu item.
        ''' </summary>
        Public ItemType As UInteger
        ''' <summary>
        ''' Gets or sets the state of the menu item.
        ''' </summary>
        Public State As UInteger
        ''' <summary>
        ''' Gets or sets an application-defined value associated with the menu item.
        ''' </summary>
        Public Id As UInteger
        ''' <summary>
        ''' Gets or sets a handle to the drop-down menu or submenu associated with the menu item.
        ''' </summary>
        Public SubMenu As IntPtr
        ''' <summary>
        ''' Gets or sets a handle to the bitmap to display next to the item if it is checked.
        ''' </summary>
        Public [Checked] As IntPtr
        ''' <summary>
        ''' Gets or sets a handle to the bitmap to display next to the item if it is not checked.
        ''' </summary>
        Public Unchecked As IntPtr
        ''' <summary>
        ''' Gets or sets the reference value associated with the menu item.
        ''' </summary>
        Public Data As IntPtr
        ''' <summary>
        ''' Gets or sets the contents of the menu item.
        ''' </summary>
        Public Text As IntPtr
        ''' <summary>
        ''' Gets or sets the length, in bytes, of the type contained in the value written to this member.
        ''' </summary>
        Public TextLength As UInteger
        ''' <summary>
        ''' Gets or sets the item as a bitmap.
        ''' </summary>
        Public Bitmap As IntPtr
    End Structure

    ''' <summary>
    ''' Each UI thread gets its own filter, so Install registers at most one message filter and one
    ''' Idle handler per thread; on another thread the field starts out as Nothing again.
    ''' </summary>
    <ThreadStatic>
    Private filter As WindowFilter

    Private Const MENU_ITEM_BITMAP As Integer = &H80

    <Runtime.InteropServices.DllImport("user32.dll", CharSet:=Runtime.InteropServices.CharSet.Unicode)>
    Private Function SetMenuItemInfo(menu As IntPtr, position As UInteger, byPosition As Boolean, ByRef info As MenuItemInfo) As Boolean
    End Function

    <Runtime.InteropServices.DllImport("user32.dll")>
    Private Function DrawMenuBar(window As IntPtr) As Boolean
    End Function

    <Runtime.InteropServices.DllImport("user32.dll")>
    Private Function DestroyIcon(icon As IntPtr) As Boolean
    End Function

    <Runtime.InteropServices.DllImport("gdi32.dll")>
    Private Function DeleteObject(value As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Contains information about the dimensions and color format of a bitmap.
    ''' </summary>
    Private Structure BitmapHeader
        ''' <summary>
        ''' Gets or sets the size of this header, in bytes.
        ''' </summary>
        Public Size As UInteger

        ''' <summary>
        ''' Gets or sets the horizontal resolution of the bitmap, in pixels.
        ''' </summary>
        Public Width As Integer

        ''' <summary>
        ''' Gets or sets the vertical resolution of the bitmap, in pixels.
        ''' </summary>
        ''' <remarks>
        ''' The value is negative to indicate a top-down bitmap.
        ''' </remarks>
        Public Height As Integer

        ''' <summary>
        ''' Gets or sets the number of planes in this bitmap.
        ''' </summary>
        Public Planes As UShort

        ''' <summary>
        ''' Gets or sets the number of bits required to indicate the color of a pixel.
        ''' </summary>
        Public Depth As UShort

        ''' <summary>
        ''' Gets or sets the type of compression used.
        ''' </summary>
        Public Compression As UInteger

        ''' <summary>
        ''' Gets or sets the size of the pixels, in bytes.
        ''' </summary>
        Public ImageSize As UInteger

        ''' <summary>
        ''' Gets or sets the horizontal pixels per meter.
        ''' </summary>
        Public XPixels As Integer

        ''' <summary>
        ''' Gets or sets the vertical pixels per meter.
        ''' </summary>
        Public YPixels As Integer

        ''' <summary>
        ''' Gets or sets the number of colours used.
        ''' </summary>
        Public Colours As UInteger

        ''' <summary>
        ''' Gets or sets the number of important colours.
        ''' </summary>
        Public ImportantColours As UInteger
    End Structure

    ''' <summary>
    ''' On success, pixels receives a pointer to memory owned by the returned section handle, and
    ''' that memory stays valid until DeleteObject is called on the handle.
    ''' </summary>
    <Runtime.InteropServices.DllImport("gdi32.dll", SetLastError:=True)>
    Private Function CreateDIBSection(dc As IntPtr, ByRef header As BitmapHeader, usage As UInteger, ByRef pixels As IntPtr, section As IntPtr, offset As UInteger) As IntPtr
    End Function

    ''' <summary>
    ''' Holds the attachments established by <see cref="Attach"/>.
    ''' </summary>
    Private ReadOnly attached As New Runtime.CompilerServices.ConditionalWeakTable(Of Form, PageDecoration)()

    ''' <summary>
    ''' Two paths lead into Attach: the message filter catches windows as they paint or receive F1,
    ''' and the Idle sweep catches any window the filter has not yet seen.
    ''' </summary>
    Friend Sub Install()
        If filter IsNot Nothing Then Return

        filter = New WindowFilter()
        Application.AddMessageFilter(filter)

        AddHandler Application.Idle, AddressOf AttachOpenForms
    End Sub

    Private Sub AttachOpenForms(sender As Object, e As EventArgs)
        ' Iterates a snapshot, so a form opened or closed while attaching cannot invalidate the
        ' enumeration of OpenForms.
        For Each window In Application.OpenForms.Cast(Of Form)().ToArray()
            ' Attach changes the form's menu, icon and size, so only forms this thread owns are attached.
            If Not window.InvokeRequired Then Attach(window)
        Next
    End Sub

    ''' <summary>
    ''' Maps a window type to a help article key only for types from the listed assemblies, and only
    ''' by simple type name, so same-named types elsewhere get no help. Nothing means the window
    ''' gets no help item, icon or F1 handling.
    ''' </summary>
    Friend Function TopicForType(kind As Type) As String
        Select Case kind.Assembly.GetName().Name
            Case "Gateway Solver", "QuabeLio", "GatewaySolverAPI"
                Select Case kind.Name
                    Case "MainMenu"
                        Return "gateway-solver-home"

                    Case "About"
                        Return "gateway-solver-release-notes"

                    Case "StaticSplash"
                        Return "installing-gateway-solver-updates"

                    Case "Options"
                        Return "set-up-cis"

                    Case "MyAccount",
                        "RegistrationEntry",
                        "AccountExpiredDialog",
                        "NewAccountDialog",
                        "NewAccountFromEasyBuildDialog"
                        Return "no-active-companies-cis"

                    Case "AuthenticationFailedMessage",
                        "Hmrc1046Form"
                        Return "error-1046"

                    Case "Verifications"
                        Return "verify-a-subcontractor"

                    Case "MonthlyReturn",
                        "CISTotalsConfirmation"
                        Return "file-a-cis300"

                    Case "MonthlyReturnSuccess"
                        Return "cis300-hmrc-dashboard"

                    Case "SqlImportInformationForm"
                        Return "custom-sql-import"

                    Case "CisStatementDialog",
                        "PaymentStatementsForm",
                        "CisStatementPreview"
                        Return "issue-payment-statements"

                    Case "CisAgentAuthorisationForm"
                        Return "cis-agent-authorisation"

                    Case "CompaniesHouseAccountsForm",
                        "CompaniesHouseFilingForm"
                        Return "companies-house-accounts"

                    Case "ReturnHistoryForm",
                        "CisRecoveryQueueForm"
                        Return "return-history-and-amendments"

                    Case "CisRecordEditor",
                        "ReconciliationForm",
                        "RepaymentPackForm"
                        Return "cis132-and-repayment-packs"

                    Case "LocalReportForm",
                        "IntermediariesReportForm",
                        "ErsReturnForm"
                        Return "prepare-hmrc-reports"

                    Case "EcSalesListForm",
                        "EcSalesServiceProfile"
                        Return "vat101-ec-sales-list"

                    Case "NVR"
                        Return "nvr-service-status"

                    Case "VAT100_FromNovember"
                        Return "vat-solver-pro-launcher"

                    Case "BulkImporter",
                        "P11dBulkImportervb",
                        "P35andP14BulkImporter",
                        "P35Return",
                        "P45P46BulkImporter",
                        "PAYE_ModeSelector",
                        "PAYE_RTI",
                        "PAYE_RTI_Pilot"
                        Return "supported-forms"

                    Case "ErrorReport",
                        "SendFeedback",
                        "DebugForm"
                        Return "contact-gateway-support"

                    Case "CustomAlert",
                        "ESSDialog",
                        "TextDisplayer",
                        "ErrorsFromHMRC",
                        "HMRC_ListMessages"
                        Return "read-filing-messages"
                End Select
        End Select

        Return Nothing
    End Function

    ''' <summary>
    ''' Resolution order matters: a help window reports the article it is showing, an exact Form
    ''' instance (not a subclass) is recognised by its Name, and everything else falls through to
    ''' TopicForType.
    ''' </summary>
    Friend Function TopicFor(window As Form) As String
        If TypeOf window Is HelpArticleWindow Then
            Return DirectCast(window, HelpArticleWindow).Article
        End If

        ' Plain Form instances are recognised by their name.
        If window.[GetType]() Is GetType(Form) Then
            Select Case window.Name
                Case "CisEarlierMonth"
                    Return "file-a-cis300"

                Case "CisReturnRecord",
                    "CisAmendmentEditor",
                    "CisAmendmentReview"
                    Return "return-history-and-amendments"

                Case "EcSalesServiceProfile"
                    Return "vat101-ec-sales-list"

                Case "CisRepaymentReview"
                    Return "cis132-and-repayment-packs"

                Case "HmrcQueueReply"
                    Return "read-filing-messages"
            End Select

            Return Nothing
        End If

        Return TopicForType(window.[GetType]())
    End Function

    ''' <summary>
    ''' Picks the artwork key for a page. A few window types are matched first; everything else goes
    ''' through the article-to-artwork table at the end. Case branches that do not return continue
    ''' to the shared checks after End Select, because VB cases never fall through to one another.
    ''' </summary>
    Private Function ArtworkFor(window As Form, article As String) As String
        Select Case window.[GetType]().Name
            Case "IntermediariesReportForm"
                Return "intermediaries"

            Case "RepaymentPackForm"
                Return "reports"

            Case "SendFeedback"
                Return "feedback"

            Case "ESSDialog",
                "TextDisplayer",
                "CustomAlert",
                "ErrorsFromHMRC"
                ' Generic dialogs borrow their owner's artwork. For example, an ESSDialog owned by
                ' a ReturnHistoryForm resolves its owner's topic to return-history-and-amendments
                ' and so gets history. Owners of type MainMenu and owners with no topic are
                ' skipped.
                Dim owner = window.Owner
                If owner IsNot Nothing AndAlso Not TypeOf owner Is MainMenu AndAlso TopicFor(owner) IsNot Nothing Then
                    Return ArtworkFor(owner, TopicFor(owner))
                End If

            Case "HelpArticleWindow"
                ' A help window borrows its owner's artwork only when it shows that owner's own
                ' article. Excluding owners that are themselves help windows stops the recursion
                ' from walking a chain of help windows.
                Dim owner = window.Owner
                If owner IsNot Nothing AndAlso Not TypeOf owner Is HelpArticleWindow AndAlso
                    TopicFor(owner) = article Then

                    Return ArtworkFor(owner, article)
                End If
        End Select

        ' Repayment review windows share the reports artwork.
        If window.[GetType]() Is GetType(Form) AndAlso window.Name = "CisRepaymentReview" Then Return "reports"

        ' Article keys are matched exactly. Any key not listed here, including one that none of
        ' the topic tables produce, gets the knowledge artwork.
        Select Case article
            Case "set-up-cis", "gateway-solver-command-line-options"
                Return "settings"

            Case "verify-a-subcontractor", "cis-agent-authorisation"
                Return "verify"

            Case "file-a-cis300", "cis300-hmrc-dashboard", "import-cis-csv", "custom-sql-import"
                Return "return"

            Case "return-history-and-amendments"
                Return "history"

            Case "issue-payment-statements"
                Return "statements"

            Case "cis132-and-repayment-packs"
                Return "workpapers"

            Case "companies-house-accounts", "prepare-hmrc-reports", "vat101-ec-sales-list"
                Return "reports"

            Case "receiving-paye-notices", "read-filing-messages"
                Return "notices"

            Case "no-active-companies-cis"
                Return "account"

            Case "vat-solver-pro-launcher"
                Return "vat"

            Case "nvr-service-status"
                Return "nvr"

            Case "error-1046", "required-firewall-permissions", "windows-cannot-access-gateway-solver",
                "contact-gateway-support"
                Return "support"

            Case "installing-gateway-solver-updates",
                "gateway-solver-release-notes", "who-is-gateway-solver-for"
                Return "about"

            Case Else
                Return "knowledge"
        End Select
    End Function

    ''' <summary>
    ''' Attach runs many times for the same window. The first call adds the menu command, the icon
    ''' and the event hooks; every later call only refreshes the artwork. Disposed or disposing
    ''' windows and windows without a topic are ignored.
    ''' </summary>
    Friend Sub Attach(window As Form)
        If window Is Nothing OrElse window.IsDisposed OrElse window.Disposing Then Return

        Dim article = TopicFor(window)
        If article Is Nothing Then Return

        Dim decoration As PageDecoration = Nothing
        ' The weak table does not keep a closed form alive, and finding an entry here is what
        ' stops a second Help item from being added.
        If attached.TryGetValue(window, decoration) Then
            decoration.Refresh(ArtworkFor(window, article))
            Return
        End If

        ' The client size is captured before the menu changes, because assigning a menu bar takes
        ' space from the client area while the window keeps its size.
        Dim size = window.ClientSize
        ' An existing menu bar is reused so the Help item joins the window's own menus. A new bar
        ' is created only when the window has none.
        Dim menu = If(window.Menu, New System.Windows.Forms.MainMenu())
        Dim command As New MenuItem("&Help with this page", Sub() ShowPage(window), Shortcut.F1)
        decoration = New PageDecoration(window, command)
        ' The entry is registered before the appearance hook and the menu changes run, so any
        ' Attach they trigger takes the refresh path instead of adding a duplicate item.
        attached.Add(window, decoration)

        GatewayDesktopAppearance.Attach(window, ArtworkFor(window, article))

        ' Refresh needs the item to have a valid Index inside a menu with a handle. Any refresh
        ' that happens before this Add returns early because Index is still negative.
        menu.MenuItems.Add(command)
        If window.Menu IsNot menu Then window.Menu = menu
        decoration.Refresh(ArtworkFor(window, article))
        ' Restoring the captured size grows the window by the menu bar's height. This is only done
        ' in the Normal state, because maximised and minimised sizes are not the form's own.
        If window.WindowState = FormWindowState.Normal Then window.ClientSize = size

        ' A recreated handle means a new native menu. Refresh sees that the handle no longer
        ' matches boundMenu and re-applies the same bitmap without rebuilding it.
        AddHandler window.HandleCreated, Sub() Attach(window)

        AddHandler window.Shown, Sub() Attach(window)

        ' A help window's article can change as it navigates; re-attaching on a title change lets
        ' the artwork follow the new topic.
        If TypeOf window Is HelpArticleWindow Then AddHandler window.TextChanged, Sub() Attach(window)

        ' The decoration owns the native bitmap, the icon and the fallback image, so they are
        ' freed together with the form.
        AddHandler window.Disposed, Sub() decoration.Dispose()

        AddHandler window.HelpRequested,
            Sub(sender, e)
                ' Marking the request handled stops the default help processing from running
                ' alongside the page opened here.
                e.Handled = True
                ShowPage(window)
            End Sub
    End Sub

    ''' <summary>
    ''' Only the bitmap member is applied, because the mask names nothing else. Position is an index
    ''' into the menu, since byPosition is True. Returns False when the call fails, and callers then
    ''' keep their previous glyph.
    ''' </summary>
    Private Function AttachGlyph(menu As IntPtr, position As Integer, bitmap As IntPtr) As Boolean
        Dim info As New MenuItemInfo() With {
            .Size = CUInt(Marshal.SizeOf(GetType(MenuItemInfo))),
            .Mask = MENU_ITEM_BITMAP,
            .Bitmap = bitmap
        }

        Return SetMenuItemInfo(menu, CUInt(position), True, info)
    End Function

    ''' <summary>
    ''' Returns a new 32-bit top-down DIB section of edge by edge pixels. The caller owns the handle
    ''' and must free it with DeleteObject.
    ''' </summary>
    Private Function MakeMenuBitmap(source As Bitmap, edge As Integer) As IntPtr
        ' Render with high-quality resampling, then move the pixels into a
        ' directly addressable DIB.
        Dim pixels As IntPtr

        ' Staging in premultiplied ARGB lets the scaled image be copied byte for byte into a DIB
        ' of the same depth.
        Using staged As New Bitmap(edge, edge, PixelFormat.Format32bppPArgb)
            Using drawing = Graphics.FromImage(staged)
                drawing.InterpolationMode = InterpolationMode.HighQualityBicubic
                drawing.PixelOffsetMode = PixelOffsetMode.HighQuality
                drawing.DrawImage(source, New Rectangle(0, 0, edge, edge))
            End Using

            ' A negative height makes the DIB's rows run top to bottom, matching the scan-line
            ' order of the staged bitmap so one linear copy is enough.
            Dim header As New BitmapHeader() With {
                .Size = CUInt(Marshal.SizeOf(GetType(BitmapHeader))),
                .Width = edge,
                .Height = -edge, ' negative height for top-down
                .Planes = 1,
                .Depth = 32
            }

            Dim bitmap = CreateDIBSection(IntPtr.Zero, header, 0, pixels, IntPtr.Zero, 0)
            If bitmap = IntPtr.Zero Then
                Throw New Win32Exception(Marshal.GetLastWin32Error())
            End If

            Try
                Dim locked = staged.LockBits(New Rectangle(0, 0, edge, edge), ImageLockMode.ReadOnly, PixelFormat.Format32bppPArgb)
                Try
                    ' At 32 bits per pixel the stride is edge × 4 with no padding, so the size is
                    ' edge × edge × 4. For example, an edge of 24 gives 2,304 bytes.
                    Dim buffer(edge * edge * 4 - 1) As Byte
                    Marshal.Copy(locked.Scan0, buffer, 0, buffer.Length)
                    Marshal.Copy(buffer, 0, pixels, buffer.Length)
                Finally
                    staged.UnlockBits(locked)
                End Try

                Return bitmap
            Catch
                ' Frees the section if the copy fails, so a failed build leaks no GDI handle
                ' before the exception is rethrown.
                DeleteObject(bitmap)
                Throw
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Inside a help window, F1 or the menu command returns to the start of the current article
    ''' instead of opening another window on top of it.
    ''' </summary>
    Private Sub ShowPage(window As Form)
        Dim active = TryCast(window, HelpArticleWindow)
        If active IsNot Nothing Then
            active.GoToStart()
        Else
            OpenArticle(window, TopicFor(window))
        End If
    End Sub

    ''' <summary>
    ''' Maps article keys to published web pages with an ordinal, case-sensitive comparison.
    ''' Articles missing from this map are only ever shown in the built-in window.
    ''' </summary>
    Private ReadOnly published As New Dictionary(Of String, String)(StringComparer.Ordinal) From {
        {"installing-gateway-solver-updates", "https://support.example/hc/en-us/articles/22366054328465-Installing-Gateway-Solver-Updates"},
        {"nvr-service-status", "https://support.example/hc/en-us/articles/360053295691-National-Insurance-Verification-Request-NVR"},
        {"cis300-hmrc-dashboard", "https://support.example/hc/en-us/articles/115005727906-Why-can-t-I-see-my-CIS300-return-on-the-HMRC-dashboard"},
        {"supported-forms", "https://support.example/hc/en-us/articles/115005678483-What-HMRC-forms-returns-are-supported"},
        {"gateway-solver-command-line-options", "https://support.example/hc/en-us/articles/115005677783-Gateway-Solver-Command-Line-Options"},
        {"required-firewall-permissions", "https://support.example/hc/en-us/articles/115005679926-Required-Firewall-Permissions"},
        {"who-is-gateway-solver-for", "https://support.example/hc/en-us/articles/115005679866-Who-is-Gateway-Solver-for"},
        {"windows-cannot-access-gateway-solver", "https://support.example/hc/en-us/articles/360053050312-Windows-Cannot-access-the-specified-device-path-or-file-You-may-not-have-the-appropriate-permissions-to-access-the-item"},
        {"no-active-companies-cis", "https://support.example/hc/en-us/articles/115005677463-No-active-companies-CIS"},
        {"error-1046", "https://support.example/hc/en-us/articles/115005676843-Error-1046-Authentication-Failure"},
        {"gateway-solver-release-notes", "https://support.example/hc/en-us/articles/29273044685201-Gateway-Solver-Release-Notes"}
    }

    Friend Function PublishedAddress(article As String) As String
        Dim address As String = Nothing
        If article IsNot Nothing Then published.TryGetValue(article, address)
        Return address
    End Function

    Friend Function ReadArticle(article As String) As String
        ' The manifest resource name is built directly from the article key. A key with no
        ' embedded article returns Nothing instead of throwing.
        Using resource = GetType(HelpArticleWindow).Assembly.GetManifestResourceStream("GatewaySolver.Help." & article & ".md")
            If resource Is Nothing Then Return Nothing
            ' UTF-8 is the default encoding, but a byte order mark in the resource overrides it.
            Using reader = New StreamReader(resource, System.Text.Encoding.UTF8, True)
                Return reader.ReadToEnd()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Preview builds never open the web page. The result is True only when a published address
    ''' exists and open reports success, so any False sends the caller to the built-in article.
    ''' </summary>
    Friend Function TryPublished(article As String, preview As Boolean, open As Func(Of String, Boolean)) As Boolean
        Dim address = PublishedAddress(article)
        Return Not preview AndAlso address IsNot Nothing AndAlso open(address)
    End Function

    ''' <summary>
    ''' A null or empty article does nothing. Otherwise the web page is tried first, and the modal
    ''' built-in window is the fallback. The using block disposes that window once the dialog
    ''' closes.
    ''' </summary>
    Friend Sub OpenArticle(owner As Form, article As String)
        If String.IsNullOrEmpty(article) OrElse
            TryPublished(article, ReleaseConfiguration.IsPreview, AddressOf OpenWebsite) Then

            Return
        End If

        Using window As New HelpArticleWindow(article)
            window.ShowDialog(owner)
        End Using
    End Sub

    Friend Function OpenWebsite(url As String) As Boolean
        Dim address As Uri = Nothing
        ' Only absolute https addresses are handed to the shell. Anything else returns False so
        ' the built-in article is shown instead.
        If Not Uri.TryCreate(url, UriKind.Absolute, address) OrElse
            address.Scheme <> Uri.UriSchemeHttps Then

            Return False
        End If

        Try
            Dim start As New ProcessStartInfo(address.AbsoluteUri) With {.UseShellExecute = True}
            ' Mono cannot shell-open an address itself; the desktop's opener (xdg-open) takes it.
            If Environment.OSVersion.Platform = PlatformID.Unix Then start = New ProcessStartInfo("xdg-open", """" & address.AbsoluteUri & """") With {.UseShellExecute = False}
            Process.Start(start)
            Return True

            ' No surprise if the default browser rejects the request.
        Catch ex As Exception When TypeOf ex Is Win32Exception OrElse TypeOf ex Is InvalidOperationException
            ' Only these two exception types are treated as a failed launch that falls back to the
            ' built-in article. Any other exception propagates to the caller.
            Return False
        End Try
    End Function

    Private Class WindowFilter
        Implements IMessageFilter

        ''' <summary>
        ''' Only two message codes are inspected, and the second only when its WParam is F1. All
        ''' other messages pass through untouched, and so does any inspected message that does not
        ''' belong to a form.
        ''' </summary>
        Public Function PreFilterMessage(ByRef message As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            If message.Msg <> &HF AndAlso (message.Msg <> &H100 OrElse message.WParam.ToInt32() <> Keys.F1) Then Return False

            ' The handle can belong to any child control, so FindForm walks up to the containing
            ' form before attaching.
            Dim source = Control.FromChildHandle(message.HWnd)
            Dim window As Form = If(source Is Nothing, Nothing, source.FindForm())
            If window Is Nothing Then Return False

            Attach(window)
            ' F1 is consumed only when no modifier is held and the form has a topic. Returning
            ' True then keeps the key from reaching the form, so the page opens once. Every other
            ' case returns False.
            If message.Msg = &H100 AndAlso Control.ModifierKeys = Keys.None AndAlso TopicFor(window) IsNot Nothing Then
                ' The page opens after the filter returns, so its modal loop does not start inside this
                ' filter of a modal window's loop, which Mono may not end.
                window.BeginInvoke(New Action(Of Form)(AddressOf ShowPage), window)
                Return True
            End If

            Return False
        End Function
    End Class

    ''' <summary>
    ''' Tracks the decoration for one form: the Help menu item, the current image set, the native
    ''' menu handle that currently holds the glyph, and an optional client-area glyph used when the
    ''' caption cannot show an icon.
    ''' </summary>
    Private NotInheritable Class PageDecoration
        Implements IDisposable

        Private ReadOnly window As Form
        Private ReadOnly item As MenuItem
        Private active As PageImage
        Private boundMenu As IntPtr
        Private fallback As Control
        Private fallbackImage As Bitmap
        Private updating As Boolean

        Friend Sub New(owner As Form, command As MenuItem)
            window = owner
            item = command
        End Sub

        ''' <summary>
        ''' Re-entrancy can arise because setting the icon or adding a glyph control can raise form
        ''' events that lead back into Attach and Refresh.
        ''' </summary>
        Friend Sub Refresh(key As String)
            ' Guard against re-entrancy.
            If updating OrElse window.Menu Is Nothing OrElse item.Index < 0 Then Return

            updating = True
            Try
                Dim menu = window.Menu.Handle
                ' The glyph edge scales with DPI and never drops below 16. For example, 144 DPI
                ' gives 16 × 144 / 96 = 24, and 72 DPI gives 12, which is raised to 16.
                Dim edge As Integer
                Using g = window.CreateGraphics()
                    edge = Math.Max(16, CInt(16 * g.DpiX / 96.0))
                End Using

                If active IsNot Nothing AndAlso active.Key = key AndAlso active.Edge = edge Then
                    ' The asset for this window and target size is already
                    ' installed. Re-apply to a rebuilt menu handle.
                    If menu <> boundMenu AndAlso AttachGlyph(menu, item.Index, active.MenuBitmap) Then boundMenu = menu
                    Return
                End If

                ' The replacement is installed before the old image is released, because the menu
                ' still references the old bitmap until SetMenuItemInfo succeeds. If it fails, the
                ' replacement is discarded and the old glyph stays.
                Dim replacement As New PageImage(key, edge)
                If Not AttachGlyph(menu, item.Index, replacement.MenuBitmap) Then
                    replacement.Dispose()
                    Return
                End If
                Dim previous = active
                active = replacement
                boundMenu = menu

                window.Icon = active.Title
                ' These window styles show no caption icon, so the artwork is shown in the client
                ' area instead. The lookup is done once and its result is kept in fallback.
                If Not window.ControlBox OrElse Not window.ShowIcon OrElse
                    window.FormBorderStyle = FormBorderStyle.None OrElse
                    window.FormBorderStyle = FormBorderStyle.FixedToolWindow OrElse
                    window.FormBorderStyle = FormBorderStyle.SizableToolWindow Then

                    If fallback Is Nothing Then fallback = FindClientGlyph(window, edge)
                    If fallback IsNot Nothing Then
                        ' The new bitmap is assigned before the old one is disposed, so the
                        ' control never holds a disposed image.
                        Dim bitmap = fallbackImage
                        fallbackImage = active.Title.ToBitmap()
                        Dim picture = TryCast(fallback, PictureBox)
                        If picture IsNot Nothing Then
                            picture.Image = fallbackImage
                        Else
                            ' Any fallback that is not a PictureBox is assumed to be the DotNetBar
                            ' ReflectionImage found on CustomAlert.
                            DirectCast(fallback, DevComponents.DotNetBar.Controls.ReflectionImage).Image = fallbackImage
                        End If
                        If bitmap IsNot Nothing Then bitmap.Dispose()
                    End If
                End If

                ' Forces the menu bar to repaint so the new glyph appears at once. The old image
                ' is disposed only after this step.
                If window.IsHandleCreated Then DrawMenuBar(window.Handle)
                If previous IsNot Nothing Then previous.Dispose()
            Finally
                updating = False
            End Try
        End Sub

        ''' <summary>
        ''' Finds or creates a client-area glyph for forms without a usable
        ''' caption icon.
        ''' </summary>
        Private Shared Function FindClientGlyph(owner As Form, edge As Integer) As Control
            If TypeOf owner Is QuabeLio.CustomAlert Then
                Return owner.Controls.Find("reflectionImage1", True).FirstOrDefault()
            End If

            If TypeOf owner Is AuthenticationFailedMessage Then
                Return DirectCast(owner, AuthenticationFailedMessage).Picture
            End If

            If TypeOf owner Is PAYE_ModeSelector Then
                Dim label = DirectCast(owner, PAYE_ModeSelector).LabelX3
                ' Centres the glyph under the label, 3 pixels below it. For example, with Left 10,
                ' Width 100 and an edge of 16, x is 10 + (100 − 16) \ 2 = 52.
                Dim anchored = New Rectangle(label.Left + (label.Width - edge) \ 2, label.Bottom + 3, edge, edge)
                Return AddClientGlyph(label.Parent, anchored)
            End If

            ' A breadth-first search over the form and its plain panels. Table and flow layout
            ' panels are skipped because they position their children themselves.
            Dim containers As New Queue(Of Control)()
            containers.Enqueue(owner)

            While containers.Count > 0
                Dim surface = containers.Dequeue()

                For Each child As Control In surface.Controls
                    If TypeOf child Is Panel AndAlso
                        Not TypeOf child Is TableLayoutPanel AndAlso Not TypeOf child Is FlowLayoutPanel Then
                        containers.Enqueue(child)
                    End If
                Next

                ' Tries a double-size glyph before a normal one, scanning left to right and top to
                ' bottom in half-edge steps. For example, with an edge of 16 the bands are 32 and
                ' then 16, and the step is 8.
                For Each band In {edge * 2, edge}
                    ' When the surface is too short and top falls below 3, the loop body never
                    ' runs and this band is skipped.
                    Dim top = surface.ClientSize.Height - band - SystemInformation.MenuHeight - 3

                    For y = 3 To top Step edge \ 2

                        Dim right = surface.ClientSize.Width - band - 3

                        For x = 3 To right Step edge \ 2
                            Dim location As New Rectangle(x, y, band, band)

                            ' A two-pixel margin around the glyph keeps it
                            ' from touching other controls.
                            Dim reserved = Rectangle.Inflate(location, 2, 2)
                            ' Only the surface's direct children are tested for overlap, and the
                            ' first free spot found wins.
                            If Not surface.Controls.Cast(Of Control)().Any(Function(c) c.Bounds.IntersectsWith(reserved)) Then
                                Return AddClientGlyph(surface, location)
                            End If
                        Next
                    Next
                Next
            End While

            Return Nothing
        End Function

        ''' <summary>
        ''' Creates a plain glyph on the host.
        ''' </summary>
        Private Shared Function AddClientGlyph(host As Control, location As Rectangle) As PictureBox
            Dim glyph As New PictureBox() With {
                .Name = "GatewayPageGlyph",
                .Bounds = location,
                .SizeMode = PictureBoxSizeMode.Zoom,
                .TabStop = False,
                .AccessibleRole = AccessibleRole.Graphic,
                .AccessibleName = "Page artwork",
                .BackColor = Color.Transparent
            }

            host.Controls.Add(glyph)
            Return glyph
        End Function

        ''' <summary>
        ''' Frees the fallback bitmap and the current image set. Setting active to Nothing keeps a
        ''' later Refresh from reusing the disposed image.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            If fallbackImage IsNot Nothing Then fallbackImage.Dispose()
            If active IsNot Nothing Then active.Dispose()
            active = Nothing
        End Sub
    End Class

    ''' <summary>
    ''' Holds native bitmaps until they are handed to menu items.
    ''' </summary>
    Private NotInheritable Class PageImage
        Implements IDisposable

        Friend ReadOnly Key As String
        Friend ReadOnly Edge As Integer
        Friend ReadOnly Title As Icon
        Friend ReadOnly MenuBitmap As IntPtr

        Friend Sub New(asset As String, pixelSize As Integer)
            Key = asset
            Edge = pixelSize

            Using stream = GetType(HelpArticleWindow).Assembly.GetManifestResourceStream("GatewaySolver.Menu." & asset & ".png")
                Using source As New Bitmap(stream)
                    ' GetHicon creates a native icon that the Icon from FromHandle does not own.
                    ' The clone becomes an independent copy, and the finally block frees the
                    ' original.
                    Dim [shared] = source.GetHicon()

                    Try
                        Using owned = Icon.FromHandle([shared])
                            Title = DirectCast(owned.Clone(), Icon)
                        End Using
                    Finally
                        DestroyIcon([shared])
                    End Try

                    Try
                        MenuBitmap = MakeMenuBitmap(source, pixelSize)
                    Catch
                        Title.Dispose()
                        Throw
                    End Try
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Releases the icon and the menu DIB together. The DIB must no longer be attached to a
        ''' menu, which Refresh ensures by installing a replacement first.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Title.Dispose()
            DeleteObject(MenuBitmap)
        End Sub
    End Class
End Module
