''' <summary>Classified result of sending a filing message.</summary>
Friend NotInheritable Class HmrcFilingDelivery
    Friend ReadOnly Property State As HmrcFilingState
    Friend ReadOnly Property Response As String
    Friend ReadOnly Property Reason As String
    Friend ReadOnly Property HttpStatus As Integer

    Friend Sub New(ByVal reply As String, ByVal notSentReason As String, ByVal status As Integer)
        ' A Nothing reply is stored as "".
        Response = If(reply, "")
        Reason = notSentReason
        HttpStatus = status
        ' Reason wins over any reply, so a preview send with "LocalPreparation" is NotSent.
        ' Otherwise a non-blank reply is Reply, and a blank or whitespace-only one is
        ' OutcomeUnknown.
        If Reason <> "" Then
            State = HmrcFilingState.NotSent
        ElseIf Not String.IsNullOrWhiteSpace(Response) Then
            State = HmrcFilingState.Reply
        Else
            State = HmrcFilingState.OutcomeUnknown
        End If
    End Sub
End Class
