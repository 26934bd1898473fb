Imports Gateway_Solver.RTI
Imports Gateway_Solver.RTI.Model
Imports Gateway_Solver.InternetSumission
Imports System.Xml.Serialization
Imports Gateway_Solver.HMRC.RTI.v2_1
Imports Gateway_Solver.General_App_Data.Data

Namespace RTI.Model.Forms
''' <summary>
''' Adds no members, so it has only what Submission provides and no XML-building method of its own.
''' </summary>
Public Class NINOverificationRequest_12_13
    Inherits Submission
End Class

End Namespace
