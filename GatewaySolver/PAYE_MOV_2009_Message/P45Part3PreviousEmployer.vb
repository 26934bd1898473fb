Namespace PAYE_MOV_2009_Message
    ''' <summary>
    ''' Single-member wrapper that nests HMRCOfficeDetails under P45Part3's PreviousEmployer
    ''' element. If the wrapper is assigned but HMRCOfficeDetails is Nothing, PreviousEmployer is
    ''' written as an empty element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1")> _
    Public Class P45Part3PreviousEmployer

        Private hMRCOfficeDetailsField As Gateway_Solver.PAYE_MOV_2009_Message.mov_PAYEofficeStructure

        ''' <summary>
        ''' Uses the same office structure type as PensionNotificationPreviousEmployer, so the value
        ''' can be assigned between the two wrappers directly.
        ''' </summary>
        Public Property HMRCOfficeDetails() As Gateway_Solver.PAYE_MOV_2009_Message.mov_PAYEofficeStructure
            Get
                Return Me.hMRCOfficeDetailsField
            End Get
            Set(ByVal value As Gateway_Solver.PAYE_MOV_2009_Message.mov_PAYEofficeStructure)
                Me.hMRCOfficeDetailsField = value
            End Set
        End Property
    End Class
End Namespace
