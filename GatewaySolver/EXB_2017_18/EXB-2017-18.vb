Namespace EXB_2017_18
''' <summary>
''' Has the same members in the same order as the CISreturn IRheaderSender, but is bound to the EXB
''' 17-18 namespace, so the two are separate types. Converting by name or by number keeps the
''' meaning. Only ActinginCapacity needs an XmlEnum mapping, because its XML text has spaces. The
''' IRmark, P11Dincluded and P46 enums below follow the same pattern, with "are due" and "are not
''' due" mapped to spaced text.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),
 System.SerializableAttribute(),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/EXB/17-18/2")>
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

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),
 System.SerializableAttribute(),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/EXB/17-18/2")>
Public Enum IRheaderIRmarkType


    '''<remarks/>
    SAonly

    '''<remarks/>
    generic
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),
 System.SerializableAttribute(),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/EXB/17-18/2")>
Public Enum EXBDeclarationsP11Dincluded


    '''<remarks/>
    <System.Xml.Serialization.XmlEnumAttribute("are due")>
    aredue

    '''<remarks/>
    <System.Xml.Serialization.XmlEnumAttribute("are not due")>
    arenotdue
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),
 System.SerializableAttribute(),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/EXB/17-18/2")>
Public Enum EXBDeclarationsP46CarDeclaration


    '''<remarks/>
    yes
End Enum

End Namespace

'''<remarks/>
Namespace CISReturn
''' <summary>
''' SAonly is value 0 and so the default. Both members serialize by their exact names, including
''' letter case.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),
 System.SerializableAttribute(),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/CISreturn")>
Public Enum IRheaderIRmarkType


    '''<remarks/>
    SAonly

    '''<remarks/>
    generic
End Enum

End Namespace

'''<remarks/>
Namespace EXB_2017_18
''' <summary>
''' The EXB copy of the single-currency type: GBP is the only value accepted, written or defaulted.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),
 System.SerializableAttribute(),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/EXB/17-18/2")>
Public Enum IRheaderDefaultCurrency


    '''<remarks/>
    GBP
End Enum

End Namespace

'''<remarks/>
Namespace CISReturn
''' <summary>
''' A named, not anonymous, type in the CISreturn namespace. Its order makes no value 0, so unset
''' fields of this type read as no.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),
 System.SerializableAttribute(),
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.govtalk.gov.uk/taxation/CISreturn")>
Public Enum YesNoType


    '''<remarks/>
    no


    '''<remarks/>
    yes
End Enum

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),
 System.SerializableAttribute(),
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.govtalk.gov.uk/taxation/CISreturn")>
Public Enum WorkHomeType


    '''<remarks/>
    home


    '''<remarks/>
    work
End Enum

End Namespace

Namespace CISReturn

''' <summary>
''' Here yes is 0 and no is 1, the reverse of YesNoType, so casting between the two by number swaps
''' the answer; convert by name.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),
 System.SerializableAttribute(),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/CISreturn")>
Public Enum IRenvelopeCISreturnDeclarationsEmploymentVerification
    '''<remarks/>
    yes
    '''<remarks/>
    no
End Enum

End Namespace
Namespace CISReturn

''' <summary>
''' A yes-only type whose default value is yes.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),
 System.SerializableAttribute(),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/CISreturn")>
Public Enum IRenvelopeCISreturnNilReturn
    '''<remarks/>
    yes
End Enum

End Namespace
Namespace CISReturn

''' <summary>
''' Single member yes, which unset fields also hold.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"),
 System.SerializableAttribute(),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.govtalk.gov.uk/taxation/CISreturn")>
Public Enum IRenvelopeCISreturnDeclarationsInactivity
    '''<remarks/>
    yes
End Enum

End Namespace
