Imports System.Globalization
Imports System.IO
Imports System.Linq
Imports System.Text
Imports System.Xml.Linq

Friend NotInheritable Class ReportFile
    Friend Shared ReadOnly Layouts As XElement = LoadLayouts()
    Private ReadOnly bytes As Byte()
    Friend ReadOnly Errors As New List(Of String)
    Friend ReadOnly Warnings As New List(Of String)
    Friend Property Identity As String
    Friend Property RecordCount As Long
    Friend Property MaximumFilenameLength As Integer = 200
    Friend Property ExactFilename As Boolean
    Friend Property OutputName As String

    ''' <summary>
    ''' Copies the array so that later changes to the caller's buffer cannot alter the bytes that
    ''' were checked and will be exported.
    ''' </summary>
    Friend Sub New(source As Byte(), name As String)
        bytes = DirectCast(source.Clone(), Byte())
        OutputName = name
    End Sub

    ''' <summary>
    ''' Runs once, when the shared Layouts field is first initialised, and reads the layout
    ''' definitions from the XML resource embedded in this assembly.
    ''' </summary>
    Private Shared Function LoadLayouts() As XElement
        Using stream = GetType(ReportFile).Assembly.GetManifestResourceStream("Gateway.ReportLayouts.xml")
            Return XElement.Load(stream)
        End Using
    End Function

    ''' <summary>
    ''' Writes the checked bytes, not the current source, to destination. Every rule is tested
    ''' before anything is written, and any failure throws with a message the form can show. The
    ''' same conditions that keep the export button disabled are enforced here as well.
    ''' </summary>
    Friend Sub Save(destination As String, original As String)
        If Errors.Count <> 0 OrElse RecordCount = 0 Then Throw New InvalidOperationException("Check the file before exporting it.")
        ' Paths are made absolute before the comparison, so a relative path that points at the
        ' source file is still refused.
        If StringComparer.OrdinalIgnoreCase.Equals(Path.GetFullPath(destination), Path.GetFullPath(original)) Then Throw New IOException("Choose a separate destination to keep the source file.")
        ' The extension must match OutputName, ignoring case, so a checked .csv cannot be saved as
        ' .ods and the reverse is also refused.
        If Not StringComparer.OrdinalIgnoreCase.Equals(Path.GetExtension(destination), Path.GetExtension(OutputName)) Then Throw New IOException("Keep the checked report's file extension.")
        Dim suppliedName = Path.GetFileName(destination)
        If String.IsNullOrWhiteSpace(Path.GetFileNameWithoutExtension(suppliedName)) OrElse suppliedName.Length > MaximumFilenameLength Then Throw New IOException($"Choose a filename of up to {MaximumFilenameLength} characters, including the extension.")
        If ExactFilename AndAlso Path.GetFileName(destination) <> OutputName Then Throw New IOException("Keep the exact HMRC worksheet filename, including capital letters.")
        ' Reads the source again and compares it byte for byte with the snapshot taken at check
        ' time, so an export never stands for a file that was edited after it was checked.
        If Not File.ReadAllBytes(original).SequenceEqual(bytes) Then Throw New IOException("The source changed after the check. Check it again before exporting.")
        ' The temporary file goes in the destination folder so the final Replace or Move stays on
        ' one volume. The GUID name, together with CreateNew, means an existing file is never
        ' overwritten by the temporary write.
        Dim temporary = Path.Combine(Path.GetDirectoryName(Path.GetFullPath(destination)), Guid.NewGuid().ToString("N") & ".tmp")
        Try
            Using output As New FileStream(temporary, FileMode.CreateNew, FileAccess.Write, FileShare.None)
                output.Write(bytes, 0, bytes.Length)
                ' Flush(True) asks the operating system to write its buffers to disk before the
                ' temporary file takes the destination's place.
                output.Flush(True)
            End Using
            ' File.Replace swaps an existing destination for the temporary file without keeping a
            ' backup, because the backup argument is Nothing. File.Move is used when there is
            ' nothing to replace.
            If File.Exists(destination) Then File.Replace(temporary, destination, Nothing) Else File.Move(temporary, destination)
        Finally
            ' This is reached after a successful Replace or Move, when the temporary file no
            ' longer exists, and also after a failure, when the partly written temporary file is
            ' removed.
            If File.Exists(temporary) Then File.Delete(temporary)
        End Try
    End Sub

    ''' <summary>
    ''' Turns raw CSV bytes into text. A UTF-8 byte order mark is skipped, and the strict decoder
    ''' throws on invalid UTF-8. In that case the whole array is decoded again as code page 1252.
    ''' </summary>
    Friend Shared Function CsvText(source As Byte()) As String
        Dim start As Integer = If(source.Length >= 3 AndAlso source(0) = &HEF AndAlso source(1) = &HBB AndAlso source(2) = &HBF, 3, 0)
        Try
            Return New UTF8Encoding(False, True).GetString(source, start, source.Length - start)
        Catch ex As DecoderFallbackException
            Return Encoding.GetEncoding(1252).GetString(source)
        End Try
    End Function

    ''' <summary>
    ''' Splits one CSV line into fields. A blank or whitespace-only line gives an empty array.
    ''' Quoted fields may contain commas, and spaces around values are kept as they are.
    ''' </summary>
    Friend Shared Function ReadCsvLine(line As String) As String()
        If line.Trim().Length = 0 Then Return Array.Empty(Of String)()
        Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(New StringReader(line))
            parser.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
            parser.SetDelimiters(",")
            parser.HasFieldsEnclosedInQuotes = True
            parser.TrimWhiteSpace = False
            Return parser.ReadFields()
        End Using
    End Function

    ''' <summary>
    ''' Records an error in the form "Row n, field — description". Any entry in Errors blocks Save
    ''' and keeps the form's export button disabled.
    ''' </summary>
    Friend Sub Problem(row As Long, field As String, description As String)
        Errors.Add($"Row {row}, {field} — {description}")
    End Sub

End Class

''' <summary>
''' Passing False to the base form gives the quarterly intermediary layout: a quarter picker, a
''' CSV-only file filter and the 20 MB size limit.
''' </summary>
Public Class IntermediariesReportForm
    Inherits LocalReportForm
    Public Sub New()
        MyBase.New(False)
    End Sub
End Class

''' <summary>
''' Passing True gives the share-scheme layout: a scheme type and registered name, with ODS or CSV
''' files allowed.
''' </summary>
Public Class ErsReturnForm
    Inherits LocalReportForm
    Public Sub New()
        MyBase.New(True)
    End Sub
End Class

Public MustInherit Class LocalReportForm
    Inherits Form

    ''' <summary>
    ''' These two arrays line up by index with the items of the scheme combo box. The chosen index
    ''' selects both the key passed to ErsReport.Check and the template page, so all three lists
    ''' must keep the same order.
    ''' </summary>
    Private Shared ReadOnly SchemeKeys() As String = {"CSOP", "EMI", "OTHER", "SAYE", "SIP"}
    Private Shared ReadOnly SchemeSlugs() As String = {
        "company-share-option-plan-end-of-year-return-template",
        "enterprise-management-incentives-end-of-year-template",
        "other-employment-related-securities-schemes-and-arrangements-end-of-year-return-template",
        "save-as-you-earn-end-of-year-template",
        "share-incentive-plan-end-of-year-template"
    }

    Private ReadOnly isErs As Boolean
    Private ReadOnly year As New NumericUpDown()
    Private ReadOnly quarter As New ComboBox()
    Private ReadOnly scheme As New ComboBox()
    Private ReadOnly schemeName As New TextBox()
    Private ReadOnly uploadDate As New DateTimePicker()
    Private ReadOnly selectedFile As New TextBox()
    Private ReadOnly details As New TextBox()
    Private ReadOnly exportButton As New Button() With {.Text = "Export checked copy", .AutoSize = True}
    Private checkedFile As ReportFile

    ''' <summary>
    ''' Builds a two-column grid, with captions on the left and inputs on the right, and adds the
    ''' rows in order. It then wires every input so that a change discards the previous check.
    ''' </summary>
    Protected Sub New(ers As Boolean)
        isErs = ers
        Text = If(ers, "Employment related securities return", "Employment intermediaries report")
        StartPosition = FormStartPosition.CenterParent
        Font = New Font("Segoe UI", 9.5F)
        AutoScaleMode = AutoScaleMode.Dpi
        MinimumSize = New Size(660, 525)
        ClientSize = New Size(760, 560)

        Dim page As New TableLayoutPanel() With {
            .Dock = DockStyle.Fill,
            .Padding = New Padding(18),
            .ColumnCount = 2,
            .AutoScroll = True
        }
        page.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 160))
        page.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        Controls.Add(page)

        AddFull(page, GatewayPageStyle.CreateHeader(Text, If(ers, "Check a completed HMRC ODS workbook or worksheet CSV for your registered scheme.", "Check the completed HMRC intermediary CSV for a reporting quarter."), If(ers, "reports", "intermediaries")))
        year.Minimum = If(ers, 2014D, 2015D)
        year.Maximum = CDec(Date.Today.Year + 1)
        ' Tax years begin on 6 April. Before that day, the running tax year began in the previous
        ' calendar year. For example, on 1 March of year Y, defaultYear is Y - 1.
        Dim defaultYear As Integer = If(Date.Today < New Date(Date.Today.Year, 4, 6), Date.Today.Year - 1, Date.Today.Year)
        ' Share-scheme returns default to the tax year before the one in progress.
        year.Value = CDec(If(ers, defaultYear - 1, defaultYear))
        AddEntry(page, "Tax year starting in April", year)
        If isErs Then
            scheme.DropDownStyle = ComboBoxStyle.DropDownList
            scheme.Items.AddRange({"Company Share Option Plan (CSOP)", "Enterprise Management Incentives (EMI)", "Other / non-tax-advantaged", "Save As You Earn (SAYE)", "Share Incentive Plan (SIP)"})
            ' Index 2 is "Other / non-tax-advantaged", which matches the key "OTHER".
            scheme.SelectedIndex = 2
            AddEntry(page, "Scheme type", scheme)
            AddEntry(page, "Registered scheme name", schemeName)
        Else
            quarter.DropDownStyle = ComboBoxStyle.DropDownList
            RefreshQuarters()
            AddEntry(page, "Reporting quarter", quarter)
        End If
        uploadDate.Format = DateTimePickerFormat.Custom
        uploadDate.CustomFormat = "d MMMM yyyy"
        ' The picker refuses past dates. ExportFile tests the date again because the form can stay
        ' open past midnight.
        uploadDate.MinDate = Date.Today
        uploadDate.Value = Date.Today
        AddEntry(page, "Planned upload date", uploadDate)

        Dim filePicker As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 2, .AutoSize = True, .Margin = Padding.Empty}
        filePicker.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        filePicker.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        selectedFile.ReadOnly = True
        selectedFile.Dock = DockStyle.Fill
        filePicker.Controls.Add(selectedFile, 0, 0)
        Dim chooseFile As New Button() With {.Text = "Browse…", .AutoSize = True}
        filePicker.Controls.Add(chooseFile, 1, 0)
        AddEntry(page, "Completed report file", filePicker)

        Dim actions As New FlowLayoutPanel() With {.Dock = DockStyle.Fill, .AutoSize = True, .WrapContents = True}
        Dim checkButton As New Button() With {.Text = "Check file", .AutoSize = True}
        Dim templateButton As New Button() With {.Text = "HMRC template", .AutoSize = True}
        Dim serviceButton As New Button() With {.Text = "Open HMRC service", .AutoSize = True}
        GatewayPageStyle.StyleButton(checkButton, True)
        For Each button In {chooseFile, exportButton, templateButton, serviceButton}
            GatewayPageStyle.StyleButton(button, False)
        Next
        actions.Controls.AddRange({checkButton, exportButton, templateButton, serviceButton})
        AddFull(page, actions)

        details.Multiline = True
        details.ReadOnly = True
        details.Dock = DockStyle.Fill
        details.ScrollBars = ScrollBars.Vertical
        details.AccessibleName = "Report checks"
        details.BackColor = SystemColors.Window
        Dim row As Integer = page.RowCount
        page.RowCount += 1
        ' This is the only percentage row, so the results box takes up whatever height the
        ' auto-sized rows above it leave.
        page.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        page.Controls.Add(details, 0, row)
        page.SetColumnSpan(details, 2)

        ResetReview()
        AddHandler chooseFile.Click, AddressOf BrowseFile
        AddHandler checkButton.Click, Sub() CheckFile()
        AddHandler exportButton.Click, AddressOf ExportFile
        ' Math.Max guards against a selected index of -1, which would otherwise index outside
        ' SchemeSlugs.
        AddHandler templateButton.Click, Sub() OpenPage("https://www.gov.uk/government/publications/" & If(isErs, SchemeSlugs(Math.Max(0, scheme.SelectedIndex)), "employment-intermediaries-report-template"))
        AddHandler serviceButton.Click, Sub() OpenPage(If(isErs, "https://www.gov.uk/employment-related-securities-files", "https://www.gov.uk/send-employment-intermediary-report"))
        AddHandler scheme.SelectedIndexChanged, Sub() ResetReview()
        AddHandler schemeName.TextChanged, Sub() ResetReview()
        AddHandler year.ValueChanged, Sub()
                                        ' Quarter labels depend on the year, so the intermediary
                                        ' mode rebuilds them before the check is reset.
                                        If Not isErs Then RefreshQuarters()
                                        ResetReview()
                                    End Sub
        AddHandler quarter.SelectedIndexChanged, Sub() ResetReview()
        AddHandler uploadDate.ValueChanged, Sub() ResetReview()
    End Sub

    ''' <summary>
    ''' Appends an auto-sized row with a caption in column 0 and the input in column 1. The caption
    ''' also becomes the input's accessible name.
    ''' </summary>
    Private Shared Sub AddEntry(page As TableLayoutPanel, caption As String, input As Control)
        Dim row As Integer = page.RowCount
        page.RowCount += 1
        page.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        Dim label As New Label() With {.Text = caption, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft, .AutoSize = True}
        page.Controls.Add(label, 0, row)
        input.AccessibleName = caption
        input.Dock = DockStyle.Fill
        page.Controls.Add(input, 1, row)
    End Sub

    Private Shared Sub AddFull(page As TableLayoutPanel, input As Control)
        Dim row As Integer = page.RowCount
        page.RowCount += 1
        page.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        page.Controls.Add(input, 0, row)
        page.SetColumnSpan(input, 2)
    End Sub

    ''' <summary>
    ''' Lists the four three-month periods of the chosen tax year and keeps the same quarter
    ''' selected across year changes. On the first call the index is -1, so the first quarter is
    ''' selected. With period 1, start is 6 July and the end is 6 October less one day, which is 5
    ''' October. Period 3 runs from 6 January to 5 April of the following calendar year.
    ''' </summary>
    Private Sub RefreshQuarters()
        Dim current As Integer = Math.Max(0, quarter.SelectedIndex)
        quarter.Items.Clear()
        For period = 0 To 3
            Dim start As Date = New Date(Convert.ToInt32(year.Value), 4, 6).AddMonths(3 * period)
            quarter.Items.Add($"{start:d MMM yyyy} to {start.AddMonths(3).AddDays(-1):d MMM yyyy}")
        Next
        quarter.SelectedIndex = current
    End Sub

    ''' <summary>
    ''' Drops any earlier result whenever an input changes, so an export always matches the details
    ''' shown at that moment.
    ''' </summary>
    Private Sub ResetReview()
        checkedFile = Nothing
        exportButton.Enabled = False
        details.Text = If(selectedFile.Text = "", "Choose the reporting details and the completed file.", "Check the file against the selected details before exporting.")
    End Sub

    Private Sub BrowseFile(sender As Object, e As EventArgs)
        Using picker As New OpenFileDialog() With {.Title = "Choose the completed HMRC report"}
            picker.Filter = If(isErs, "HMRC workbook or worksheet (*.ods;*.csv)|*.ods;*.csv", "HMRC intermediary CSV (*.csv)|*.csv")
            If picker.ShowDialog(Me) <> DialogResult.OK Then Return
            selectedFile.Text = picker.FileName
            ' A newly chosen file is checked at once against the current selections.
            CheckFile()
        End Using
    End Sub

    Private Sub CheckFile()
        ResetReview()
        If selectedFile.Text = "" Then Return
        ' The registered name is only shown back to the user. It is never passed to
        ' ErsReport.Check, but a check still cannot run without it.
        If isErs AndAlso String.IsNullOrWhiteSpace(schemeName.Text) Then
            details.Text = "Enter the registered scheme name so you can confirm it against the scheme you select on HMRC's service."
            Return
        End If
        Try
            Dim taxYear As Integer = Convert.ToInt32(year.Value)
            ' The size is tested from the file's metadata before the bytes are read, so an
            ' oversized report is never loaded into memory.
            If Not isErs AndAlso New FileInfo(selectedFile.Text).Length >= 20000000L Then Throw New InvalidDataException("The intermediary report must be smaller than 20 MB.")
            Dim source() As Byte = File.ReadAllBytes(selectedFile.Text)
            Dim report As String
            If isErs Then
                checkedFile = ErsReport.Check(source, Path.GetFileName(selectedFile.Text), SchemeKeys(scheme.SelectedIndex), taxYear, uploadDate.Value.Date)
                report = "Registered scheme selected for upload: " & schemeName.Text.Trim() & Environment.NewLine & "Scheme and tax year: " & checkedFile.Identity
            Else
                ' This rebuilds the start date of the selected quarter in the same way as
                ' RefreshQuarters. For example, index 2 gives 6 October.
                Dim start = New Date(taxYear, 4, 6).AddMonths(quarter.SelectedIndex * 3)
                checkedFile = IntermediariesReport.Check(source, start, uploadDate.Value.Date)
                report = "Intermediary in the file: " & checkedFile.Identity & Environment.NewLine & "Quarter: " & CStr(quarter.SelectedItem)
            End If
            Dim lines As New List(Of String) From {report, "Source: " & Path.GetFileName(selectedFile.Text), "Planned upload: " & uploadDate.Value.ToString("d MMMM yyyy", CultureInfo.GetCultureInfo("en-GB")), "Data rows: " & checkedFile.RecordCount.ToString(), ""}
            lines.AddRange(checkedFile.Errors)
            lines.AddRange(checkedFile.Warnings)
            ' This mirrors the guard in ReportFile.Save: no errors and at least one data row.
            exportButton.Enabled = checkedFile.Errors.Count = 0 AndAlso checkedFile.RecordCount > 0
            If exportButton.Enabled Then
                lines.Add("File checks passed. Export the checked copy, then select the same report period and account on HMRC's service.")
                If isErs Then lines.Add("Use HMRC's ERS checking service for full format checks. Upload every required worksheet for the scheme together.")
            Else
                lines.Add("Correct the source file and choose Check file again.")
            End If
            details.Lines = lines.ToArray()
        Catch ex As Exception
            ResetReview()
            details.Text = "Could not check the file. " & ex.Message
        End Try
    End Sub

    Private Sub ExportFile(sender As Object, e As EventArgs)
        ' Repeats the button's state as a guard, so a result discarded by ResetReview can never be
        ' exported.
        If checkedFile Is Nothing OrElse Not exportButton.Enabled Then Return
        If uploadDate.Value.Date < Date.Today Then
            ResetReview()
            details.Text = "Choose the intended upload date and check the file again."
            Return
        End If

        ' The dialog suggests OutputName and offers only its extension. Save then checks the
        ' chosen path against its own rules and throws if one is broken.
        Dim extension As String = Path.GetExtension(checkedFile.OutputName)
        Using save As New SaveFileDialog()
            save.FileName = checkedFile.OutputName
            save.DefaultExt = extension.TrimStart("."c)
            save.Filter = "Checked report (*" & extension & ")|*" & extension
            save.OverwritePrompt = True
            If save.ShowDialog(Me) <> DialogResult.OK Then Return
            Try
                checkedFile.Save(save.FileName, selectedFile.Text)
                ' Messages are appended, not replacing the text, so the check results stay visible
                ' above the outcome of the export.
                details.AppendText(Environment.NewLine & "Saved the checked file to " & save.FileName & ". Upload and submit it yourself through HMRC's service.")
            Catch ex As Exception
                details.AppendText(Environment.NewLine & "Could not export. " & ex.Message)
            End Try
        End Using
    End Sub

    Private Sub OpenPage(url As String)
        DesktopLinks.Open(Me, url, False)
    End Sub

End Class
