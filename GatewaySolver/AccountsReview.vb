''' <summary>The outcome of reviewing a set of filed accounts.</summary>
Friend NotInheritable Class AccountsReview

    ''' <summary>Blocking findings, in plain English.</summary>
    Friend ReadOnly Findings As New List(Of String)

    ''' <summary>Non-blocking facts noted during the review.</summary>
    Friend ReadOnly Facts As New List(Of String)

    ''' <summary>The text to publish for the company.</summary>
    Friend PublicText As String = ""

    ''' <summary>The company's name.</summary>
    Friend CompanyName As String = ""

    ''' <summary>The date the accounts were approved.</summary>
    Friend ApprovalDate As Date?

    ''' <summary>The employee count.</summary>
    Friend EmployeeCount As String = ""

    ''' <summary>The basis the accounts were filed under.</summary>
    Friend FilingBasis As String = ""

    ''' <summary>The taxonomy year the accounts were filed under.</summary>
    Friend TaxonomyYear As String = ""

    ''' <summary>True when the review has no blocking findings.</summary>
    Friend ReadOnly Property Passed() As Boolean
        Get
            ' Passing depends only on Findings being empty; entries in Facts, an empty PublicText
            ' or CompanyName, or a missing ApprovalDate never affect it. The field is read-only
            ' but its list stays mutable, so adding a finding after a pass flips the result,
            ' because the count is read on every call rather than stored.
            Return Findings.Count = 0
        End Get
    End Property

End Class
