''' <summary>
''' One queued VAT return as the VAT100 screen holds it: every box and period is kept as the text
''' typed in or imported. Status and correlation start empty because the screen reads them before
''' the first send.
''' </summary>
Public Class VAT100
    Public Property InternalCompanyID As String
    Public Property CompanyName As String
    Public Property VATRegistrationNumber As String
    Public Property FinalReturn As String
    Public Property VATPeriod As String
    Public Property VATPeriodFrom As String
    Public Property VATPeriodEnd As String
    Public Property Box1_VATDueOnOutputs As String
    Public Property Box2_VATDueOnECAcquisitions As String
    Public Property Box3_TotalVAT As String
    Public Property Box4_VATReclaimedOnInputs As String
    Public Property Box5_NetVAT As String
    Public Property Box6_NetSalesAndOutputs As String
    Public Property Box7_NetPurchasesAndInputs As String
    Public Property Box8_NetECSupplies As String
    Public Property Box9_NetECAcquisitions As String
    Public Property AASBalancingPayment As String
    Public Property Submission_Status As String = ""
    Public Property Correlation_ID As String = ""
End Class

''' <summary>
''' The queue of VAT returns. A binding list, so the grid also shows returns added after it was bound.
''' </summary>
Public Class VAT100s
    Inherits System.ComponentModel.BindingList(Of VAT100)
End Class
