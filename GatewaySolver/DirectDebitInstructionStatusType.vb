Option Strict On
Option Explicit On

Imports System.CodeDom.Compiler
Imports System.Xml.Serialization

''' <summary>
''' Each XmlEnum attribute maps a member to spaced text, so DirectDebitNotSetup is written and read
''' as "Direct Debit Not Set-up". Text differing in case or spacing fails when deserialized.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.govtalk.gov.uk/taxation/vat/vatdeclaration/2")>  _
Public Enum DirectDebitInstructionStatusType
    
    '''<remarks/>
    <System.Xml.Serialization.XmlEnumAttribute("Not Eligible For Direct Debit")>  _
    NotEligibleForDirectDebit
    
    '''<remarks/>
    <System.Xml.Serialization.XmlEnumAttribute("Direct Debit Not Set-up")>  _
    DirectDebitNotSetup
    
    '''<remarks/>
    <System.Xml.Serialization.XmlEnumAttribute("Direct Debit Not Yet Effective")>  _
    DirectDebitNotYetEffective
End Enum
