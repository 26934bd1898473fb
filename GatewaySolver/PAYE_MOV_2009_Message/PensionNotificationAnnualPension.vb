Namespace PAYE_MOV_2009_Message
    ''' <summary>
    ''' Adds nothing to mov_IRnonNegativeMonetaryStructure. The AnnualPension element's content is
    ''' exactly what that base type serializes, and this subclass only supplies an anonymous type
    ''' for the element in the MOV namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1")> _
    Public Class PensionNotificationAnnualPension
        Inherits Gateway_Solver.PAYE_MOV_2009_Message.mov_IRnonNegativeMonetaryStructure
    End Class
End Namespace
