''' <summary>
''' OutcomeUnknown is value 0, the default any unassigned variable takes.
''' </summary>
Enum HmrcFilingState
    OutcomeUnknown
    NotSent
    Reply
    Undelivered = OutcomeUnknown
End Enum
