Imports System.Globalization
Imports System.IO
Imports Microsoft.VisualBasic.FileIO

''' <summary>
''' Presents the workstation's registration state. A worker thread looks up the registrations
''' for this workstation, then the UI thread applies the result.
''' </summary>
Friend Class MyAccount
    ''' <summary>
    ''' When True, RefreshAccount fills the form with fictional sample data and never invokes either
    ''' delegate, so no stored code is read and no lookup is made.
    ''' </summary>
    Private ReadOnly offlinePreview As Boolean
    ''' <summary>
    ''' Invoked on the UI thread. A null or blank result stops the refresh before any lookup, and an
    ''' exception is reported as an unreadable machine code rather than a service outage.
    ''' </summary>
    Private ReadOnly readWorkstation As Func(Of String)
    ''' <summary>
    ''' Takes the machine code and returns the raw answer. A blank answer means the service is
    ''' unavailable, "none" (trimmed, any case) means no registrations, and anything else goes to
    ''' ReadRegistrationRows.
    ''' </summary>
    Private ReadOnly readRegistrations As Func(Of String, String)
    ''' <summary>
    ''' Reentrancy guard. RefreshAccount is an Async Sub wired to both Shown and the Refresh click,
    ''' so a second event can arrive while a lookup is still awaited.
    ''' </summary>
    Private checking As Boolean

    ''' <summary>
    ''' The delegates are only stored here. The first read and lookup happen when the form raises
    ''' Shown.
    ''' </summary>
    Friend Sub New(ByVal preview As Boolean, ByVal readStoredWorkstation As Func(Of String), ByVal lookup As Func(Of String, String))

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        offlinePreview = preview
        readWorkstation = readStoredWorkstation
        readRegistrations = lookup
        LabelX1.AccessibleName = "Licence status"
        HardwareFingerprint.ReadOnly = True
        HardwareFingerprint.AccessibleName = "Machine code"
        ' These keys must match the group Name values set in the designer. ReadRegistrationRows
        ' and the preview look groups up by the same keys, and an unknown key returns Nothing, so
        ' setting Header would then throw.
        ListView1.Groups("groupCIS300").Header = "CIS monthly returns and verifications"
        ListView1.Groups("groupP35").Header = "Historical PAYE registrations"
        ListView1.Groups("groupVAT").Header = "Historical VAT registrations"
        ListView1.Groups("groupCT").Header = "Historical Corporation Tax registrations"
        StyleAccountPage()

    End Sub

    ''' <summary>
    ''' Builds the visible layout. Reparenting the designer controls into a new TableLayoutPanel
    ''' removes them from PanelEx1 and PanelEx2, which are then hidden and left empty.
    ''' </summary>
    Private Sub StyleAccountPage()
        SuspendLayout()
        Font = GatewayPageStyle.BodyFont
        MinimumSize = New Size(465, 435)
        Size = New Size(650, 555)
        Dim pageLayout As New TableLayoutPanel() With {
            .Dock = DockStyle.Fill,
            .ColumnCount = 1,
            .RowCount = 6,
            .Padding = New Padding(12)
        }
        pageLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        For row As Integer = 0 To 5
            ' Row 4 holds the list view and takes all remaining height. Every other row sizes to
            ' its content.
            pageLayout.RowStyles.Add(If(row = 4, New RowStyle(SizeType.Percent, 100.0F), New RowStyle(SizeType.AutoSize)))
        Next
        Dim header As Control = GatewayPageStyle.CreateHeader("My account", "View this workstation’s registration and the companies licensed to use it.", "account")
        pageLayout.Controls.Add(header, 0, 0)
        Dim licenceLayout As New TableLayoutPanel() With {
            .AutoSize = True,
            .Dock = DockStyle.Top,
            .ColumnCount = 2,
            .RowCount = 1,
            .Margin = New Padding(0, 8, 0, 0)
        }
        ' The narrow 4-pixel column holds licenceRule, which styleSurface paints in the accent
        ' colour beside the status text.
        licenceLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 4.0F))
        licenceLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        Dim licenceRule As New Panel() With {.Dock = DockStyle.Fill, .Size = New Size(1, 1), .Margin = Padding.Empty}
        LabelX1.Font = GatewayPageStyle.BodyFont
        LabelX1.Dock = DockStyle.Fill
        LabelX1.Size = New Size(10, 52)
        LabelX1.Margin = New Padding(10, 2, 10, 2)
        LabelX1.TextLineAlignment = StringAlignment.Center
        licenceLayout.Controls.Add(licenceRule, 0, 0)
        licenceLayout.Controls.Add(LabelX1, 1, 0)
        pageLayout.Controls.Add(licenceLayout, 0, 1)
        Dim machineLayout As New TableLayoutPanel() With {
            .AutoSize = True,
            .Dock = DockStyle.Top,
            .ColumnCount = 1,
            .RowCount = 2,
            .Padding = New Padding(12, 6, 12, 8),
            .Margin = New Padding(0, 0, 0, 4)
        }
        machineLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        ' The ampersand is not displayed. It marks M as the label's access key.
        Label5.Text = "&Machine code"
        Label5.AutoSize = True
        Label5.Font = GatewayPageStyle.EmphasisFont
        Label5.Margin = Padding.Empty
        HardwareFingerprint.Dock = DockStyle.Fill
        HardwareFingerprint.Font = GatewayPageStyle.BodyFont
        HardwareFingerprint.Margin = New Padding(0, 3, 0, 0)
        HardwareFingerprint.TextAlign = HorizontalAlignment.Left
        machineLayout.Controls.Add(Label5, 0, 0)
        machineLayout.Controls.Add(HardwareFingerprint, 0, 1)
        pageLayout.Controls.Add(machineLayout, 0, 2)
        Dim registrationsHeading As New Label() With {
            .Text = "Company registrations",
            .Font = GatewayPageStyle.EmphasisFont,
            .AutoSize = True,
            .Margin = New Padding(0, 6, 0, 5)
        }
        pageLayout.Controls.Add(registrationsHeading, 0, 3)
        ListView1.Dock = DockStyle.Fill
        ListView1.Margin = Padding.Empty
        ListView1.Font = GatewayPageStyle.BodyFont
        ListView1.AccessibleName = "Company registrations"
        ListView1.HideSelection = False
        pageLayout.Controls.Add(ListView1, 0, 4)
        ' Example: client width 600 with a 17-pixel scroll bar gives 579. The company column gets
        ' CInt(260.55) = 261, UTR gets CInt(127.38) = 127, and expiry gets the remaining 191. The
        ' expiry column absorbs rounding so the three widths always sum to columnWidth, and the
        ' 250 floor keeps them usable when the list is narrow.
        Dim resizeColumns As New Action(Sub()
                                            Dim columnWidth As Integer = Math.Max(250, ListView1.ClientSize.Width - SystemInformation.VerticalScrollBarWidth - 4)
                                            AuthorisedCompanyName.Width = CInt(columnWidth * 0.45)
                                            AuthorisedUTR.Width = CInt(columnWidth * 0.22)
                                            Expiry.Width = columnWidth - AuthorisedCompanyName.Width - AuthorisedUTR.Width
                                        End Sub)
        ' Nothing calls resizeColumns directly. Widths only change when the docked list's size
        ' changes during layout or resizing.
        AddHandler ListView1.SizeChanged, Sub(sender As Object, e As EventArgs) resizeColumns()
        Dim buttons As New FlowLayoutPanel() With {
            .AutoSize = True,
            .Dock = DockStyle.Top,
            .FlowDirection = FlowDirection.RightToLeft,
            .Margin = New Padding(0, 7, 0, 0)
        }
        ' With right-to-left flow, the first control added (Close) sits rightmost and Refresh sits
        ' to its left. The TabIndex values below give Refresh focus first.
        buttons.Controls.Add(ButtonX1)
        buttons.Controls.Add(ButtonX2)
        ButtonX2.TabIndex = 0
        ButtonX1.TabIndex = 1
        pageLayout.Controls.Add(buttons, 0, 5)
        PanelEx1.Hide()
        PanelEx2.Hide()
        Controls.Add(pageLayout)
        pageLayout.BringToFront()
        ' Colours are applied in one place so they can be reapplied when system colours change.
        ' The machine code box uses system control colours, matching its read-only state.
        Dim styleSurface As New Action(Sub()
                                          pageLayout.BackColor = GatewayPageStyle.Canvas
                                          licenceLayout.BackColor = GatewayPageStyle.Surface
                                          machineLayout.BackColor = GatewayPageStyle.Surface
                                          ListView1.BackColor = GatewayPageStyle.Surface
                                          ListView1.ForeColor = GatewayPageStyle.Ink
                                          LabelX1.ForeColor = GatewayPageStyle.Ink
                                          Label5.ForeColor = GatewayPageStyle.Ink
                                          HardwareFingerprint.BackColor = SystemColors.Control
                                          HardwareFingerprint.ForeColor = SystemColors.ControlText
                                          registrationsHeading.ForeColor = GatewayPageStyle.HeaderText
                                          licenceRule.BackColor = GatewayPageStyle.Accent
                                      End Sub)
        AddHandler SystemColorsChanged, Sub() styleSurface()
        styleSurface()
        ResumeLayout(True)
    End Sub

    ''' <summary>
    ''' Shared by a blank lookup answer and by any exception raised after the machine code was read.
    ''' The code already shown in the text box is left in place.
    ''' </summary>
    Private Sub ShowServiceUnavailable()
        LabelX1.Text = "The Contoso licence service could not be reached. Your saved machine code is shown below. Check your connection and try Refresh later."
    End Sub

    ''' <summary>
    ''' Records are separated by ';'. Each record is one comma-delimited line of key=value fields,
    ''' and TextFieldParser lets quoted fields contain commas. For example,
    ''' "AuthorisedUTR=1234567890,ExpiryDate_CIS=2030-04-05" yields one CIS row dated 5 Apr 2030.
    ''' </summary>
    Private Function ReadRegistrationRows(ByVal response As String) As List(Of ListViewItem)
        Dim rows As New List(Of ListViewItem)
        Dim foundRegistration As Boolean

        ' Parse every returned record before touching the ListView. A malformed, unexpected, or
        ' incomplete service answer must not leave a partially authoritative table on screen.
        Dim records = response.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
        ' An answer made only of separators has no records. It is treated as unreadable, not as
        ' "no registrations".
        If records.Length = 0 Then Throw New FormatException()
        For Each item In records
            foundRegistration = False
            ' Keys are case-sensitive, and a repeated key keeps its last value.
            Dim values As New Dictionary(Of String, String)(StringComparer.Ordinal)
            Using parser As New TextFieldParser(New StringReader(item.Trim()))
                parser.SetDelimiters(",")
                Try
                    Dim fields = parser.ReadFields()
                    ' A whitespace-only record survives RemoveEmptyEntries but trims to empty.
                    ' ReadFields then returns Nothing, which fails the whole response.
                    If fields Is Nothing Then Throw New FormatException()
                    For Each field In fields
                        Dim separator = field.IndexOf("="c)
                        ' A field with no '=' or an empty key is ignored. Only the first '='
                        ' splits, so a value may itself contain '='.
                        If separator > 0 Then values(field.Substring(0, separator)) = field.Substring(separator + 1)
                    Next
                Catch ex As MalformedLineException
                    Throw New FormatException("Unrecognised registration record.")
                End Try
            End Using
            Dim companyName As String = Nothing
            Dim utr As String = Nothing
            values.TryGetValue("AuthorisedCompanyName", companyName)
            values.TryGetValue("AuthorisedUTR", utr)
            ' A record needs a company name or a UTR. The other may be missing.
            If String.IsNullOrWhiteSpace(companyName) AndAlso String.IsNullOrWhiteSpace(utr) Then Throw New FormatException()

            ' Differentiate by product. Each record may include ExpiryDate_<PRODUCT> values. An
            ' expired product remains visible, shown in red.
            For Each definition In {
                (Product:="CIS", GroupName:="groupCIS300"),
                (Product:="P35", GroupName:="groupP35"),
                (Product:="VAT", GroupName:="groupVAT"),
                (Product:="CT", GroupName:="groupCT")
            }
                Dim rawExpiry As String = Nothing
                ' The key's presence alone, even with a blank value, satisfies the per-record
                ' check at the end of the loop.
                If values.TryGetValue("ExpiryDate_" & definition.Product, rawExpiry) Then
                    foundRegistration = True
                    ' A blank or all-zero date means the key is present but no row is added.
                    If String.IsNullOrWhiteSpace(rawExpiry) OrElse rawExpiry = "0000-00-00" Then Continue For
                    Dim expiryDate As Date
                    ' Only these two exact formats are accepted. Any other date fails the entire
                    ' response, not just this product.
                    If Not Date.TryParseExact(rawExpiry, {"yyyy-MM-dd", "yyyy/MM/dd"}, CultureInfo.InvariantCulture, DateTimeStyles.None, expiryDate) Then Throw New FormatException()
                    ' 1900-01-01 is also skipped without adding a row.
                    If expiryDate <> New Date(1900, 1, 1) Then
                        ' One row is added per dated product, so a record with CIS and VAT dates
                        ' appears in both groups.
                        Dim row As New ListViewItem(companyName, ListView1.Groups(definition.GroupName))
                        row.SubItems.Add(utr)
                        ' Fixed en-GB format regardless of the user's culture, e.g. 2030-04-05
                        ' becomes "5 Apr 2030".
                        row.SubItems.Add(expiryDate.ToString("d MMM yyyy", CultureInfo.GetCultureInfo("en-GB")))
                        ' Compared with the local date. An expiry of exactly today is not shown in
                        ' red.
                        If expiryDate.Date < Date.Today Then row.ForeColor = Color.Red
                        rows.Add(row)
                    End If
                End If
            Next
            ' Rows can still be empty when every date was blank, zero or 1900-01-01. The caller
            ' shows a no-registrations message for that case.
            If Not foundRegistration Then Throw New FormatException()
        Next
        Return rows
    End Function

    Private Sub CloseAccount(ByVal Sender As Object, ByVal e As EventArgs) Handles ButtonX1.Click
        Close()
    End Sub

    ''' <summary>
    ''' Order of steps: set the guard, clear the old results, then either show the preview or read
    ''' the machine code on the UI thread. The lookup runs on a pool thread, and the continuation
    ''' resumes on the UI thread to update controls.
    ''' </summary>
    Private Async Sub RefreshAccount(ByVal Sender As Object, ByVal e As EventArgs) Handles Me.Shown, ButtonX2.Click
        If checking Then Exit Sub
        checking = True
        ButtonX2.Enabled = False
        ' Stays True until the machine code has been read and shown. The Catch block uses it to
        ' pick which failure message to display.
        Dim readingWorkstation As Boolean = True
        Try
            ' Cleared first so stale rows and an old code never sit beside a new status message.
            ListView1.Items.Clear()
            HardwareFingerprint.Text = String.Empty
            If offlinePreview Then
                HardwareFingerprint.Text = "DEMO-ONLY-MACHINE-CODE"
                Dim sample As New ListViewItem("Fictional Demo Construction Ltd", ListView1.Groups("groupCIS300"))
                sample.SubItems.Add("Example only")
                sample.SubItems.Add("Example only")
                ListView1.Items.Add(sample)
                LabelX1.Text = "Offline preview. The machine code and CIS registration below are fictional examples. Your installed licence is untouched."
                ' Exiting inside Try still runs Finally, which clears the guard and re-enables
                ' Refresh.
                Exit Sub
            End If

            ' The stored identity must be readable before any request.
            Dim workstation As String = readWorkstation.Invoke()
            If String.IsNullOrWhiteSpace(workstation) Then
                LabelX1.Text = "No machine code is stored for the selected licence setting. Open Gateway Solver as the original Windows user. If the code is still missing, contact Contoso support."
                Exit Sub
            End If
            HardwareFingerprint.Text = workstation
            HardwareFingerprint.SelectionLength = 0
            readingWorkstation = False
            LabelX1.Text = "Checking registrations with the Contoso licence service…"
            ' The delegate runs off the UI thread, so it must not touch controls. Its exceptions
            ' resurface here through Await.
            Dim result = Await Task.Run(Function() readRegistrations.Invoke(workstation))
            ' The form may have been closed while the lookup was awaited.
            If Me.IsDisposed OrElse Me.Disposing Then Exit Sub
            If String.IsNullOrWhiteSpace(result) Then
                ShowServiceUnavailable()
            ElseIf String.Equals(result.Trim(), "none", StringComparison.OrdinalIgnoreCase) Then
                LabelX1.Text = "Contoso returned no company registrations for this machine code. If you expected a registration, contact Contoso support."
            Else

                ' A malformed success response is a service-format failure. It leaves the table empty
                ' and asks the user to try again later instead of implying that no registration exists.
                Dim rows As List(Of ListViewItem)
                Try
                    rows = ReadRegistrationRows(result)
                Catch ex As FormatException
                    LabelX1.Text = "Contoso returned a registration list that Gateway Solver could not read. Try Refresh later or contact Contoso support."
                    Exit Sub
                End Try
                ' Rows are added only after the whole response has parsed, so the table is never
                ' partially filled.
                ListView1.Items.AddRange(rows.ToArray())
                LabelX1.Text = If(rows.Count > 0,
                                  "Registrations returned by Contoso for the machine code shown below.",
                                  "Contoso returned no company registrations for this machine code. If you expected a registration, contact Contoso support.")
            End If
        Catch ex As Exception
            ' Also guards against the form having been closed while awaiting, before the label is
            ' touched.
            If Me.IsDisposed OrElse Me.Disposing Then Exit Sub
            ' Reading the stored workstation can fail before the service is contacted. Keep that state
            ' distinct from a service outage because there is no machine identity to verify yet.
            If readingWorkstation Then
                LabelX1.Text = "Gateway Solver could not read the saved machine code. Open it as the original Windows user or contact Contoso support."
            Else
                ShowServiceUnavailable()
            End If
        Finally
            ' Always remove the reentrancy guard. Otherwise one unavailable network or file-system
            ' call would make Refresh appear inert until the form is restarted.
            checking = False
            ' Skips the button if the form was closed during the lookup.
            If Not Me.IsDisposed AndAlso Not Me.Disposing Then ButtonX2.Enabled = True
        End Try
    End Sub

End Class
