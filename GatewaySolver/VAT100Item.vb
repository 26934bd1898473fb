Imports System.ComponentModel

''' <summary>
''' Renders one box of a VAT return and keeps its stored text and its displayed text in step.
''' SetupBox must run first, because the BoxValue setter and the Validating handler both pick a
''' format by BoxNumber. When the user leaves the text box, Validating strips the pound sign and
''' reformats the text. It then assigns the result to BoxValue, whose setter refreshes both the
''' entry box and the label and raises ValueChanged. Validating then overwrites the entry text and
''' raises ValueChanged again, so listeners get two notifications for each edit.
''' </summary>
Public Class VAT100Item

    ''' <summary>
    ''' Stays 0 until SetupBox or the property sets it. At 0 the BoxValue setter matches no case, so
    ''' it only stores the value and raises the event.
    ''' </summary>
    Private _BoxNumber As Double
    Private _BoxValue As String

    Private Sub Panel1_Paint(sender As Object, e As PaintEventArgs) Handles Panel1.Paint

        ' Draws a solid ForestGreen border, 3 pixels wide, on all four sides of Panel1's client
        ' area.
        ControlPaint.DrawBorder(e.Graphics, Panel1.ClientRectangle, Color.ForestGreen, 3, ButtonBorderStyle.Solid, Color.ForestGreen, 3, ButtonBorderStyle.Solid, Color.ForestGreen, 3, ButtonBorderStyle.Solid, Color.ForestGreen, 3, ButtonBorderStyle.Solid)
    End Sub

    Private Sub Panel1_Resize(sender As Object, e As EventArgs) Handles Panel1.Resize
        Panel1.Invalidate()                                'added this to keep border from painting offscreen...
    End Sub

    ''' <summary>
    ''' Value only feeds the label for boxes 3 and 5 and never sets BoxValue, so BoxValue still
    ''' returns Nothing until it is assigned. For numbers outside 1 to 9, Number shows the given
    ''' number, but the wording and controls keep their designer defaults.
    ''' </summary>
    Public Sub SetupBox(ByVal VATBoxNumber As Integer, Optional ByVal Value As String = "")
        Number.Text = VATBoxNumber
        BoxNumber = VATBoxNumber
        Select Case VATBoxNumber
            Case 1
                BoxText.Text = "VAT due on sales and other outputs"
                Value_Entered.Visible = True
                Value_Calculated.Visible = False

                LeftPanel.BackColor = Color.LightGreen

            Case 2
                BoxText.Text = "VAT due on EC acquisitions"
                Value_Entered.Visible = True
                Value_Calculated.Visible = False

                LeftPanel.BackColor = Color.LightGreen
            Case 3
                BoxText.Text = "Total VAT due"
                Value_Entered.Visible = False
                Value_Calculated.Visible = True
                Value_Calculated.Text = "£" + Globals.FormatMonetaryValue(Value, False)
                LeftPanel.BackColor = Color.LightGreen
                WhitePanel.BackColor = Color.LightGray
            Case 4
                BoxText.Text = "VAT reclaimed on purchases and other inputs"
                Value_Entered.Visible = True
                Value_Calculated.Visible = False

                LeftPanel.BackColor = Color.LightGreen
            Case 5
                BoxText.Text = "Net VAT to be paid to Customs (or reclaimed by you)"
                Value_Entered.Visible = False
                Value_Calculated.Visible = True
                Value_Calculated.Text = "£" + Globals.FormatMonetaryValue(Value, False)
                ' Box 5 alone gets a dark strip with white text, which sets it apart from the
                ' light green rows.
                LeftPanel.BackColor = Color.ForestGreen
                BoxText.ForeColor = Color.White
                WhitePanel.BackColor = Color.LightGray
            Case 6
                BoxText.Text = "Total value of sales excluding VAT (include your box 8 figure)"
                Value_Entered.Visible = True
                Value_Calculated.Visible = False

                LeftPanel.BackColor = Color.LightGreen
            Case 7
                BoxText.Text = "Total value of purchases excluding VAT (include your box 9 figure)"
                Value_Entered.Visible = True
                Value_Calculated.Visible = False

                LeftPanel.BackColor = Color.LightGreen
            Case 8
                BoxText.Text = "Total value of all supplies of goods and related costs, excluding any VAT, to other EC member states"
                Value_Entered.Visible = True
                Value_Calculated.Visible = False

                LeftPanel.BackColor = Color.LightGreen
            Case 9
                BoxText.Text = "Total value of acquisitions of goods and related costs excluding any VAT, from other EC member states"
                Value_Entered.Visible = True
                Value_Calculated.Visible = False

                LeftPanel.BackColor = Color.LightGreen
            Case Else

        End Select
    End Sub

    Public Property BoxValue As String
        Get
            Return _BoxValue
        End Get
        Set(value As String)
            _BoxValue = value
            ' Both controls are written so that whichever one SetupBox made visible shows the new
            ' value.
            Select Case BoxNumber
                Case 1, 2, 3, 4
                    Value_Entered.Text = "£" + Globals.FormatMonetaryValue(value, False)
                    Value_Calculated.Text = "£" + Globals.FormatMonetaryValue(value, False)
                Case 5
                    ' The minus sign is removed from the formatted text, so box 5 always displays
                    ' an unsigned amount while _BoxValue keeps the sign as given.
                    Value_Entered.Text = "£" + Globals.FormatMonetaryValue(value, False).Replace("-", "")
                    Value_Calculated.Text = "£" + Globals.FormatMonetaryValue(value, False).Replace("-", "")
                Case 6, 7, 8, 9
                    Value_Entered.Text = "£" + Globals.FormatMonetaryValue_WholePounds(value)
                    Value_Calculated.Text = "£" + Globals.FormatMonetaryValue_WholePounds(value)
            End Select
            ' Raised on every assignment, including the one made inside Value_Entered_Validating.
            RaiseEvent ValueChanged()
        End Set
    End Property

    Public Property BoxNumber As Double
        Get
            Return _BoxNumber
        End Get
        Set(value As Double)
            _BoxNumber = value
        End Set
    End Property

    Public Event ValueChanged()

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub WhitePanel_MouseClick(sender As Object, e As MouseEventArgs) Handles WhitePanel.MouseClick
        ' Clicking the white cell outside the text box moves focus into it, so the whole cell acts
        ' as the input.
        Value_Entered.Focus()
    End Sub

    Private Sub Value_Entered_TextChanged(sender As Object, e As EventArgs) Handles Value_Entered.TextChanged

    End Sub

    ''' <summary>
    ''' Runs when focus leaves the text box. The pound sign is removed first so that
    ''' FormatMonetaryValue receives only the number. Boxes 6 to 9 pass True and the rest pass
    ''' False.
    ''' </summary>
    Private Sub Value_Entered_Validating(sender As Object, e As CancelEventArgs) Handles Value_Entered.Validating
        Select Case BoxNumber
            Case 6, 7, 8, 9
                BoxValue = Globals.FormatMonetaryValue(Value_Entered.Text.Replace("£", ""), True)
            Case Else
                BoxValue = Globals.FormatMonetaryValue(Value_Entered.Text.Replace("£", ""), False)
        End Select
        ' This replaces the text the BoxValue setter just wrote. For boxes 6 to 9 the whole-pounds
        ' text is swapped for the FormatMonetaryValue result.
        Value_Entered.Text = "£" + BoxValue
        RaiseEvent ValueChanged()
    End Sub
End Class
