'NOTE don't want to auto accept at Companies House yet
Friend NotInheritable Class CompaniesHouseReply

    Friend ReadOnly Property Outcome As String
    Friend ReadOnly Property Message As String
    Friend ReadOnly Property SubmissionNumber As String
    Friend ReadOnly Property CompanyNumber As String
    Friend ReadOnly Property TransactionId As String
    ''' <summary>
    ''' Nullable, so a reply without a stamp stays Nothing rather than holding a default date.
    ''' </summary>
    Friend ReadOnly Property TimestampUtc As Date?
    Friend ReadOnly Property PollAfterSeconds As Integer
    Friend ReadOnly Property CompanyNumberConfirmed As Boolean

    ''' <summary>
    ''' Kept private and handed out only as clones through Codes and WarningCodes, so callers cannot
    ''' change the reply's own arrays.
    ''' </summary>
    Private ReadOnly problemCodes() As String
    Private ReadOnly warningNumbers() As String

    Friend ReadOnly Property WarningCodes As String()
        Get
            Return CType(warningNumbers.Clone(), String())
        End Get
    End Property

    Friend ReadOnly Property Codes As String()
        Get
            Return CType(problemCodes.Clone(), String())
        End Get
    End Property

    ''' <summary>
    ''' Always False, whatever the outcome or codes, so no reply is ever treated as ready to
    ''' acknowledge.
    ''' </summary>
    Friend ReadOnly Property CanAcknowledge As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Only the first five values are required. A missing stamp leaves TimestampUtc as Nothing, and
    ''' delay defaults to -1. Codes or warnings left as Nothing become empty arrays, so Codes and
    ''' WarningCodes never return Nothing.
    ''' </summary>
    Friend Sub New(outcome As String, message As String, submission As String, company As String, transaction As String, Optional stamp As Date? = Nothing, Optional delay As Integer = -1, Optional codes() As String = Nothing, Optional confirmed As Boolean = False, Optional warnings() As String = Nothing)
        Me.Outcome = outcome
        Me.Message = message
        Me.SubmissionNumber = submission
        Me.CompanyNumber = company
        Me.TransactionId = transaction
        Me.TimestampUtc = stamp
        Me.PollAfterSeconds = delay
        Me.problemCodes = If(codes, Array.Empty(Of String))
        Me.warningNumbers = If(warnings, Array.Empty(Of String))
        Me.CompanyNumberConfirmed = confirmed
    End Sub

End Class
