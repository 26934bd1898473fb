Namespace PAYE_MOV_2009_Message
    ''' <summary>
    ''' Wrapper that nests HMRCOfficeDetails under PensionNotification's PreviousEmployer element.
    ''' It mirrors P45Part3PreviousEmployer but is a distinct type, so the two wrappers cannot be
    ''' swapped.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1")> _
    Public Class PensionNotificationPreviousEmployer

        Private hMRCOfficeDetailsField As Gateway_Solver.PAYE_MOV_2009_Message.mov_PAYEofficeStructure

        ''' <summary>
        ''' If this is Nothing while the wrapper itself is assigned, PreviousEmployer is serialized
        ''' as an empty element.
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
