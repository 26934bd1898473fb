''' <summary>
''' Reads a gateway reply set through ErrorResponseXML. Errors are taken from GovTalkErrors and from a
''' Body/ErrorResponse, matched by local name so the reply's namespaces need not be stripped. A reply
''' that is not XML throws from Status, Correlation and ShowReportedErrors.
''' </summary>
Public Class HMRCErrorDecoder

    Public Property ErrorResponseXML As String

    ''' <summary>
    ''' "" when the reply reports no error text; otherwise each error's text, one per line.
    ''' </summary>
    Public ReadOnly Property Status As String
        Get
            Return String.Join(vbCrLf, From reported In ReportedErrors() Where Not String.IsNullOrWhiteSpace(reported.Text) Select reported.Text)
        End Get
    End Property

    ''' <summary>
    ''' The CorrelationID from the reply's Header/MessageDetails, or "" when there is none.
    ''' </summary>
    Public ReadOnly Property Correlation As String
        Get
            Dim id = XDocument.Parse(ErrorResponseXML).Descendants().FirstOrDefault(
                Function(e) e.Name.LocalName = "CorrelationID" AndAlso e.Parent.Name.LocalName = "MessageDetails")
            Return If(id Is Nothing, "", id.Value.Trim())
        End Get
    End Property

    ''' <summary>
    ''' Lists every reported error in ErrorsFromHMRC. As in the bulk importers, nothing is shown in
    ''' unattended operation.
    ''' </summary>
    Public Sub ShowReportedErrors(ByVal owner As Form)
        If My.Settings.UnattendedOperation Then Return
        Using dialog As New ErrorsFromHMRC
            For Each item In ReportedErrors()
                dialog.AddLine(item)
            Next
            dialog.ShowDialog(owner)
        End Using
    End Sub

    Private Function ReportedErrors() As List(Of HMRCError)
        Dim found As New List(Of HMRCError)
        For Each node In XDocument.Parse(ErrorResponseXML).Descendants()
            If node.Name.LocalName = "Error" AndAlso node.Parent IsNot Nothing AndAlso
               (node.Parent.Name.LocalName = "GovTalkErrors" OrElse node.Parent.Name.LocalName = "ErrorResponse") Then
                Dim number As Integer
                Integer.TryParse(Field(node, "Number"), number)
                found.Add(New HMRCError With {.Location = Field(node, "Location"), .Number = number,
                          .RaisedBy = Field(node, "RaisedBy"), .Type = Field(node, "Type"), .Text = Field(node, "Text")})
            End If
        Next
        Return found
    End Function

    Private Shared Function Field(ByVal node As XElement, ByVal name As String) As String
        Dim child = node.Elements().FirstOrDefault(Function(e) e.Name.LocalName = name)
        Return If(child Is Nothing, "", child.Value.Trim())
    End Function

End Class
