Imports System.Globalization
Imports System.IO

''' <summary>
''' Modal review step that loads payments into an editable grid and lets the user supply details the
''' source lacks. It rebuilds validated payments into a CisStatementBatch each time Preview or Print
''' is pressed.
''' </summary>
Friend Class CisStatementDialog : Inherits Form

    ''' <summary>
    ''' en-GB culture used for every money format and parse, so amounts use a point as the decimal
    ''' separator and the period prints day first with the month spelt out.
    ''' </summary>
    Private Shared ReadOnly Uk As CultureInfo = CultureInfo.GetCultureInfo("en-GB")
    Private ReadOnly contractor As New TextBox()
    Private ReadOnly employer As New TextBox()
    Private ReadOnly address As New TextBox() With {.Multiline = True, .ScrollBars = ScrollBars.Vertical}
    Private ReadOnly duplicate As New CheckBox() With {.Text = "Mark statements as &duplicates", .AutoSize = True}
    Private ReadOnly reviewed As New DataGridView()
    ''' <summary>
    ''' Tax month end passed from the constructor into every batch; the dialog offers no way to edit
    ''' it.
    ''' </summary>
    Private ReadOnly monthEnding As Date
    ''' <summary>
    ''' Decides the window title, the source note and whether the built batch is flagged as a grid
    ''' draft.
    ''' </summary>
    Private ReadOnly paymentSource As CisStatementSource

    ''' <summary>
    ''' Public entry point that treats the payments as coming from a monthly CSV.
    ''' </summary>
    Public Sub New(contractorName As String, employerReference As String,
                   period As Date, payments As IList(Of CisStatementPayment))
        Me.New(contractorName, employerReference, period, payments, CisStatementSource.MonthlyCsv)
    End Sub

    Friend Sub New(contractorName As String, employerReference As String,
                   period As Date, payments As IList(Of CisStatementPayment),
                   source As CisStatementSource)
        paymentSource = source
        Text = If(source = CisStatementSource.CurrentGrid,
                  "Draft payment and deduction statements from current grid",
                  "Review payment and deduction statements")
        monthEnding = period
        StartPosition = FormStartPosition.CenterParent
        AutoScaleMode = AutoScaleMode.Font
        Size = New Size(1020, 650)
        MinimumSize = New Size(760, 500)
        Font = SystemFonts.MessageBoxFont

        ' Rows are laid out as 0 source note, 1 to 3 contractor fields, 4 instruction, 5 grid, 6
        ' duplicate box and 7 buttons. Row 5 alone is sized at 100 percent, so the grid takes all
        ' the spare height.
        Dim layout As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .Padding = New Padding(12), .ColumnCount = 2, .RowCount = 8}
        layout.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        layout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        For row As Integer = 0 To 7
            layout.RowStyles.Add(New RowStyle(If(row = 5, SizeType.Percent, SizeType.AutoSize), If(row = 5, 100.0F, 0.0F)))
        Next

        Dim summary As String
        Select Case source
            Case CisStatementSource.CurrentGrid
                summary = "Draft from current grid. Each printed page is marked Draft. To issue a statement, " &
                    "use Payment and deduction statements on Home with your payment records or an accepted return."
            Case CisStatementSource.AcceptedReturn
                summary = "Source: accepted CIS return. Check any added or edited details against the original payment records."
            Case Else
                summary = "Source: monthly CSV. Check the tax month and amounts against the original payment records."
        End Select
        Dim sourceNote As New Label() With {.Name = "StatementSource",
                                            .Text = $"Tax month ending {period.ToString("d MMMM yyyy", Uk)}" & Environment.NewLine & summary,
                                            .AutoSize = True, .MaximumSize = New Size(720, 0),
                                            .Margin = New Padding(3, 1, 3, 9)}
        AddFull(layout, sourceNote, 0)
        contractor.Text = contractorName
        employer.Text = employerReference
        AddField(layout, "Contractor name", contractor, 1)
        AddField(layout, "Employer PAYE reference", employer, 2)
        address.Height = 54
        AddField(layout, "Contractor address", address, 3)
        ' The source-name column and the longer instruction appear only if at least one payment
        ' carries a source name; if every row has Nothing there, both are hidden.
        Dim showSourceName As Boolean = payments.Any(Function(p) p.SourceName IsNot Nothing)
        Dim instruction As New Label() With {
            .Text = If(showSourceName,
                       "Check each source name against your payment records. Enter the full subcontractor name, UTR and any missing tax treatment or amount. ",
                       "Check the subcontractor names and UTRs. ") &
                "Enter the full verification number for higher-rate deductions. You can add original pence to whole-pound payments and materials.",
            .AutoSize = True, .MaximumSize = New Size(930, 0),
            .Margin = New Padding(3, 10, 3, 6)
        }
        AddFull(layout, instruction, 4)
        reviewed.Dock = DockStyle.Fill
        reviewed.AccessibleName = "Subcontractor statement details"
        reviewed.AllowUserToAddRows = False
        reviewed.AllowUserToDeleteRows = False
        reviewed.RowHeadersVisible = True
        reviewed.RowHeadersWidth = 27
        reviewed.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        reviewed.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        reviewed.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        AddColumn("SourceName", "Source name / works reference", 120, True)
        reviewed.Columns("SourceName").Visible = showSourceName
        AddColumn("Name", "Subcontractor full name", 145, False)
        AddColumn("Utr", "UTR", 95, False)
        Dim treatment As New DataGridViewComboBoxColumn() With {
            .Name = "Treatment", .HeaderText = "Tax treatment", .FillWeight = 78.0F,
            .MinimumWidth = 72, .SortMode = DataGridViewColumnSortMode.NotSortable
        }
        ' The empty entry lets a row with no known treatment show blank until the user picks one.
        treatment.Items.AddRange("", "gross", "net", "unmatched")
        reviewed.Columns.Add(treatment)
        AddColumn("Verification", "Higher-rate verification number", 105, False)
        AddColumn("Gross", "Gross excluding VAT (£)", 95, False)
        AddColumn("Materials", "Materials (£)", 75, False)
        AddColumn("Deduction", "Deduction (£)", 75, False)
        ' Each row keeps its original payment in Tag, so BuildBatch can check edited amounts
        ' against it and see which values the source lacked.
        For Each payment As CisStatementPayment In payments
            Dim rowIndex As Integer = reviewed.Rows.Add(
                payment.SourceName, payment.Name, payment.Utr, payment.Treatment,
                If(payment.Treatment = "gross" OrElse payment.Treatment = "net",
                   "", payment.Verification),
                payment.Gross.ToString("0.00", Uk),
                If(payment.NeedsMaterials, "", payment.Materials.ToString("0.00", Uk)),
                If(payment.NeedsDeduction, "", payment.Deduction.ToString("0.00", Uk)))
            reviewed.Rows(rowIndex).Tag = payment
            ' A known treatment is locked; only rows with a blank treatment can be chosen from the
            ' list.
            reviewed.Rows(rowIndex).Cells("Treatment").ReadOnly = payment.Treatment <> ""
            ' Deduction can be edited only when the source lacked it; BuildBatch otherwise keeps
            ' the original, so the two must stay in step.
            reviewed.Rows(rowIndex).Cells("Deduction").ReadOnly = Not payment.NeedsDeduction
            ' Verification stays editable for blank or unmatched treatment unless a known zero
            ' deduction shows that no higher-rate deduction was taken. For example, an unmatched
            ' row with deduction 0 and NeedsDeduction False is locked.
            reviewed.Rows(rowIndex).Cells("Verification").ReadOnly =
                (payment.Treatment <> "" AndAlso payment.Treatment <> "unmatched") OrElse
                (payment.Deduction = 0D AndAlso Not payment.NeedsDeduction)
        Next
        AddFull(layout, reviewed, 5)
        AddFull(layout, duplicate, 6)

        Dim actions As New FlowLayoutPanel() With {.Dock = DockStyle.Fill, .AutoSize = True, .FlowDirection = FlowDirection.RightToLeft}
        Dim close As New Button() With {.Text = "&Close", .DialogResult = DialogResult.Cancel, .AutoSize = True}
        Dim print As New Button() With {.Text = "P&rint...", .AutoSize = True}
        Dim preview As New Button() With {.Text = "&Preview statements", .AutoSize = True}
        ' Both buttons rebuild the batch from the grid on every click, so edits made after a
        ' preview are picked up.
        AddHandler preview.Click, Sub() OpenDocument(True)
        AddHandler print.Click, Sub() OpenDocument(False)
        ' With right-to-left flow, close sits at the right edge, then print, then preview.
        actions.Controls.AddRange({close, print, preview})
        contractor.TabIndex = 0
        employer.TabIndex = 1
        address.TabIndex = 2
        reviewed.TabIndex = 3
        duplicate.TabIndex = 4
        actions.TabIndex = 5
        ' Tab order inside the button bar runs the opposite way to the visual order, so preview
        ' gets focus first.
        preview.TabIndex = 0
        print.TabIndex = 1
        close.TabIndex = 2
        AddFull(layout, actions, 7)
        CancelButton = close
        Controls.Add(layout)
    End Sub

    Private Shared Sub AddFull(layout As TableLayoutPanel, control As Control, row As Integer)
        layout.Controls.Add(control, 0, row)
        layout.SetColumnSpan(control, 2)
    End Sub

    Private Shared Sub AddField(layout As TableLayoutPanel, caption As String, field As TextBox, row As Integer)
        Dim label As New Label() With {.Text = caption, .AutoSize = True, .Anchor = AnchorStyles.Left}
        field.Dock = DockStyle.Fill
        field.AccessibleName = caption
        layout.Controls.Add(label, 0, row)
        layout.Controls.Add(field, 1, row)
    End Sub

    ''' <summary>
    ''' FillWeight treats the given width as a relative share of the grid width, with 62 pixels as
    ''' the floor for every text column.
    ''' </summary>
    Private Sub AddColumn(key As String, caption As String, width As Integer, readOnlyColumn As Boolean)
        reviewed.Columns.Add(New DataGridViewTextBoxColumn() With {
            .Name = key, .HeaderText = caption, .FillWeight = width,
            .MinimumWidth = 62, .ReadOnly = readOnlyColumn, .SortMode = DataGridViewColumnSortMode.NotSortable})
    End Sub

    ''' <summary>
    ''' Turns the current grid and header fields into a batch, throwing InvalidDataException on the
    ''' first bad row so that OpenDocument can report it.
    ''' </summary>
    Private Function BuildBatch() As CisStatementBatch
        ' EndEdit commits a cell that is still being edited; if the value cannot be committed, the
        ' whole operation stops with this message.
        If Not reviewed.EndEdit() Then Throw New InvalidDataException("Complete the current statement detail before continuing.")
        Dim editedPayments As New List(Of CisStatementPayment)()
        For Each row As DataGridViewRow In reviewed.Rows
            Dim original As CisStatementPayment = CType(row.Tag, CisStatementPayment)
            ' Name, UTR, treatment and verification are taken as typed, and the source name is not
            ' carried into the batch.
            Dim payment As New CisStatementPayment() With {
                .Name = Convert.ToString(row.Cells("Name").Value),
                .Utr = Convert.ToString(row.Cells("Utr").Value),
                .Treatment = Convert.ToString(row.Cells("Treatment").Value),
                .Verification = Convert.ToString(row.Cells("Verification").Value),
                .Gross = AmountWithPence(row, "Gross", original.Gross),
                .Materials = If(original.NeedsMaterials, SourceAmount(row, "Materials"), AmountWithPence(row, "Materials", original.Materials)),
                .Deduction = If(original.NeedsDeduction, SourceAmount(row, "Deduction"), original.Deduction)}
            editedPayments.Add(payment)
        Next
        Dim batch As CisStatementBatch = CisStatementBatch.Create(contractor.Text, address.Text, employer.Text, monthEnding, editedPayments.ToArray(), duplicate.Checked)
        ' Grid drafts are flagged here rather than passed to Create.
        batch.IsGridDraft = paymentSource = CisStatementSource.CurrentGrid
        Return batch
    End Function

    ''' <summary>
    ''' Requires an amount with at most two decimal places. Empty text, surrounding spaces, a
    ''' thousands comma or a sign all fail, so zero must be typed explicitly. For example, 12.5
    ''' passes as 12.50 and 12.345 fails.
    ''' </summary>
    Private Shared Function SourceAmount(row As DataGridViewRow, column As String) As Decimal
        Dim value As Decimal
        If Not Decimal.TryParse(Convert.ToString(row.Cells(column).Value), NumberStyles.AllowDecimalPoint, Uk, value) OrElse value < 0D OrElse Decimal.Round(value, 2) <> value Then
            ' Row numbers in the message are one-based, matching what the user sees.
            Throw New InvalidDataException("Statement row " & (row.Index + 1) & ". Enter the actual " & column.ToLowerInvariant() & " from your payment records, including zero if appropriate.")
        End If
        Return value
    End Function

    ''' <summary>
    ''' Accepts the original unchanged, or pence added to a whole-pound original. For example, with
    ''' original 250, the values 250.00 and 250.75 pass but 251 and 249.99 fail. With original
    ''' 250.40, only 250.40 passes.
    ''' </summary>
    Private Shared Function AmountWithPence(row As DataGridViewRow, column As String, original As Decimal) As Decimal
        Dim value As Decimal
        ' Unlike SourceAmount, surrounding spaces are trimmed before parsing.
        If Not Decimal.TryParse(Convert.ToString(row.Cells(column).Value).Trim(), NumberStyles.AllowDecimalPoint, Uk, value) OrElse Decimal.Round(value, 2) <> value _
            OrElse (value <> original AndAlso (Decimal.Truncate(original) <> original OrElse Decimal.Truncate(value) <> original)) Then
            Throw New InvalidDataException("Statement row " & (row.Index + 1) & ". Enter pounds and pence using a decimal point. " &
                "To change a reviewed whole-pound amount, correct the source payment first.")
        End If
        Return value
    End Function

    Private Sub OpenDocument(preview As Boolean)
        Try
            ' Using disposes the document after preview or print. Any exception from BuildBatch
            ' lands in the catch, so the dialog stays open for correction.
            Using document As CisStatementDocument = New CisStatementDocument(BuildBatch())
                If preview Then
                    Using dialog As New CisStatementPreview(document) : dialog.ShowDialog(Me) : End Using
                Else
                    Using print As New PrintDialog() With {.Document = document, .UseEXDialog = True}
                        If print.ShowDialog(Me) = DialogResult.OK Then
                            ' Printing happens only on OK; cancelling the print dialog prints
                            ' nothing.
                            document.Print()
                        End If
                    End Using
                End If
            End Using
        Catch ex As Exception
            ' Every failure, including a print error, is only reported in a message; nothing is
            ' retried, and the grid keeps the user's edits.
            MessageBox.Show(Me, ex.Message, "Payment and deduction statements", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

End Class
