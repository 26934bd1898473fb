Namespace PAYE_EOY2012_Message

    ''' <summary>
    ''' Top-level object of the message. XmlRoot makes XmlSerializer read and write it as the root
    ''' element P35 in the namespace given here. IsNullable False means a Nothing root is not
    ''' written as an xsi:nil element. Its five content properties become child elements in the
    ''' order they are declared. Any reference-typed child left as Nothing is simply omitted, so a
    ''' partly filled P35 still serializes. CessationDate is the only member with a presence flag,
    ''' because a Date can never be Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1"), _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1", IsNullable:=False)> _
    Public Class P35

        ''' <summary>
        ''' The setters below only store the reference they are given, with no copy and no
        ''' validation. A child object assigned to two parents is therefore shared, and later
        ''' changes to it show up in both.
        ''' </summary>
        Private employerDetailsField As P35EmployerDetails
        Private checkListField As P35CheckList
        Private summaryField As P35Summary
        Private declarationsField As P35Declarations
        ''' <summary>
        ''' A Date always holds a value: midnight, 1 January of year 1, until it is set. Whether
        ''' that value reaches the XML is decided only by cessationDateFieldSpecified.
        ''' </summary>
        Private cessationDateField As Date
        ''' <summary>
        ''' Backs CessationDateSpecified. It starts False, so a new P35 writes no CessationDate
        ''' element until a caller sets the flag explicitly.
        ''' </summary>
        Private cessationDateFieldSpecified As Boolean

        ''' <summary>
        ''' Written as the EmployerDetails child element. The element name comes from this property,
        ''' not from the class name, because that class is an anonymous type.
        ''' </summary>
        Public Property EmployerDetails() As P35EmployerDetails
            Get
                Return Me.employerDetailsField
            End Get
            Set(ByVal value As P35EmployerDetails)
                Me.employerDetailsField = value
            End Set
        End Property

        ''' <summary>
        ''' Written after EmployerDetails. If it is left as Nothing the CheckList element is dropped
        ''' rather than written empty.
        ''' </summary>
        Public Property CheckList() As P35CheckList
            Get
                Return Me.checkListField
            End Get
            Set(ByVal value As P35CheckList)
                Me.checkListField = value
            End Set
        End Property

        ''' <summary>
        ''' The Summary subtree holds every monetary element of the message. Nothing in this class
        ''' checks that it is present before serializing.
        ''' </summary>
        Public Property Summary() As P35Summary
            Get
                Return Me.summaryField
            End Get
            Set(ByVal value As P35Summary)
                Me.summaryField = value
            End Set
        End Property

        ''' <summary>
        ''' Written after Summary and before CessationDate. Moving properties within this class
        ''' changes the order in which elements appear in the output.
        ''' </summary>
        Public Property Declarations() As P35Declarations
            Get
                Return Me.declarationsField
            End Get
            Set(ByVal value As P35Declarations)
                Me.declarationsField = value
            End Set
        End Property

        ''' <summary>
        ''' DataType "date" makes XmlSerializer write only the calendar-date part, in xsd:date form.
        ''' Any time of day in the assigned value is dropped, so a value of 14:30 on some day is
        ''' written as that day alone. When read back, the time becomes midnight. Assigning this
        ''' property does not touch CessationDateSpecified, so a caller must set both or the element
        ''' will be missing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
        Public Property CessationDate() As Date
            Get
                Return Me.cessationDateField
            End Get
            Set(ByVal value As Date)
                Me.cessationDateField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML. XmlSerializer pairs it with
        ''' CessationDate through the "&lt;member&gt;Specified" naming pattern. False on write omits
        ''' CessationDate; after a read, it is True exactly when the element was present. Renaming
        ''' either property breaks the pairing without any compile error.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property CessationDateSpecified() As Boolean
            Get
                Return Me.cessationDateFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.cessationDateFieldSpecified = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Anonymous XmlType: no named schema type is emitted for this class. It appears only as the
    ''' content of the EmployerDetails element, in the same namespace as the root. It holds two
    ''' string children, written as EmployerName followed by ECON.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P35EmployerDetails

        ''' <summary>
        ''' A field left as Nothing is omitted from the XML. An empty string is still written, as an
        ''' empty element. No length, character or format rule is enforced here.
        ''' </summary>
        Private employerNameField As String
        Private eCONField As String

        Public Property EmployerName() As String
            Get
                Return Me.employerNameField
            End Get
            Set(ByVal value As String)
                Me.employerNameField = value
            End Set
        End Property

        ''' <summary>
        ''' The value is passed through untouched as element text. The property name is used as-is
        ''' for the element name, so renaming the property changes the XML.
        ''' </summary>
        Public Property ECON() As String
            Get
                Return Me.eCONField
            End Get
            Set(ByVal value As String)
                Me.eCONField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Mixes two shapes. CompletedEndOfYearSummary, ExpensesOrBenefits and FreeOfTaxPayments are
    ''' bare YesNoType elements. EmployeesOutOfUK, EmployeesPayToThirdParty and ServicePayments are
    ''' wrapper classes whose value is carried as element text. Because XmlText is applied to
    ''' YesNoType elsewhere, YesNoType must be an enum. The three bare properties have no Specified
    ''' companion, so they are written on every save, while a wrapper left as Nothing disappears
    ''' from the output.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P35CheckList

        ''' <summary>
        ''' Enum fields start at value 0 until assigned. If 0 is not a defined YesNoType member,
        ''' XmlSerializer throws when asked to write an unset field.
        ''' </summary>
        Private completedEndOfYearSummaryField As YesNoType
        Private employeesOutOfUKField As P35CheckListEmployeesOutOfUK
        Private employeesPayToThirdPartyField As P35CheckListEmployeesPayToThirdParty
        Private expensesOrBenefitsField As YesNoType
        Private freeOfTaxPaymentsField As YesNoType
        Private servicePaymentsField As P35CheckListServicePayments

        ''' <summary>
        ''' Written first inside CheckList and always present, since an enum value cannot be
        ''' Nothing.
        ''' </summary>
        Public Property CompletedEndOfYearSummary() As YesNoType
            Get
                Return Me.completedEndOfYearSummaryField
            End Get
            Set(ByVal value As YesNoType)
                Me.completedEndOfYearSummaryField = value
            End Set
        End Property

        ''' <summary>
        ''' A wrapper rather than a bare YesNoType. Setting it to Nothing removes the whole element,
        ''' which the bare YesNoType properties cannot do.
        ''' </summary>
        Public Property EmployeesOutOfUK() As P35CheckListEmployeesOutOfUK
            Get
                Return Me.employeesOutOfUKField
            End Get
            Set(ByVal value As P35CheckListEmployeesOutOfUK)
                Me.employeesOutOfUKField = value
            End Set
        End Property

        ''' <summary>
        ''' Same wrapper shape as EmployeesOutOfUK but a separate type, so an instance of one cannot
        ''' be stored in the other's property.
        ''' </summary>
        Public Property EmployeesPayToThirdParty() As P35CheckListEmployeesPayToThirdParty
            Get
                Return Me.employeesPayToThirdPartyField
            End Get
            Set(ByVal value As P35CheckListEmployeesPayToThirdParty)
                Me.employeesPayToThirdPartyField = value
            End Set
        End Property

        ''' <summary>
        ''' Like CompletedEndOfYearSummary, this element is never omitted and writes its field's
        ''' current enum value.
        ''' </summary>
        Public Property ExpensesOrBenefits() As YesNoType
            Get
                Return Me.expensesOrBenefitsField
            End Get
            Set(ByVal value As YesNoType)
                Me.expensesOrBenefitsField = value
            End Set
        End Property

        ''' <summary>
        ''' Written right after ExpensesOrBenefits on every save. Its value is whatever was last
        ''' assigned, or the enum's 0 value if nothing was.
        ''' </summary>
        Public Property FreeOfTaxPayments() As YesNoType
            Get
                Return Me.freeOfTaxPaymentsField
            End Get
            Set(ByVal value As YesNoType)
                Me.freeOfTaxPaymentsField = value
            End Set
        End Property

        ''' <summary>
        ''' Needs a class because it carries an optional attribute as well as its text value. It is
        ''' written last inside CheckList.
        ''' </summary>
        Public Property ServicePayments() As P35CheckListServicePayments
            Get
                Return Me.servicePaymentsField
            End Get
            Set(ByVal value As P35CheckListServicePayments)
                Me.servicePaymentsField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds a single value that XmlText places as the element's text content. The result is shaped
    ''' like &lt;EmployeesOutOfUK&gt;text&lt;/EmployeesOutOfUK&gt;, with no child elements and no
    ''' attributes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P35CheckListEmployeesOutOfUK

        Private valueField As YesNoType

        ''' <summary>
        ''' The member name Value never appears in the XML. Only the enum's text form is written
        ''' inside the parent element, and on read that text must match a YesNoType member or
        ''' deserialization throws.
        ''' </summary>
        <System.Xml.Serialization.XmlTextAttribute()> _
        Public Property Value() As YesNoType
            Get
                Return Me.valueField
            End Get
            Set(ByVal value As YesNoType)
                Me.valueField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Identical in shape to P35CheckListEmployeesOutOfUK. It is kept as a distinct anonymous type
    ''' so each element has its own type in the namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P35CheckListEmployeesPayToThirdParty

        Private valueField As YesNoType

        ''' <summary>
        ''' Text content of the EmployeesPayToThirdParty element. It is always written once the
        ''' wrapper object exists.
        ''' </summary>
        <System.Xml.Serialization.XmlTextAttribute()> _
        Public Property Value() As YesNoType
            Get
                Return Me.valueField
            End Get
            Set(ByVal value As YesNoType)
                Me.valueField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' An element with both an attribute and text content, shaped like &lt;ServicePayments
    ''' IsIncluded="…"&gt;…&lt;/ServicePayments&gt;. The attribute is emitted only when
    ''' IsIncludedSpecified is True; the text is always emitted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P35CheckListServicePayments

        ''' <summary>
        ''' isIncludedField and isIncludedFieldSpecified work as a pair. The value is ignored on
        ''' output while the flag is False.
        ''' </summary>
        Private isIncludedField As YesNoType
        Private isIncludedFieldSpecified As Boolean
        Private valueField As YesNoType

        ''' <summary>
        ''' XmlAttribute writes this on the ServicePayments element itself rather than as a child.
        ''' Because no namespace is given, the attribute name is unqualified.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property IsIncluded() As YesNoType
            Get
                Return Me.isIncludedField
            End Get
            Set(ByVal value As YesNoType)
                Me.isIncludedField = value
            End Set
        End Property

        ''' <summary>
        ''' Same "Specified" convention as CessationDateSpecified on P35. False omits IsIncluded on
        ''' write, and a read sets it True only if the attribute was there. Assigning IsIncluded
        ''' leaves this flag unchanged.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property IsIncludedSpecified() As Boolean
            Get
                Return Me.isIncludedFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.isIncludedFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Element text of ServicePayments. It has no presence flag, so the current enum value is
        ''' always written.
        ''' </summary>
        <System.Xml.Serialization.XmlTextAttribute()> _
        Public Property Value() As YesNoType
            Get
                Return Me.valueField
            End Get
            Set(ByVal value As YesNoType)
                Me.valueField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds three enum-typed declaration answers, written as P14Declaration, P11Ddeclaration and
    ''' P38Adeclaration in that order. None has a Specified flag, so every serialized Declarations
    ''' contains all three, even if a caller never set them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P35Declarations

        ''' <summary>
        ''' The enum behind this field has only the member yes, at value 0. The unset default
        ''' therefore already serializes as "yes", and through this class the element can be neither
        ''' omitted nor given another value.
        ''' </summary>
        Private p14DeclarationField As P35DeclarationsP14Declaration
        ''' <summary>
        ''' Defaults to value 0, which is aredue, the first member. Unless it is assigned, this
        ''' element is written with the text "are due".
        ''' </summary>
        Private p11DdeclarationField As P35DeclarationsP11Ddeclaration
        ''' <summary>
        ''' Same default as p11DdeclarationField. A Declarations object that was never filled in
        ''' writes "are due" here too.
        ''' </summary>
        Private p38AdeclarationField As P35DeclarationsP38Adeclaration

        Public Property P14Declaration() As P35DeclarationsP14Declaration
            Get
                Return Me.p14DeclarationField
            End Get
            Set(ByVal value As P35DeclarationsP14Declaration)
                Me.p14DeclarationField = value
            End Set
        End Property

        Public Property P11Ddeclaration() As P35DeclarationsP11Ddeclaration
            Get
                Return Me.p11DdeclarationField
            End Get
            Set(ByVal value As P35DeclarationsP11Ddeclaration)
                Me.p11DdeclarationField = value
            End Set
        End Property

        Public Property P38Adeclaration() As P35DeclarationsP38Adeclaration
            Get
                Return Me.p38AdeclarationField
            End Get
            Set(ByVal value As P35DeclarationsP38Adeclaration)
                Me.p38AdeclarationField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A single-member enum. With no XmlEnum on yes, its XML text is the member name itself, and
    ''' reading any other text for this element throws.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Enum P35DeclarationsP14Declaration
        yes
    End Enum

    ''' <summary>
    ''' XmlEnum maps identifiers that cannot contain spaces onto text that does. aredue is written
    ''' as "are due" and arenotdue as "are not due". Only the mapped text is accepted on read, so
    ''' the text "aredue" is rejected.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Enum P35DeclarationsP11Ddeclaration
        ''' <summary>
        ''' No explicit number is given, so aredue is 0. That makes it the value of any unassigned
        ''' field of this type.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("are due")> _
        aredue
        <System.Xml.Serialization.XmlEnumAttribute("are not due")> _
        arenotdue
    End Enum

    ''' <summary>
    ''' Uses the same two texts as P35DeclarationsP11Ddeclaration but is a separate type. Renaming
    ''' its members leaves the XML unchanged as long as the XmlEnum texts stay the same.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Enum P35DeclarationsP38Adeclaration
        ''' <summary>
        ''' Value 0 again, so it is the default for P35Declarations.P38Adeclaration.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("are due")> _
        aredue
        <System.Xml.Serialization.XmlEnumAttribute("are not due")> _
        arenotdue
    End Enum

    ''' <summary>
    ''' Groups the amounts into three blocks, PAYE, NIC and CombinedAmounts, written in that order.
    ''' All three are reference types, so any block left as Nothing is omitted. Nothing here
    ''' computes, totals or compares amounts.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P35Summary

        ''' <summary>
        ''' Each block is an independent object. Filling one has no effect on the others.
        ''' </summary>
        Private pAYEField As P35SummaryPAYE
        Private nICField As P35SummaryNIC
        Private combinedAmountsField As P35SummaryCombinedAmounts

        Public Property PAYE() As P35SummaryPAYE
            Get
                Return Me.pAYEField
            End Get
            Set(ByVal value As P35SummaryPAYE)
                Me.pAYEField = value
            End Set
        End Property

        Public Property NIC() As P35SummaryNIC
            Get
                Return Me.nICField
            End Get
            Set(ByVal value As P35SummaryNIC)
                Me.nICField = value
            End Set
        End Property

        Public Property CombinedAmounts() As P35SummaryCombinedAmounts
            Get
                Return Me.combinedAmountsField
            End Get
            Set(ByVal value As P35SummaryCombinedAmounts)
                Me.combinedAmountsField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds three amount elements, P14Tax, TaxAdvance and TotalTax, each typed as its own subclass
    ''' of IRmonetaryStructure. No relation between them is enforced, so TotalTax is stored exactly
    ''' as assigned.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P35SummaryPAYE

        ''' <summary>
        ''' Each field needs an instance of its exact subclass. A plain IRmonetaryStructure object
        ''' cannot be stored in these properties.
        ''' </summary>
        Private p14TaxField As P35SummaryPAYEP14Tax
        Private taxAdvanceField As P35SummaryPAYETaxAdvance
        Private totalTaxField As P35SummaryPAYETotalTax

        Public Property P14Tax() As P35SummaryPAYEP14Tax
            Get
                Return Me.p14TaxField
            End Get
            Set(ByVal value As P35SummaryPAYEP14Tax)
                Me.p14TaxField = value
            End Set
        End Property

        Public Property TaxAdvance() As P35SummaryPAYETaxAdvance
            Get
                Return Me.taxAdvanceField
            End Get
            Set(ByVal value As P35SummaryPAYETaxAdvance)
                Me.taxAdvanceField = value
            End Set
        End Property

        Public Property TotalTax() As P35SummaryPAYETotalTax
            Get
                Return Me.totalTaxField
            End Get
            Set(ByVal value As P35SummaryPAYETotalTax)
                Me.totalTaxField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Adds no members, so the element's content is whatever IRmonetaryStructure serializes. The
    ''' class exists only to give the P14Tax element its own anonymous type in this namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P35SummaryPAYEP14Tax
        Inherits IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Empty subclass like P35SummaryPAYEP14Tax. Its element name, TaxAdvance, comes from the
    ''' property that holds it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P35SummaryPAYETaxAdvance
        Inherits IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Same inherited content. It is written last inside PAYE when set.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P35SummaryPAYETotalTax
        Inherits IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Holds eleven amount elements, from TotalNIC through SSPSMPOSPPASPPandSAPfunding, written in
    ''' declaration order. Each is optional in the sense that Nothing omits it. Each uses its own
    ''' empty IRmonetaryStructure subclass, so amounts cannot be moved between properties without
    ''' creating a new object of the target type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P35SummaryNIC

        ''' <summary>
        ''' The order of these fields matches the order of the public properties below. It is the
        ''' properties that decide element order.
        ''' </summary>
        Private totalNICField As P35SummaryNICTotalNIC
        Private sSPField As P35SummaryNICSSP
        Private sMPField As P35SummaryNICSMP
        Private sMPcompensationField As P35SummaryNICSMPcompensation
        Private oSPPField As P35SummaryNICOSPP
        Private oSPPcompensationField As P35SummaryNICOSPPcompensation
        Private sAPField As P35SummaryNICSAP
        Private sAPcompensationField As P35SummaryNICSAPcompensation
        Private aSPPField As P35SummaryNICASPP
        Private aSPPcompensationField As P35SummaryNICASPPcompensation
        Private sSPSMPOSPPASPPandSAPfundingField As P35SummaryNICSSPSMPOSPPASPPandSAPfunding

        Public Property TotalNIC() As P35SummaryNICTotalNIC
            Get
                Return Me.totalNICField
            End Get
            Set(ByVal value As P35SummaryNICTotalNIC)
                Me.totalNICField = value
            End Set
        End Property

        Public Property SSP() As P35SummaryNICSSP
            Get
                Return Me.sSPField
            End Get
            Set(ByVal value As P35SummaryNICSSP)
                Me.sSPField = value
            End Set
        End Property

        Public Property SMP() As P35SummaryNICSMP
            Get
                Return Me.sMPField
            End Get
            Set(ByVal value As P35SummaryNICSMP)
                Me.sMPField = value
            End Set
        End Property

        Public Property SMPcompensation() As P35SummaryNICSMPcompensation
            Get
                Return Me.sMPcompensationField
            End Get
            Set(ByVal value As P35SummaryNICSMPcompensation)
                Me.sMPcompensationField = value
            End Set
        End Property

        Public Property OSPP() As P35SummaryNICOSPP
            Get
                Return Me.oSPPField
            End Get
            Set(ByVal value As P35SummaryNICOSPP)
                Me.oSPPField = value
            End Set
        End Property

        Public Property OSPPcompensation() As P35SummaryNICOSPPcompensation
            Get
                Return Me.oSPPcompensationField
            End Get
            Set(ByVal value As P35SummaryNICOSPPcompensation)
                Me.oSPPcompensationField = value
            End Set
        End Property

        Public Property SAP() As P35SummaryNICSAP
            Get
                Return Me.sAPField
            End Get
            Set(ByVal value As P35SummaryNICSAP)
                Me.sAPField = value
            End Set
        End Property

        Public Property SAPcompensation() As P35SummaryNICSAPcompensation
            Get
                Return Me.sAPcompensationField
            End Get
            Set(ByVal value As P35SummaryNICSAPcompensation)
                Me.sAPcompensationField = value
            End Set
        End Property

        Public Property ASPP() As P35SummaryNICASPP
            Get
                Return Me.aSPPField
            End Get
            Set(ByVal value As P35SummaryNICASPP)
                Me.aSPPField = value
            End Set
        End Property

        Public Property ASPPcompensation() As P35SummaryNICASPPcompensation
            Get
                Return Me.aSPPcompensationField
            End Get
            Set(ByVal value As P35SummaryNICASPPcompensation)
                Me.aSPPcompensationField = value
            End Set
        End Property

        Public Property SSPSMPOSPPASPPandSAPfunding() As P35SummaryNICSSPSMPOSPPASPPandSAPfunding
            Get
                Return Me.sSPSMPOSPPASPPandSAPfundingField
            End Get
            Set(ByVal value As P35SummaryNICSSPSMPOSPPASPPandSAPfunding)
                Me.sSPSMPOSPPASPPandSAPfundingField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Contributes only a type identity. The content of the TotalNIC element is inherited
    ''' unchanged.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P35SummaryNICTotalNIC
        Inherits IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Carries no members of its own. The SSP element's shape is that of IRmonetaryStructure.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P35SummaryNICSSP
        Inherits IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Empty subclass used only by the SMP property.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P35SummaryNICSMP
        Inherits IRmonetaryStructure
    End Class

    ''' <summary>
    ''' The element name SMPcompensation is taken from the property that holds it. This class name
    ''' never appears in the XML.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P35SummaryNICSMPcompensation
        Inherits IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Inherits everything. It differs from its siblings only in being a separate anonymous type
    ''' for the OSPP element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P35SummaryNICOSPP
        Inherits IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Used only by OSPPcompensation. Assigning an instance of another amount class there is
    ''' rejected.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P35SummaryNICOSPPcompensation
        Inherits IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Empty subclass for the SAP element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P35SummaryNICSAP
        Inherits IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Same pattern as the other compensation classes, serving SAPcompensation.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P35SummaryNICSAPcompensation
        Inherits IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Empty subclass for the ASPP element. It is written after SAPcompensation.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P35SummaryNICASPP
        Inherits IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Serves ASPPcompensation, the second-to-last element of NIC.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P35SummaryNICASPPcompensation
        Inherits IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Type of the final NIC element. Like its siblings, it adds nothing to the inherited content.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P35SummaryNICSSPSMPOSPPASPPandSAPfunding
        Inherits IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Holds twelve amount elements, from TotalTaxAndNIC through TotalRemainingToPay. Their names
    ''' read like running totals, but no property calculates anything: each value is exactly what
    ''' the caller assigned. Keeping the amounts consistent with one another falls to whatever fills
    ''' them in.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P35SummaryCombinedAmounts

        ''' <summary>
        ''' Field order mirrors the property order. Any field left as Nothing drops its element from
        ''' the output.
        ''' </summary>
        Private totalTaxAndNICField As P35SummaryCombinedAmountsTotalTaxAndNIC
        Private netStatutoryPaymentsRecoveredField As P35SummaryCombinedAmountsNetStatutoryPaymentsRecovered
        Private combinedLessStatutoryRecoveredField As P35SummaryCombinedAmountsCombinedLessStatutoryRecovered
        Private studentLoanField As P35SummaryCombinedAmountsStudentLoan
        Private totalNICsTaxAndStudentLoanField As P35SummaryCombinedAmountsTotalNICsTaxAndStudentLoan
        Private subcontractorTaxField As P35SummaryCombinedAmountsSubcontractorTax
        Private totalPayableField As P35SummaryCombinedAmountsTotalPayable
        Private cISdeductionsField As P35SummaryCombinedAmountsCISdeductions
        Private totalAfterCISdeductionsField As P35SummaryCombinedAmountsTotalAfterCISdeductions
        Private incentivePaymentField As P35SummaryCombinedAmountsIncentivePayment
        Private totalPaidField As P35SummaryCombinedAmountsTotalPaid
        Private totalRemainingToPayField As P35SummaryCombinedAmountsTotalRemainingToPay

        Public Property TotalTaxAndNIC() As P35SummaryCombinedAmountsTotalTaxAndNIC
            Get
                Return Me.totalTaxAndNICField
            End Get
            Set(ByVal value As P35SummaryCombinedAmountsTotalTaxAndNIC)
                Me.totalTaxAndNICField = value
            End Set
        End Property

        Public Property NetStatutoryPaymentsRecovered() As P35SummaryCombinedAmountsNetStatutoryPaymentsRecovered
            Get
                Return Me.netStatutoryPaymentsRecoveredField
            End Get
            Set(ByVal value As P35SummaryCombinedAmountsNetStatutoryPaymentsRecovered)
                Me.netStatutoryPaymentsRecoveredField = value
            End Set
        End Property

        Public Property CombinedLessStatutoryRecovered() As P35SummaryCombinedAmountsCombinedLessStatutoryRecovered
            Get
                Return Me.combinedLessStatutoryRecoveredField
            End Get
            Set(ByVal value As P35SummaryCombinedAmountsCombinedLessStatutoryRecovered)
                Me.combinedLessStatutoryRecoveredField = value
            End Set
        End Property

        Public Property StudentLoan() As P35SummaryCombinedAmountsStudentLoan
            Get
                Return Me.studentLoanField
            End Get
            Set(ByVal value As P35SummaryCombinedAmountsStudentLoan)
                Me.studentLoanField = value
            End Set
        End Property

        Public Property TotalNICsTaxAndStudentLoan() As P35SummaryCombinedAmountsTotalNICsTaxAndStudentLoan
            Get
                Return Me.totalNICsTaxAndStudentLoanField
            End Get
            Set(ByVal value As P35SummaryCombinedAmountsTotalNICsTaxAndStudentLoan)
                Me.totalNICsTaxAndStudentLoanField = value
            End Set
        End Property

        Public Property SubcontractorTax() As P35SummaryCombinedAmountsSubcontractorTax
            Get
                Return Me.subcontractorTaxField
            End Get
            Set(ByVal value As P35SummaryCombinedAmountsSubcontractorTax)
                Me.subcontractorTaxField = value
            End Set
        End Property

        Public Property TotalPayable() As P35SummaryCombinedAmountsTotalPayable
            Get
                Return Me.totalPayableField
            End Get
            Set(ByVal value As P35SummaryCombinedAmountsTotalPayable)
                Me.totalPayableField = value
            End Set
        End Property

        Public Property CISdeductions() As P35SummaryCombinedAmountsCISdeductions
            Get
                Return Me.cISdeductionsField
            End Get
            Set(ByVal value As P35SummaryCombinedAmountsCISdeductions)
                Me.cISdeductionsField = value
            End Set
        End Property

        Public Property TotalAfterCISdeductions() As P35SummaryCombinedAmountsTotalAfterCISdeductions
            Get
                Return Me.totalAfterCISdeductionsField
            End Get
            Set(ByVal value As P35SummaryCombinedAmountsTotalAfterCISdeductions)
                Me.totalAfterCISdeductionsField = value
            End Set
        End Property

        Public Property IncentivePayment() As P35SummaryCombinedAmountsIncentivePayment
            Get
                Return Me.incentivePaymentField
            End Get
            Set(ByVal value As P35SummaryCombinedAmountsIncentivePayment)
                Me.incentivePaymentField = value
            End Set
        End Property

        Public Property TotalPaid() As P35SummaryCombinedAmountsTotalPaid
            Get
                Return Me.totalPaidField
            End Get
            Set(ByVal value As P35SummaryCombinedAmountsTotalPaid)
                Me.totalPaidField = value
            End Set
        End Property

        Public Property TotalRemainingToPay() As P35SummaryCombinedAmountsTotalRemainingToPay
            Get
                Return Me.totalRemainingToPayField
            End Get
            Set(ByVal value As P35SummaryCombinedAmountsTotalRemainingToPay)
                Me.totalRemainingToPayField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Empty IRmonetaryStructure subclass, first in CombinedAmounts.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P35SummaryCombinedAmountsTotalTaxAndNIC
        Inherits IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Holds no logic. The NetStatutoryPaymentsRecovered element simply carries the inherited
    ''' amount content.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P35SummaryCombinedAmountsNetStatutoryPaymentsRecovered
        Inherits IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Empty subclass. Its value is not derived from the two preceding amounts.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P35SummaryCombinedAmountsCombinedLessStatutoryRecovered
        Inherits IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Type of the StudentLoan element. It has only inherited content.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P35SummaryCombinedAmountsStudentLoan
        Inherits IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Empty subclass. No sum is computed into it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P35SummaryCombinedAmountsTotalNICsTaxAndStudentLoan
        Inherits IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Distinct anonymous type for SubcontractorTax, with inherited content only.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P35SummaryCombinedAmountsSubcontractorTax
        Inherits IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Empty subclass for TotalPayable, which is stored as assigned.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P35SummaryCombinedAmountsTotalPayable
        Inherits IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Type used only by CISdeductions.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P35SummaryCombinedAmountsCISdeductions
        Inherits IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Empty subclass. Nothing here subtracts CISdeductions to produce it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P35SummaryCombinedAmountsTotalAfterCISdeductions
        Inherits IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Distinct type for the IncentivePayment element, with no added members.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P35SummaryCombinedAmountsIncentivePayment
        Inherits IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Empty subclass for TotalPaid, the second-to-last element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P35SummaryCombinedAmountsTotalPaid
        Inherits IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Type of the last element written inside CombinedAmounts. Like every amount class here, it
    ''' relies entirely on IRmonetaryStructure for its content.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P35SummaryCombinedAmountsTotalRemainingToPay
        Inherits IRmonetaryStructure
    End Class

End Namespace
