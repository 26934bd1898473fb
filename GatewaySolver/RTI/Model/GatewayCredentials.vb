Namespace RTI.Model
''' <summary>
''' Plain holder for a sender ID and an authentication value, both stored as unvalidated strings.
''' </summary>
Public Class GatewayCredentials
    Public Property SenderID As String
    Public Property AuthenticationValue As String
End Class
End Namespace
