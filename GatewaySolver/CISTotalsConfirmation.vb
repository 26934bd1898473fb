Public Class CISTotalsConfirmation
    Private Sub LabelX2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelX2.Click

    End Sub


    ''' <summary>
    ''' With ShowDialog, setting DialogResult closes the form and returns No, the user's request to
    ''' correct the totals.
    ''' </summary>
    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        Me.DialogResult = Windows.Forms.DialogResult.No
    End Sub

    ''' <summary>
    ''' Yes returns to the caller as confirmation of the totals.
    ''' </summary>
    Private Sub btnContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContinue.Click
        Me.DialogResult = Windows.Forms.DialogResult.Yes
    End Sub
    ''' <summary>
    ''' Arguments come as payments, deducted, materials, not the on-screen order where materials is
    ''' second.
    ''' </summary>
    Public Sub New(ByVal TotalPaymentsMade As Double, ByVal TotalAmountDeducted As Double, ByVal DirectCostOfMaterials As Double)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.txtTotalPaymentsMade.Text = FormatCurrency(TotalPaymentsMade, 2)
        ' FormatCurrency follows the current culture with two decimals, so under an English
        ' culture 1234.5 shows as 1,234.50 with its currency symbol.
        Me.txtTotalAmountDeducted.Text = FormatCurrency(TotalAmountDeducted, 2)
        Me.txtDirectCostOfMaterials.Text = FormatCurrency(DirectCostOfMaterials, 2)
    End Sub
    Private Sub CISTotalsConfirmation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Scales all controls by horizontal DPI over 96, so at 144 DPI the form grows by 1.5.
        Dim dGraph As Graphics = Me.CreateGraphics
        Me.Scale(dGraph.DpiX / 96)
        dGraph.Dispose()
    End Sub


End Class


''' <summary>
''' Holds Decimal amounts, unlike the Double totals the confirmation form takes.
''' </summary>
Public Class CisReceivedPayment
    Public Property Month As Integer
    Public Property Contractor As String
    Public Property Reference As String
    Public Property Gross As Decimal
    Public Property Deducted As Decimal
    Public Property Share As Decimal
    Public Property Received As Boolean

End Class

Public Class CisPayrollMonth
    Public Property Reviewed As Boolean
    Public Property NetTax As Decimal
    Public Property NetNI As Decimal
    Public Property EpsYtd As String
    Public Property Paid As String
    Public Property PaidDate As String
End Class

Public Class CisEvidenceItem
    Public Property [Kind] As String
    Public Property [Reference] As String
    Public Property [Path] As String
End Class
