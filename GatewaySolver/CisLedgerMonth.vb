Public Class CisLedgerMonth

  Public Property Ending As DateTime

  Public Property A As Decimal

  Public Property B As Decimal

  Public Property C As Decimal

  Public Property D As Decimal

  Public Property E As Decimal

  Public Property F As Decimal

  Public Property G As Decimal

  Public Property H As Decimal

  Public Property I As Decimal

  Public Property J As Decimal

  Public Property K As Decimal

  Public Property Ytd As Decimal

  ''' <summary>
  ''' Nothing when the month has no filed EPS year-to-date figure; otherwise that figure less Ytd.
  ''' </summary>
  Public Property Variance As Decimal?

  ''' <summary>
  ''' Nothing when no actual payment is entered; otherwise the amount paid less K.
  ''' </summary>
  Public Property PaidVariance As Decimal?

End Class
