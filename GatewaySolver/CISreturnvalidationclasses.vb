Partial Public Class MonthlyReturn
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Two-value switch; VERIFY and CIS300MR are the only members.
    ''' </summary>
    Public Enum VerifyOrCIS300MR
        VERIFY
        CIS300MR
    End Enum


End Class

Friend Class CIS300ValidationError

    Public Property ErrorText As String
    Public Property ErrorTitle As String

End Class

''' <summary>
''' Typed list of validation errors kept in CollectionBase's InnerList, where Add returns the new
''' item's zero-based index.
''' </summary>
Friend Class CIS300ValidationErrors

    Inherits CollectionBase

    Public Function Add(ByVal oError As CIS300ValidationError) As Integer

        Return Me.InnerList.Add(oError)

    End Function

    Public Sub Remove(ByVal oError As CIS300ValidationError)

        Me.InnerList.Remove(oError)

    End Sub

    Public Function Item(ByVal iIdx As Integer) As CIS300ValidationError

        ' An index outside 0 to Count-1 throws, and the cast fails if a non-error object reached
        ' the list through the base class.
        Return CType(Me.InnerList.Item(iIdx), CIS300ValidationError)

    End Function

End Class
