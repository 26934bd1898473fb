Public Module Validation


  Private ReadOnly UtrWeights() As Integer = New Integer() {6, 7, 8, 9, 10, 5, 4, 3, 2}


  Public Function CheckUTR(ByVal UTR As String) As Boolean

    ' UTRs are 10 characters long
    If UTR Is Nothing OrElse UTR.Length <> 10 Then Return False


    'There is a single check character followed by 9 data characters

    Dim Sum As Integer = 0

    

    For i As Integer = 0 To UTR.Length - 1
      Dim UTRDigit As Integer = AscW(UTR(i)) - 48

      'Checked That Digit is 0-9
      If UTRDigit < 0 OrElse UTRDigit > 9 Then Return False

      ' where present note digit weighted by position      
      If i > 0 Then Sum += UTRDigit * UtrWeights(i - 1)

    Next

    ' Modulus 11
    Dim CheckDigit As Integer = 11 - Sum Mod 11

    If CheckDigit > 9 Then CheckDigit = CheckDigit - 9

    Return CheckDigit = AscW(UTR(0)) - 48
  End Function


End Module
