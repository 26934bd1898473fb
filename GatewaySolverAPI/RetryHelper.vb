Namespace GatewaySolverAPI
    ''' <summary>
    ''' Runs an asynchronous operation again after a failure, waiting between attempts. With
    ''' exponentialBackoff the wait doubles after each failed attempt; the last failure is rethrown.
    ''' </summary>
    Friend NotInheritable Class RetryHelper
        Public Shared Async Function ExecuteWithRetryAsync(Of T)(operation As Func(Of Task(Of T)), maxRetries As Integer, initialDelayMilliseconds As Integer, exponentialBackoff As Boolean) As Task(Of T)
            Dim delay As Integer = initialDelayMilliseconds
            Dim attempt As Integer = 0
            Do
                Try
                    Return Await operation().ConfigureAwait(False)
                Catch ex As Exception When attempt < maxRetries
                End Try
                attempt += 1
                Await Task.Delay(delay).ConfigureAwait(False)
                If exponentialBackoff Then delay *= 2
            Loop
        End Function
    End Class

    ''' <summary>
    ''' Records which licence service event happened, by name only: no passcode, company or address
    ''' is written.
    ''' </summary>
    Friend NotInheritable Class LoggingHelper
        Public Enum ApiEvent
            AccountRequestAccepted
            AccountRequestFailed
            LicenceExpiryChecked
            LicenceCheckFailed
        End Enum

        Public Shared Sub Record(apiEvent As ApiEvent)
            Trace.WriteLine(Date.Now.ToString("s") & " GatewaySolverAPI " & apiEvent.ToString())
        End Sub
    End Class
End Namespace
