''' <summary>
''' Shows a filed return's receipt and title, which callers supply through SetText and SetTitle. The
''' buttons copy the text box content, print it between a heading and a timestamp, or close the
''' window. On load the form scales itself by the screen's horizontal DPI against 96.
''' </summary>
Public Class MonthlyReturnSuccess

    Public Sub SetText(ByVal Receipt As String)
        TextBoxX1.Text = Receipt
        ' Leaves the caret at the start with nothing selected, so the receipt does not appear
        ' highlighted.
        TextBoxX1.SelectionStart = 0
        TextBoxX1.SelectionLength = 0
    End Sub
    Public Sub SetTitle(ByVal Title As String)
        lblTitle.Text = Title
    End Sub
    Private Sub btnDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDone.Click
        Me.Close()
    End Sub
    Private Sub btnCopyToClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyToClipboard.Click
        My.Computer.Clipboard.SetText(TextBoxX1.Text)
    End Sub
    Private Sub btnPrintReceipt_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPrintReceipt.Click
        Cursor = Cursors.WaitCursor
        Try
            Dim sText As String = ""
            sText = "CIS300 Monthly Return Success Receipt"
            sText += vbCrLf
            sText += TextBoxX1.Text
            sText += vbCrLf & vbCrLf & vbCrLf
            sText += "Printed from Gateway Solver on: " & vbTab & Now
            Dim tp As TextPrint = New TextPrint(sText)
            tp.Font = New Font("Tahoma", 8)
            Try
                tp.Print()
            Catch ex As Exception
                ' Only this exact message counts as a missing default printer; any other error
                ' goes to the outer handler, which reports it and shows the full exception text.
                If ex.Message = "The RPC server is unavailable" Then
                    QuabeLio.ESS_Generic.ESSMessage(, "The RPC server is unavailable", _
                        "The default printer either does not exist or is not available. Please check your default printer settings and try again.",  ,  , )
                Else
                    Throw ex
                End If
            End Try
        Catch ex As Exception
            ReportException(ex)
            QuabeLio.ESS_Generic.ESSMessage(, "Print Error", _
            "There was en error while attempting to print. The error was: " & ex.ToString, )
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub MonthlyReturnSuccess_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Using g As Graphics = CreateGraphics()
            ' At 144 DPI the factor is 1.5, so the 403 by 219 client area grows to about 604 by 328.
            Scale(g.DpiX / 96.0F)
        End Using
    End Sub
End Class
