Namespace RTI.Model.Forms
''' <summary>
''' Declares no members, so it holds no data and produces no XML.
''' </summary>
Public Class VAT100_12_13

End Class
End Namespace
