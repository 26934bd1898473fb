Namespace PAYE_EOY2012_Message

    ''' <summary>
    ''' One employee record. XmlRoot lets it also be serialised alone as a document root; inside the
    ''' return it appears through the P14 property. Children are written in declaration order: NINO,
    ''' Name, Address, WkNo, DOB, Sex, NICs, the five payment amounts, then PayAndTax.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1"), _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1", IsNullable:=False)> _
    Public Class P14

        ''' <summary>
        ''' NINO and WkNo are plain strings with no format or length checks here; Nothing omits the
        ''' element.
        ''' </summary>
        Private nINOField As String
        Private nameField As NameStructure
        Private addressField As InternationalAddressStructure
        Private wkNoField As String
        ''' <summary>
        ''' A Date is a value type and cannot be Nothing, so the paired Boolean decides whether DOB
        ''' is written at all. Sex works the same way with its own flag.
        ''' </summary>
        Private dOBField As Date
        Private dOBFieldSpecified As Boolean
        Private sexField As GenderType
        Private sexFieldSpecified As Boolean
        Private nICsField() As P14NICs
        ''' <summary>
        ''' These five amounts each use a distinct IRmonetaryStructure subclass. A member left
        ''' Nothing omits its element; otherwise the element's text is the decimal Value.
        ''' </summary>
        Private sSPField As P14SSP
        Private sMPField As P14SMP
        Private oSPPField As P14OSPP
        Private sAPField As P14SAP
        Private aSPPField As P14ASPP
        Private payAndTaxField As P14PayAndTax

        Public Sub New()
            MyBase.New()
            ' The array starts with one slot holding Nothing. Callers either assign that entry or
            ' replace the whole array through NICs.
            Me.nICsField = New P14NICs(0) {}
        End Sub

        Public Property NINO() As String
            Get
                Return Me.nINOField
            End Get
            Set(ByVal value As String)
                Me.nINOField = value
            End Set
        End Property

        Public Property Name() As NameStructure
            Get
                Return Me.nameField
            End Get
            Set(ByVal value As NameStructure)
                Me.nameField = value
            End Set
        End Property

        Public Property Address() As InternationalAddressStructure
            Get
                Return Me.addressField
            End Get
            Set(ByVal value As InternationalAddressStructure)
                Me.addressField = value
            End Set
        End Property

        Public Property WkNo() As String
            Get
                Return Me.wkNoField
            End Get
            Set(ByVal value As String)
                Me.wkNoField = value
            End Set
        End Property

        ''' <summary>
        ''' Written as yyyy-MM-dd with the time dropped, and only when DOBSpecified is True. Setting
        ''' DOB alone does not make it appear.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
        Public Property DOB() As Date
            Get
                Return Me.dOBField
            End Get
            Set(ByVal value As Date)
                Me.dOBField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps this out of the output, while XmlSerializer reads it as the presence
        ''' switch for DOB.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property DOBSpecified() As Boolean
            Get
                Return Me.dOBFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.dOBFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Written as male or female, only when SexSpecified is True. An unset field holds male,
        ''' the enum's first member, so the flag is what marks the value as absent.
        ''' </summary>
        Public Property Sex() As GenderType
            Get
                Return Me.sexField
            End Get
            Set(ByVal value As GenderType)
                Me.sexField = value
            End Set
        End Property

        ''' <summary>
        ''' The presence switch for Sex, hidden from the XML by XmlIgnore and read by the serializer
        ''' by its name.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property SexSpecified() As Boolean
            Get
                Return Me.sexFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.sexFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Each array entry becomes a separate NICs element directly under P14, with no wrapper.
        ''' The number of NICs elements equals the array length.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("NICs")> _
        Public Property NICs() As P14NICs()
            Get
                Return Me.nICsField
            End Get
            Set(ByVal value As P14NICs())
                Me.nICsField = value
            End Set
        End Property

        Public Property SSP() As P14SSP
            Get
                Return Me.sSPField
            End Get
            Set(ByVal value As P14SSP)
                Me.sSPField = value
            End Set
        End Property

        Public Property SMP() As P14SMP
            Get
                Return Me.sMPField
            End Get
            Set(ByVal value As P14SMP)
                Me.sMPField = value
            End Set
        End Property

        Public Property OSPP() As P14OSPP
            Get
                Return Me.oSPPField
            End Get
            Set(ByVal value As P14OSPP)
                Me.oSPPField = value
            End Set
        End Property

        Public Property SAP() As P14SAP
            Get
                Return Me.sAPField
            End Get
            Set(ByVal value As P14SAP)
                Me.sAPField = value
            End Set
        End Property

        Public Property ASPP() As P14ASPP
            Get
                Return Me.aSPPField
            End Get
            Set(ByVal value As P14ASPP)
                Me.aSPPField = value
            End Set
        End Property

        ''' <summary>
        ''' The last child of P14. Nothing omits the whole PayAndTax group, including both
        ''' employment sections.
        ''' </summary>
        Public Property PayAndTax() As P14PayAndTax
            Get
                Return Me.payAndTaxField
            End Get
            Set(ByVal value As P14PayAndTax)
                Me.payAndTaxField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Adds no members. The inherited Value is written as the text of the SSP element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P14SSP
        Inherits IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Same shape as the other amount types: the inherited decimal becomes the SMP element's text.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P14SMP
        Inherits IRmonetaryStructure
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P14OSPP
        Inherits IRmonetaryStructure
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P14SAP
        Inherits IRmonetaryStructure
    End Class

    ''' <summary>
    ''' The ASPP amount is the last of the five payment elements, written just before PayAndTax.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P14ASPP
        Inherits IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Each NICs entry is written as Tab, then the Earn band group, then the Both and Emp amounts.
    ''' Any member left Nothing is omitted from that entry.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P14NICs

        ''' <summary>
        ''' Tab is a free string with no restriction applied here; it is written as a child element,
        ''' not an attribute.
        ''' </summary>
        Private tabField As String
        Private earnField As P14NICsEarn
        Private bothField As P14NICsBoth
        Private empField As P14NICsEmp

        Public Property Tab() As String
            Get
                Return Me.tabField
            End Get
            Set(ByVal value As String)
                Me.tabField = value
            End Set
        End Property

        Public Property Earn() As P14NICsEarn
            Get
                Return Me.earnField
            End Get
            Set(ByVal value As P14NICsEarn)
                Me.earnField = value
            End Set
        End Property

        Public Property Both() As P14NICsBoth
            Get
                Return Me.bothField
            End Get
            Set(ByVal value As P14NICsBoth)
                Me.bothField = value
            End Set
        End Property

        Public Property Emp() As P14NICsEmp
            Get
                Return Me.empField
            End Get
            Set(ByVal value As P14NICsEmp)
                Me.empField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Groups four band amounts, written in the declared order AtLEL, LELtoPT, PTtoUAP, UAPtoUEL.
    ''' Reordering these properties changes the element order in the output.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P14NICsEarn

        Private atLELField As P14NICsEarnAtLEL
        Private lELtoPTField As P14NICsEarnLELtoPT
        Private pTtoUAPField As P14NICsEarnPTtoUAP
        Private uAPtoUELField As P14NICsEarnUAPtoUEL

        Public Property AtLEL() As P14NICsEarnAtLEL
            Get
                Return Me.atLELField
            End Get
            Set(ByVal value As P14NICsEarnAtLEL)
                Me.atLELField = value
            End Set
        End Property

        Public Property LELtoPT() As P14NICsEarnLELtoPT
            Get
                Return Me.lELtoPTField
            End Get
            Set(ByVal value As P14NICsEarnLELtoPT)
                Me.lELtoPTField = value
            End Set
        End Property

        Public Property PTtoUAP() As P14NICsEarnPTtoUAP
            Get
                Return Me.pTtoUAPField
            End Get
            Set(ByVal value As P14NICsEarnPTtoUAP)
                Me.pTtoUAPField = value
            End Set
        End Property

        Public Property UAPtoUEL() As P14NICsEarnUAPtoUEL
            Get
                Return Me.uAPtoUELField
            End Get
            Set(ByVal value As P14NICsEarnUAPtoUEL)
                Me.uAPtoUELField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Carries only the inherited Value, written as the AtLEL element's text inside Earn.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P14NICsEarnAtLEL
        Inherits IRmonetaryStructure
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P14NICsEarnLELtoPT
        Inherits IRmonetaryStructure
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P14NICsEarnPTtoUAP
        Inherits IRmonetaryStructure
    End Class

    ''' <summary>
    ''' The last band in Earn. Like the others, it is omitted entirely when left Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P14NICsEarnUAPtoUEL
        Inherits IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Written directly under NICs, after the Earn group, not inside it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P14NICsBoth
        Inherits IRmonetaryStructure
    End Class

    ''' <summary>
    ''' The final child of each NICs element, again a bare decimal amount.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P14NICsEmp
        Inherits IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Holds the previous-employment and this-employment sections, written in that order. Either
    ''' may be Nothing and is then omitted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P14PayAndTax

        Private prevEmpField As P14PayAndTaxPrevEmp
        Private thisEmpField As P14PayAndTaxThisEmp

        Public Property PrevEmp() As P14PayAndTaxPrevEmp
            Get
                Return Me.prevEmpField
            End Get
            Set(ByVal value As P14PayAndTaxPrevEmp)
                Me.prevEmpField = value
            End Set
        End Property

        Public Property ThisEmp() As P14PayAndTaxThisEmp
            Get
                Return Me.thisEmpField
            End Get
            Set(ByVal value As P14PayAndTaxThisEmp)
                Me.thisEmpField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Two amounts, TaxablePay then Tax, each a decimal written as element text.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P14PayAndTaxPrevEmp

        Private taxablePayField As P14PayAndTaxPrevEmpTaxablePay
        Private taxField As P14PayAndTaxPrevEmpTax

        Public Property TaxablePay() As P14PayAndTaxPrevEmpTaxablePay
            Get
                Return Me.taxablePayField
            End Get
            Set(ByVal value As P14PayAndTaxPrevEmpTaxablePay)
                Me.taxablePayField = value
            End Set
        End Property

        Public Property Tax() As P14PayAndTaxPrevEmpTax
            Get
                Return Me.taxField
            End Get
            Set(ByVal value As P14PayAndTaxPrevEmpTax)
                Me.taxField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' No members of its own; the inherited Value supplies the TaxablePay text under PrevEmp.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P14PayAndTaxPrevEmpTaxablePay
        Inherits IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Tax under PrevEmp, serialised the same way as every other IRmonetaryStructure subclass.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P14PayAndTaxPrevEmpTax
        Inherits IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Children are written in the order TaxablePay, Tax, Code, Start, End, StLoan,
    ''' Week53Indicator, WidOrph. Start and EndDate are Date values with no Specified flag, so both
    ''' always appear, as 0001-01-01 when never set. Week53Indicator appears only when its flag is
    ''' True.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P14PayAndTaxThisEmp

        Private taxablePayField As P14PayAndTaxThisEmpTaxablePay
        Private taxField As P14PayAndTaxThisEmpTax
        ''' <summary>
        ''' Code is a structured element, not a plain string: it carries text plus the W1M1Ind
        ''' attribute.
        ''' </summary>
        Private codeField As P14PayAndTaxThisEmpCode
        Private startField As Date
        Private endDateField As Date
        Private stLoanField As P14PayAndTaxThisEmpStLoan
        ''' <summary>
        ''' The enum field always holds a value, Item53 by default, so the following Boolean is what
        ''' controls whether it is written.
        ''' </summary>
        Private week53IndicatorField As P14PayAndTaxThisEmpWeek53Indicator
        Private week53IndicatorFieldSpecified As Boolean
        Private widOrphField As P14PayAndTaxThisEmpWidOrph

        Public Property TaxablePay() As P14PayAndTaxThisEmpTaxablePay
            Get
                Return Me.taxablePayField
            End Get
            Set(ByVal value As P14PayAndTaxThisEmpTaxablePay)
                Me.taxablePayField = value
            End Set
        End Property

        Public Property Tax() As P14PayAndTaxThisEmpTax
            Get
                Return Me.taxField
            End Get
            Set(ByVal value As P14PayAndTaxThisEmpTax)
                Me.taxField = value
            End Set
        End Property

        Public Property Code() As P14PayAndTaxThisEmpCode
            Get
                Return Me.codeField
            End Get
            Set(ByVal value As P14PayAndTaxThisEmpCode)
                Me.codeField = value
            End Set
        End Property

        ''' <summary>
        ''' Date-only yyyy-MM-dd form, with any time of day dropped.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
        Public Property Start() As Date
            Get
                Return Me.startField
            End Get
            Set(ByVal value As Date)
                Me.startField = value
            End Set
        End Property

        ''' <summary>
        ''' End is a VB keyword, so the property is named EndDate and the attribute restores the
        ''' element name End. Renaming the property leaves the XML unchanged as long as this
        ''' attribute stays.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("End", DataType:="date")> _
        Public Property EndDate() As Date
            Get
                Return Me.endDateField
            End Get
            Set(ByVal value As Date)
                Me.endDateField = value
            End Set
        End Property

        ''' <summary>
        ''' Nothing omits the StLoan element; otherwise its decimal Value is written as text.
        ''' </summary>
        Public Property StLoan() As P14PayAndTaxThisEmpStLoan
            Get
                Return Me.stLoanField
            End Get
            Set(ByVal value As P14PayAndTaxThisEmpStLoan)
                Me.stLoanField = value
            End Set
        End Property

        ''' <summary>
        ''' Written as 53, 54 or 56 through the enum's XmlEnum names, and only when
        ''' Week53IndicatorSpecified is True.
        ''' </summary>
        Public Property Week53Indicator() As P14PayAndTaxThisEmpWeek53Indicator
            Get
                Return Me.week53IndicatorField
            End Get
            Set(ByVal value As P14PayAndTaxThisEmpWeek53Indicator)
                Me.week53IndicatorField = value
            End Set
        End Property

        ''' <summary>
        ''' Presence switch for Week53Indicator, hidden from the XML and read by the serializer by
        ''' name.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property Week53IndicatorSpecified() As Boolean
            Get
                Return Me.week53IndicatorFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.week53IndicatorFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' The last child of ThisEmp, an amount omitted when Nothing.
        ''' </summary>
        Public Property WidOrph() As P14PayAndTaxThisEmpWidOrph
            Get
                Return Me.widOrphField
            End Get
            Set(ByVal value As P14PayAndTaxThisEmpWidOrph)
                Me.widOrphField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P14PayAndTaxThisEmpTaxablePay
        Inherits IRmonetaryStructure
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P14PayAndTaxThisEmpTax
        Inherits IRmonetaryStructure
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P14PayAndTaxThisEmpStLoan
        Inherits IRmonetaryStructure
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P14PayAndTaxThisEmpWidOrph
        Inherits IRmonetaryStructure
    End Class

    ''' <summary>
    ''' Value is the element's text and W1M1Ind an attribute. The attribute is a value-typed enum
    ''' with no Specified flag, so it is always written as W1M1Ind="week", even when never assigned.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Class P14PayAndTaxThisEmpCode

        Private w1M1IndField As P14PayAndTaxThisEmpCodeW1M1Ind
        Private valueField As String

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property W1M1Ind() As P14PayAndTaxThisEmpCodeW1M1Ind
            Get
                Return Me.w1M1IndField
            End Get
            Set(ByVal value As P14PayAndTaxThisEmpCodeW1M1Ind)
                Me.w1M1IndField = value
            End Set
        End Property

        ''' <summary>
        ''' A Nothing Value still produces the Code element, carrying only the attribute.
        ''' </summary>
        <System.Xml.Serialization.XmlTextAttribute()> _
        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set(ByVal value As String)
                Me.valueField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A single member, so week is both the default and the only value the attribute can take.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Enum P14PayAndTaxThisEmpCodeW1M1Ind
        week
    End Enum

    ''' <summary>
    ''' VB identifiers cannot start with a digit, so the members are named Item53, Item54 and
    ''' Item56, and XmlEnum maps each back to its digits for the XML. Reading XML back works the
    ''' same way, from the digit strings to these members.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/PAYE/EOY/11-12/1")> _
    Public Enum P14PayAndTaxThisEmpWeek53Indicator
        ''' <summary>
        ''' Serialised as the text 53, not the identifier Item53.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("53")> _
        Item53
        <System.Xml.Serialization.XmlEnumAttribute("54")> _
        Item54
        ''' <summary>
        ''' Only 53, 54 and 56 are defined. Any other number cannot be represented by this enum and
        ''' would fail serialisation.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("56")> _
        Item56
    End Enum

End Namespace
