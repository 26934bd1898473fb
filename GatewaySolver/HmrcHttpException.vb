Imports System.Globalization
Imports System.IO

''' <summary>A failed HTTP reply that did not carry a usable XML response to display.</summary>
Friend NotInheritable Class HmrcHttpException
    Inherits IOException

    Friend Sub New(ByVal code As Integer)
        ' Invariant formatting keeps the status digits free of locale-specific formatting.
        ' Deriving from IOException lets IOException handlers catch it.
        MyBase.New("HMRC returned HTTP " & code.ToString(CultureInfo.InvariantCulture) & ". Refresh the queue when the service is available.")
        StatusCode = code
    End Sub

    ''' <summary>
    ''' The HTTP status that caused the exception, for example 503.
    ''' </summary>
    Friend ReadOnly StatusCode As Integer
End Class
