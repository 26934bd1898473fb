''' <summary>
''' When XmlSerializer writes MyChoice, it uses the XmlIgnore'd EnumType field to pick Word, Number
''' or DecimalNumber as the element name. When it reads, it sets EnumType to match the element it
''' met. ManyChoices works the same way through ChoiceArray. That array must be parallel to
''' ManyChoices, with the same length, and each entry names the element used for the object at its
''' index. For example, an Integer 5 with EnumType set to the member matching Number is written as a
''' Number element holding 5.
''' </summary>
Public Class XSDChoiceSample

    ''' <summary>
    ''' This is the first element in XML that is made up of multiple elements of different type names.
    ''' </summary>
    <System.Xml.Serialization.XmlChoiceIdentifier("EnumType"),
     System.Xml.Serialization.XmlElement("Word", GetType(String)),
     System.Xml.Serialization.XmlElement("Number", GetType(Integer)),
     System.Xml.Serialization.XmlElement("DecimalNumber", GetType(Double))>
    Public MyChoice As Object

    ''' <summary>
    ''' This property will never be serialized or deserialized to XML
    ''' However, the enumerated values will be serialized and deserialized for this new property
    ''' And will be assigned to the relevant Choice property
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()>
    Public EnumType As ItemChoiceType 'enum created based on XML

    ''' <summary>
    ''' This is the second element in XML that is made up of multiple elements of different type names.
    ''' </summary>
    <System.Xml.Serialization.XmlChoiceIdentifier("ChoiceArray"),
     System.Xml.Serialization.XmlElement("Item", GetType(String)),
     System.Xml.Serialization.XmlElement("Amount", GetType(Integer)),
     System.Xml.Serialization.XmlElement("Temp", GetType(Double))>
    Public ManyChoices() As Object

    ''' <summary>
    ''' This property will never be serialized or deserialized to XML
    ''' However, the enumerated values will be serialized and deserialized for this new property
    ''' And will be assigned to the relevant ManyChoices property
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()>
    Public ChoiceArray() As MoreChoices 'enum created based on XML

End Class
