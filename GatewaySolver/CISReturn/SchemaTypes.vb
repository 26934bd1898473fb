#Region "IRenvelopeCISreturn"
Namespace CISReturn
''' <summary>
''' AnonymousType binds this enum to an inline type in the CISreturn namespace. Members serialize by
''' their names, except ActinginCapacity, which is written and read as "Acting in Capacity".
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),
 System.SerializableAttribute(),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/CISreturn")>
Public Enum IRheaderSender


    '''<remarks/>
    Individual
    '''<remarks/>
    Company
    '''<remarks/>
    Agent
    '''<remarks/>
    Bureau
    '''<remarks/>
    Partnership
    '''<remarks/>
    Trust
    '''<remarks/>
    Employer
    '''<remarks/>
    Government
    '''<remarks/>
    <System.Xml.Serialization.XmlEnumAttribute("Acting in Capacity")>
    ActinginCapacity
    '''<remarks/>
    Other
End Enum

''' <summary>
''' GBP is the only member, so it is also the default value, and any other currency text fails when
''' read.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),
 System.SerializableAttribute(),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/CISreturn")>
Public Enum IRheaderDefaultCurrency


    '''<remarks/>
    GBP
End Enum

End Namespace

#End Region

#Region "CISReturn-v1-35"
Namespace CISReturn
''' <summary>
''' Only yes exists; as value 0 it is the default of any unset field of this type.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),
 System.SerializableAttribute(),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/CISreturn")>
Public Enum IRenvelopeCISreturnDeclarationsInformationCorrect


    '''<remarks/>
    yes
End Enum
End Namespace
#End Region


#Region "VATReturnxx-v2"
Partial Public Class XSDChoiceSample
''' <summary>
''' IncludeInSchema False leaves this enum out of schemas exported from these types. None is value 0
''' and so the default.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute(IncludeInSchema:=False)>
Public Enum ItemChoiceType


    '''<remarks/>
    None


    '''<remarks/>
    Word


    '''<remarks/>
    Number


    '''<remarks/>
    DecimalNumber
End Enum
End Class
#End Region

#Region "VATReturnxx-v2"
''' <summary>
''' Also left out of exported schemas; None, value 0, is the default.
''' </summary>
<System.Xml.Serialization.XmlTypeAttribute(IncludeInSchema:=False)>
Public Enum MoreChoices


    '''<remarks/>
    None


    '''<remarks/>
    Item
    '''<remarks/>
    Amount
    '''<remarks/>
    Temp
End Enum
#End Region


#Region "CISReturn-v1-35"
Namespace CISReturn
''' <summary>
''' A yes-only type: any other XML text fails when read, and an unset field holds yes.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),
 System.SerializableAttribute(),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/CISreturn")>
Public Enum IRenvelopeCISreturnSubcontractorUnmatchedRate


    '''<remarks/>
    yes
End Enum
End Namespace
#End Region
