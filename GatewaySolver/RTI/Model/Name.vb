Namespace RTI.Model
Public Class Name

    Public Property Title As String
    Public Property Surname As String
    Public Property Fore0 As String
    Public Property Fore1 As String
    Public Property Initials As String
    ''' <summary>
    ''' Returns an empty string when valid or a message otherwise; only a blank or Nothing Surname
    ''' fails, so forenames, title and initials may be empty.
    ''' </summary>
    Public Function IsNameValid() As String

        ' Valid until we determine otherwise
        If Surname = "" Then Return "The Employee's Surname is missing."

        Return ""
    End Function

End Class
End Namespace
