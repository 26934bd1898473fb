Namespace RTI.Model
''' <summary>
''' Employer references that are copied unchanged into the EmpRefs element of both the EPS and EAS
''' submissions.
''' </summary>
Public Class EmpRefs

    Public Property OfficeNo As String
    Public Property PAYERef As String
    Public Property AORef As String

End Class

End Namespace
