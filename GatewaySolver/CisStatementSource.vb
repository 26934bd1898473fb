''' <summary>
''' MonthlyCsv is value 0, so unassigned variables of this type hold it.
''' </summary>
Enum CisStatementSource
    MonthlyCsv
    CurrentGrid
    AcceptedReturn
End Enum
