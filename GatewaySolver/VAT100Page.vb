''' <summary>
''' Sets up the nine return boxes on load, then keeps derived boxes in step while
''' AutomaticValueCalculation is on. A change to boxes 1, 2, 4 or 6 to 9 sets box 3 to box 1 plus
''' box 2; a change to box 3 sets box 5 to box 3 minus box 4.
''' </summary>
Public Class VAT100Page
    Private _AutomaticValueCalculation As Boolean = False
    ''' <summary>
    ''' Declared without a type, so it holds Object; the False default leaves both calculation
    ''' handlers doing nothing.
    ''' </summary>
    Public Property AutomaticValueCalculation
        Get
            Return _AutomaticValueCalculation
        End Get
        Set(value)
            _AutomaticValueCalculation = value
        End Set
    End Property
    Private Sub VAT100Page_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        VaT100Item1.SetupBox(1, "")
        VaT100Item2.SetupBox(2, "")
        VaT100Item3.SetupBox(3, 0.0)
        VaT100Item4.SetupBox(4, "")
        VaT100Item5.SetupBox(5, 0.0)
        VaT100Item6.SetupBox(6, 0)
        VaT100Item7.SetupBox(7, 0)
        VaT100Item8.SetupBox(8, 0)
        VaT100Item9.SetupBox(9, 0)

    End Sub

    Private Sub BasicValuesChanged() Handles VaT100Item1.ValueChanged, _
                                                    VaT100Item2.ValueChanged, _
                                                    VaT100Item4.ValueChanged, _
                                                    VaT100Item6.ValueChanged, _
                                                    VaT100Item7.ValueChanged, _
                                                    VaT100Item8.ValueChanged, _
                                                    VaT100Item9.ValueChanged
        If AutomaticValueCalculation = True Then
            ' The pound sign is stripped and an empty or unset box counts as zero; CDbl still throws on other
            ' non-numeric text; "£100" and "£20" give 120.
            VaT100Item3.BoxValue = BoxAmount(VaT100Item1.BoxValue) + _
                                                BoxAmount(VaT100Item2.BoxValue)
        End If
    End Sub
    Private Sub VaT100Item3Changed() Handles VaT100Item3.ValueChanged
        'Automatic Calculation, item 5 = 3-4
        If AutomaticValueCalculation = True Then
            ' With box 3 at "£120" and box 4 at "£30", box 5 becomes 90.
            VaT100Item5.BoxValue = BoxAmount(VaT100Item3.BoxValue) - _
                                                BoxAmount(VaT100Item4.BoxValue)
        End If


    End Sub

    Private Function BoxAmount(text As String) As Double
        Dim cleaned As String = If(text, "").Replace("£", "")
        If cleaned.Trim() = "" Then Return 0
        Return CDbl(cleaned)
    End Function

    Public Function ValidateVAT100Page() As Boolean

    End Function

End Class
