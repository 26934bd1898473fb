Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Namespace CISReturn

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/CISreturn"), _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.govtalk.gov.uk/taxation/CISreturn", IsNullable:=False)> _
    Public Class IRenvelope

        ''' <summary>
        ''' IRheader and CISreturn become child elements of IRenvelope in the order they are
        ''' declared, so the header always comes before the return. Nothing here leaves the header
        ''' element out.
        ''' </summary>
        Private iRheaderField As IRheader

        ''' <summary>
        ''' A CISreturn of Nothing omits the element, and the envelope is then written with its
        ''' header alone.
        ''' </summary>
        Private cISreturnField As IRenvelopeCISreturn

        '''<remarks/>
        Public Property IRheader() As IRheader
            Get
                Return Me.iRheaderField
            End Get
            Set(ByVal value As IRheader)
                Me.iRheaderField = value
            End Set
        End Property

        '''<remarks/>
        Public Property CISreturn() As IRenvelopeCISreturn
            Get
                Return Me.cISreturnField
            End Get
            Set(ByVal value As IRenvelopeCISreturn)
                Me.cISreturnField = value
            End Set
        End Property

        ''' <summary>
        ''' Written without an XML declaration, because callers place the text inside the GovTalk
        ''' Body, and with only the CISreturn namespace on the root.
        ''' </summary>
        Public Function ToXml() As String
            ' Mapping the empty prefix to the CISreturn namespace makes it the default namespace,
            ' so no element carries a prefix. Passing any namespace set also stops XmlSerializer
            ' from adding its xsi and xsd declarations to the root.
            Dim names As New XmlSerializerNamespaces
            names.Add("", "http://www.govtalk.gov.uk/taxation/CISreturn")
            ' The invariant culture is the StringWriter's format provider, so the buffer does not
            ' depend on the machine's regional settings. The writer's UTF-16 encoding never shows
            ' up in the output, because no declaration is written.
            Using text As New StringWriter(Globalization.CultureInfo.InvariantCulture)
                ' This writer's Using block closes before the text is read. Disposing the
                ' XmlWriter flushes its buffered output into the StringWriter, so reading inside
                ' this block could return XML that is cut short.
                Using writer As XmlWriter = XmlWriter.Create(text, New XmlWriterSettings With {.OmitXmlDeclaration = True})
                    ' The whole object graph is serialised from this envelope down. Nested types
                    ' share the CISreturn namespace through their XmlType attributes, so every
                    ' element falls under the one default namespace set above.
                    Call New XmlSerializer(GetType(IRenvelope)).Serialize(writer, Me, names)
                End Using
                ' This is read after the XmlWriter has been disposed, so it holds the complete
                ' root element and all its content.
                Return text.ToString()
            End Using
        End Function

    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/CISreturn")> _
    Public Class IRheaderPrincipal
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/CISreturn")> _
    Public Class IRheaderAgent
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/CISreturn")> _
    Public Class IRheaderManifest
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/CISreturn")> _
    Public Class IRheaderIRmark

        ''' <summary>
        ''' Written as the Type attribute of IRmark. As an enum with no Specified flag it is always
        ''' present, holding the enum's zero member when never set.
        ''' </summary>
        Private typeField As IRheaderIRmarkType

        ''' <summary>
        ''' Written as the element text. An IRmark whose Value is Nothing is therefore written as an
        ''' element that carries only its Type attribute.
        ''' </summary>
        Private valueField As String

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property Type() As IRheaderIRmarkType
            Get
                Return Me.typeField
            End Get
            Set(ByVal value As IRheaderIRmarkType)
                Me.typeField = value
            End Set
        End Property

        '''<remarks/>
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

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/CISreturn")> _
    Public Class IRenvelopeCISreturn

        ''' <summary>
        ''' A Contractor of Nothing leaves the Contractor element out. When set, its UTR and AOref
        ''' strings are written exactly as stored.
        ''' </summary>
        Private contractorField As IRenvelopeCISreturnContractor

        ''' <summary>
        ''' Setting NilReturn alone changes nothing in the output. XmlSerializer pairs a member X
        ''' with a Boolean XSpecified and writes X only when that flag is True.
        ''' </summary>
        Private nilReturnField As IRenvelopeCISreturnNilReturn

        ''' <summary>
        ''' This flag gates NilReturn. It stays False until NilReturnSpecified is set, so a new
        ''' IRenvelopeCISreturn writes no NilReturn element.
        ''' </summary>
        Private nilReturnFieldSpecified As Boolean

        ''' <summary>
        ''' Nothing writes no Subcontractor elements at all, which gives the same output as an array
        ''' whose slots are all Nothing.
        ''' </summary>
        Private subcontractorField() As IRenvelopeCISreturnSubcontractor

        ''' <summary>
        ''' A Declarations of Nothing omits the Declarations element.
        ''' </summary>
        Private declarationsField As IRenvelopeCISreturnDeclarations

        '''<remarks/>
        Public Property Contractor() As IRenvelopeCISreturnContractor
            Get
                Return Me.contractorField
            End Get
            Set(ByVal value As IRenvelopeCISreturnContractor)
                Me.contractorField = value
            End Set
        End Property

        '''<remarks/>
        Public Property NilReturn() As IRenvelopeCISreturnNilReturn
            Get
                Return Me.nilReturnField
            End Get
            Set(ByVal value As IRenvelopeCISreturnNilReturn)
                Me.nilReturnField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property NilReturnSpecified() As Boolean
            Get
                ' XmlIgnore keeps the flag itself out of the XML. It is read only to decide
                ' whether NilReturn is emitted.
                Return Me.nilReturnFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.nilReturnFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' One Subcontractor element per item; empty slots are skipped when written.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Subcontractor")> _
        Public Property Subcontractor() As IRenvelopeCISreturnSubcontractor()
            Get
                Return Me.subcontractorField
            End Get
            Set(ByVal value As IRenvelopeCISreturnSubcontractor())
                ' The caller's array reference is stored as it is. Items changed in that array
                ' after this assignment appear in the next ToXml.
                Me.subcontractorField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Declarations() As IRenvelopeCISreturnDeclarations
            Get
                Return Me.declarationsField
            End Get
            Set(ByVal value As IRenvelopeCISreturnDeclarations)
                Me.declarationsField = value
            End Set
        End Property

    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/CISreturn")> _
    Public Class IRenvelopeCISreturnContractor

        Private uTRField As String

        Private aOrefField As String

        '''<remarks/>
        Public Property UTR() As String
            Get
                Return Me.uTRField
            End Get
            Set(ByVal value As String)
                Me.uTRField = value
            End Set
        End Property

        '''<remarks/>
        Public Property AOref() As String
            Get
                Return Me.aOrefField
            End Get
            Set(ByVal value As String)
                Me.aOrefField = value
            End Set
        End Property

    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/CISreturn")> _
    Public Class IRenvelopeCISreturnSubcontractor

        ''' <summary>
        ''' Either a NameStructure, written as Name, or a String, written as TradingName.
        ''' </summary>
        Private itemField As Object

        ''' <summary>
        ''' Nothing omits WorksRef, while an empty string writes an empty WorksRef element.
        ''' </summary>
        Private worksRefField As String

        ''' <summary>
        ''' Written only when UnmatchedRateSpecified is True. Assigning a value without setting the
        ''' flag leaves the element out.
        ''' </summary>
        Private unmatchedRateField As IRenvelopeCISreturnSubcontractorUnmatchedRate

        ''' <summary>
        ''' This flag defaults to False, so a new subcontractor has no UnmatchedRate element until
        ''' the flag is set.
        ''' </summary>
        Private unmatchedRateFieldSpecified As Boolean

        ''' <summary>
        ''' Stored and written as given, and nothing in this class checks it. ValidateCIS300_UTR is
        ''' the check the document shows for this value.
        ''' </summary>
        Private uTRField As String

        ''' <summary>
        ''' A blank CRN passes ValidateCIS300_CRN, but an empty string stored here still writes an
        ''' empty CRN element. Only Nothing leaves the element out.
        ''' </summary>
        Private cRNField As String

        ''' <summary>
        ''' Written verbatim when not Nothing. This class does no format check on it.
        ''' </summary>
        Private nINOField As String

        ''' <summary>
        ''' Written verbatim when not Nothing, and omitted otherwise.
        ''' </summary>
        Private verificationNumberField As String

        ''' <summary>
        ''' A Decimal cannot be Nothing, so an amount that was never set holds 0. The paired flag
        ''' decides whether any TotalPayments element appears.
        ''' </summary>
        Private totalPaymentsField As Decimal

        ''' <summary>
        ''' Set this together with TotalPayments. For example, TotalPayments = 1200.50 with the flag
        ''' left False writes no TotalPayments element at all.
        ''' </summary>
        Private totalPaymentsFieldSpecified As Boolean

        ''' <summary>
        ''' Paired with costOfMaterialsFieldSpecified. The element is written only when that flag is
        ''' True, even if the amount is non-zero.
        ''' </summary>
        Private costOfMaterialsField As Decimal

        Private costOfMaterialsFieldSpecified As Boolean

        ''' <summary>
        ''' Paired with totalDeductedFieldSpecified. If the flag is False the amount is dropped from
        ''' the XML, whatever it holds.
        ''' </summary>
        Private totalDeductedField As Decimal

        Private totalDeductedFieldSpecified As Boolean

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Name", GetType(NameStructure)), _
         System.Xml.Serialization.XmlElementAttribute("TradingName", GetType(String))> _
        Public Property Item() As Object
            Get
                ' Serialize chooses the element name from the runtime type. A NameStructure writes
                ' Name, a String writes TradingName, and Nothing writes neither. Any other type
                ' makes Serialize throw InvalidOperationException.
                Return Me.itemField
            End Get
            Set(ByVal value As Object)
                Me.itemField = value
            End Set
        End Property

        '''<remarks/>
        Public Property WorksRef() As String
            Get
                Return Me.worksRefField
            End Get
            Set(ByVal value As String)
                Me.worksRefField = value
            End Set
        End Property

        '''<remarks/>
        Public Property UnmatchedRate() As IRenvelopeCISreturnSubcontractorUnmatchedRate
            Get
                Return Me.unmatchedRateField
            End Get
            Set(ByVal value As IRenvelopeCISreturnSubcontractorUnmatchedRate)
                Me.unmatchedRateField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property UnmatchedRateSpecified() As Boolean
            Get
                Return Me.unmatchedRateFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.unmatchedRateFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        Public Property UTR() As String
            Get
                Return Me.uTRField
            End Get
            Set(ByVal value As String)
                Me.uTRField = value
            End Set
        End Property

        '''<remarks/>
        Public Property CRN() As String
            Get
                Return Me.cRNField
            End Get
            Set(ByVal value As String)
                Me.cRNField = value
            End Set
        End Property

        '''<remarks/>
        Public Property NINO() As String
            Get
                Return Me.nINOField
            End Get
            Set(ByVal value As String)
                Me.nINOField = value
            End Set
        End Property

        '''<remarks/>
        Public Property VerificationNumber() As String
            Get
                Return Me.verificationNumberField
            End Get
            Set(ByVal value As String)
                Me.verificationNumberField = value
            End Set
        End Property

        '''<remarks/>
        Public Property TotalPayments() As Decimal
            Get
                Return Me.totalPaymentsField
            End Get
            Set(ByVal value As Decimal)
                Me.totalPaymentsField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property TotalPaymentsSpecified() As Boolean
            Get
                Return Me.totalPaymentsFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.totalPaymentsFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        Public Property CostOfMaterials() As Decimal
            Get
                Return Me.costOfMaterialsField
            End Get
            Set(ByVal value As Decimal)
                Me.costOfMaterialsField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property CostOfMaterialsSpecified() As Boolean
            Get
                Return Me.costOfMaterialsFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.costOfMaterialsFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        Public Property TotalDeducted() As Decimal
            Get
                Return Me.totalDeductedField
            End Get
            Set(ByVal value As Decimal)
                Me.totalDeductedField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property TotalDeductedSpecified() As Boolean
            Get
                Return Me.totalDeductedFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.totalDeductedFieldSpecified = value
            End Set
        End Property

    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.govtalk.gov.uk/taxation/CISreturn")> _
    Public Class NameStructure

        ''' <summary>
        ''' Starts with two empty slots for the forenames; an empty slot writes no Fore element.
        ''' </summary>
        Private foreField() As String

        Private surField As String

        Public Sub New()
            MyBase.New()
            ' New String(1) {} gives an upper bound of 1, so there are two slots, at indexes 0 and
            ' 1, both Nothing. For example, Fore(0) = "Ann" with Fore(1) left Nothing gives a
            ' single Fore element.
            Me.foreField = New String(1) {}
        End Sub

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Fore")> _
        Public Property Fore() As String()
            Get
                Return Me.foreField
            End Get
            Set(ByVal value As String())
                ' Assigning a longer array allows more Fore elements. Assigning Nothing writes
                ' none, and later reads of Fore then return Nothing rather than an empty array.
                Me.foreField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Sur() As String
            Get
                ' Sur is written whenever it is not Nothing. It follows the Fore elements because
                ' it is declared after them.
                Return Me.surField
            End Get
            Set(ByVal value As String)
                Me.surField = value
            End Set
        End Property

    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.govtalk.gov.uk/taxation/CISreturn")> _
    Public Class IRenvelopeCISreturnDeclarations

        ''' <summary>
        ''' An enum with a Specified partner. Without the flag it is never written, even when it was
        ''' assigned.
        ''' </summary>
        Private employmentStatusField As YesNoType

        Private employmentStatusFieldSpecified As Boolean

        ''' <summary>
        ''' Written only when VerificationSpecified is True, following the same XSpecified pairing
        ''' as EmploymentStatus.
        ''' </summary>
        Private verificationField As IRenvelopeCISreturnDeclarationsEmploymentVerification

        Private verificationFieldSpecified As Boolean

        ''' <summary>
        ''' No Specified flag, so InformationCorrect is always written.
        ''' </summary>
        Private informationCorrectField As IRenvelopeCISreturnDeclarationsInformationCorrect

        ''' <summary>
        ''' Written only when InactivitySpecified is True. The default False leaves Inactivity out
        ''' of new declarations.
        ''' </summary>
        Private inactivityField As IRenvelopeCISreturnDeclarationsInactivity

        Private inactivityFieldSpecified As Boolean

        '''<remarks/>
        Public Property EmploymentStatus() As YesNoType
            Get
                Return Me.employmentStatusField
            End Get
            Set(ByVal value As YesNoType)
                Me.employmentStatusField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property EmploymentStatusSpecified() As Boolean
            Get
                Return Me.employmentStatusFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.employmentStatusFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        Public Property Verification() As IRenvelopeCISreturnDeclarationsEmploymentVerification
            Get
                Return Me.verificationField
            End Get
            Set(ByVal value As IRenvelopeCISreturnDeclarationsEmploymentVerification)
                Me.verificationField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property VerificationSpecified() As Boolean
            Get
                Return Me.verificationFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.verificationFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        Public Property InformationCorrect() As IRenvelopeCISreturnDeclarationsInformationCorrect
            Get
                Return Me.informationCorrectField
            End Get
            Set(ByVal value As IRenvelopeCISreturnDeclarationsInformationCorrect)
                Me.informationCorrectField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Inactivity() As IRenvelopeCISreturnDeclarationsInactivity
            Get
                Return Me.inactivityField
            End Get
            Set(ByVal value As IRenvelopeCISreturnDeclarationsInactivity)
                Me.inactivityField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property InactivitySpecified() As Boolean
            Get
                Return Me.inactivityFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.inactivityFieldSpecified = value
            End Set
        End Property

    End Class

End Namespace
