''' <summary>
''' One error from a GovTalk reply, as HMRC words it (GovTalkErrors/Error or Body/ErrorResponse/Error).
''' </summary>
Public Class HMRCError
    Public Property Location As String
    Public Property Number As Integer
    Public Property RaisedBy As String
    Public Property Type As String
    Public Property Text As String
End Class
