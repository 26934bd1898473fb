Option Explicit On

Imports System.IO
Imports System.Xml
Imports System.Globalization

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MonthlyReturn
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form's Dispose always runs, even if releasing the
        ' component container throws.
        Try
            ' Components are released only when disposing is True, meaning Dispose was called
            ' explicitly rather than from the finalizer. A container that was never created is
            ' skipped.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Surname As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TradingName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TaxTreatmentStatus As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents UTR As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CRN As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NINO As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents VerificationNumber As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TotalPaymentsMade As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DirectCostofMaterials As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TotalAmountDeducted As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnImport_EasybuildCIS300 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnImportDataFromMSSQL As DevComponents.DotNetBar.ButtonItem

	''' <summary>
	''' Being ReadOnly, this delegate can be assigned only in a field initializer or a constructor
	''' of this class.
	''' </summary>
	Private ReadOnly historyDirectory As Func(Of String, Boolean, String)
	Private _oXML As XmlDocument
	Private reviewedFilePath As String
	Private selectingReviewedMonth As Boolean
	Private _historyRecord As XElement

	Private _historyFolder As String
	Private _recoveredReference As Boolean
	Private _resumePending As Boolean
	Private PossiblePeriods As ArrayList


    ''' <summary>
    ''' Each guard reports a failure by throwing InvalidDataException. The single Catch at the end
    ''' turns any failure, whether from a guard, the grid read or the dialog, into one warning box,
    ''' so the dialog opens only when every check passes.
    ''' </summary>
    Private Sub ShowPaymentStatements(sender As Object, e As EventArgs) Handles btnPaymentStatements.Click
		Try
            If chkNil.Checked Then
                Throw New InvalidDataException("A nil return has no payment statements.")
            End If

            ' EndEdit returns False when the current cell's value cannot be committed, for example
            ' when validation cancels it. Continuing would read the grid without the value the
            ' user just typed.
            If Not dgvSubbies.EndEdit Then
                Throw New InvalidDataException("Complete the current grid edit before preparing statements.")
            End If

            Dim period As Date
            ' The date must parse exactly as yyyy-MM-dd under the invariant culture, so the
            ' current regional settings never change the result. OrElse skips the day test when
            ' parsing fails, because period then holds only its default value. For example, text
            ' with a day part of 05 passes, text with a day part of 06 parses but fails the day
            ' test, and slash-separated text fails to parse at all.
            If Date.TryParseExact(cboMonthlyReturnPeriod.Text,
                                  "yyyy-MM-dd",
                                  CultureInfo.InvariantCulture,
                                  DateTimeStyles.None,
                                  period) = False OrElse period.Day <> 5 Then
                Throw New InvalidDataException("Select the monthly return period before preparing statements.")
            End If

            ' The payments are taken from the grid only after the edit has been committed and the
            ' period has been checked.
            Dim payments = CisStatementPayment.FromGrid(dgvSubbies)
            ' The reference stays empty unless both settings contain non-blank text. A missing
            ' half therefore never produces a value like "123/".
            Dim taxOffice As String = ""
            If Not String.IsNullOrWhiteSpace(My.Settings.HMRCTaxOfficeNumber) AndAlso
               Not String.IsNullOrWhiteSpace(My.Settings.HMRCTaxOfficeReference) Then
                ' Each part is trimmed before joining. For example, number " 123 " and reference
                ' "AB456 " give "123/AB456".
                taxOffice = My.Settings.HMRCTaxOfficeNumber.Trim & "/" & My.Settings.HMRCTaxOfficeReference.Trim
            End If

            ' Using disposes the dialog as soon as ShowDialog returns, whether it was closed
            ' normally or an exception was thrown.
            Using dialog As New CisStatementDialog(My.Settings.CompanyName,
                                                   taxOffice,
                                                   period,
                                                   payments,
                                                   CisStatementSource.CurrentGrid)
                ' ShowDialog blocks until the dialog closes and makes this form its owner, so the
                ' dialog stays in front of it while open.
                dialog.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ' Only the exception's message is shown, with an exclamation icon. The form stays
            ' open, and the user can correct the input and try again.
            MessageBox.Show(Me, ex.Message, "Payment and deduction statements", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
	End Sub
End Class
