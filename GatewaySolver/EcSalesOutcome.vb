''' <summary>
''' Data holder only; nothing here validates or computes. Every string except State starts empty
''' rather than Nothing.
''' </summary>
Friend Class EcSalesOutcome
    Friend Property State As String
    Friend Property Correlation As String = ""
    Friend Property PollSeconds As Integer
    Friend Property Reference As String = ""
    Friend Property ReceiptTime As String = ""
    Friend Property Message As String = ""
    Friend Property CanCollect As Boolean
    Friend Property Collected As Boolean
    Friend Property CollectionRoute As String = ""
End Class
