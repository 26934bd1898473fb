Imports System.IO
Imports System.Xml
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Xml

''' <summary>
''' Holds stateless functions that build GovTalk envelope pieces as nodes of a caller-supplied
''' XmlDocument and compute the IRmark digest. No function keeps state between calls, but the header
''' and test-flag code reads My.Settings each time it runs.
''' </summary>
Module XMLCreation
#Region "Message Creation and Handling"
    ''' <summary>
    ''' Loads the string into a DOM, runs the whole document through the W3C Canonical XML
    ''' transform, and reads the transform's output stream back as text. Canonical form fixes
    ''' attribute order, quoting and empty-element spelling, so two equivalent serializations of one
    ''' body give identical text and therefore the same digest.
    ''' </summary>
    Public Function CanonicalizeXML(ByVal InputXML As String) As String
        '---------------------------------------------------------------------------------------------------------
        Try
            ' PreserveWhitespace is left False, so whitespace-only text between elements is
            ' dropped on load; indentation differences in the input therefore do not change the
            ' digest.
            Dim oXML As New XmlDocument

            oXML.LoadXml(InputXML)

            Dim Trans As New XmlDsigC14NTransform
            ' The whole loaded document is passed in, so everything in InputXML is canonicalized,
            ' not just one subtree.
            Trans.LoadInput(oXML)
            Dim oStream As Stream
            oStream = Trans.GetOutput()
            Dim oReader As New StreamReader(oStream)
            ' Assigning to the function name sets the return value; the canonical output is UTF-8
            ' text, which StreamReader decodes by default.
            CanonicalizeXML = oReader.ReadToEnd

        Catch ex As Exception
            ' Malformed input surfaces here as the XmlException from LoadXml; callers such as
            ' ApplyIRMark catch and report it.
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Computes a mark for a message string without changing the message (XMLString is ByRef but
    ''' never assigned). It accepts either a whole envelope or just its Body, adds namespace
    ''' declarations by literal text replacement, then strips empty xmlns, canonicalizes, hashes and
    ''' Base64-encodes.
    ''' </summary>
    Public Function GenerateIRMark(ByVal MessageType As Globals.MessageType, ByRef XMLString As String) As String
        '---------------------------------------------------------------------------------------------------------

        Dim oDoc As New XmlDocument

        ' Parsing happens before the prefix check, so even a Body-only string must be well-formed
        ' XML or an exception is thrown here.
        oDoc.LoadXml(XMLString)

        'Get Body contents $1.01
        'first verify that we have simply been passed the body part
        Dim BodyString As String
        ' Only the first five characters are tested, so a leading XML declaration or whitespace
        ' sends a Body-only string to the XPath branch. "//Body" without a namespace manager
        ' matches only a Body in no namespace; a Body under a default namespace yields Nothing and
        ' OuterXml then throws.
        If Left(XMLString, 5) = "<Body" Then
            'OK we've just been handed the body part
            BodyString = XMLString
        Else
            'We need to grab the body part
            BodyString = oDoc.SelectSingleNode("//Body").OuterXml
        End If

        'Apply specific IR namespace formatting for the Body part $1.02
        BodyString = BodyString.Replace("<Body>", "<Body xmlns=""http://www.govtalk.gov.uk/CM/envelope"">")

        'Apply specific IR namespace formatting for the IRenvelope Element $1.02 and canonize string for IRmark creation $1.04
        'As included in AMK2~1.ZIP
        If MessageType = Globals.MessageType.CISSubcontractor Then
            ' The replacements match only a bare "<IRenvelope>" tag with no attributes, and each
            ' message type gets its own schema namespace. Any type not listed here leaves
            ' IRenvelope without a namespace before hashing.
            BodyString = BodyString.Replace("<IRenvelope>", "<IRenvelope xmlns=""http://www.govtalk.gov.uk/taxation/CISrequest"">")
        ElseIf MessageType = Globals.MessageType.CIS300MR Then
            BodyString = BodyString.Replace("<IRenvelope>", "<IRenvelope xmlns=""http://www.govtalk.gov.uk/taxation/CISreturn"">")
        ElseIf MessageType = Globals.MessageType.IR_PAYE_MOV Then
            BodyString = BodyString.Replace("<IRenvelope>", "<IRenvelope xmlns=""http://www.govtalk.gov.uk/taxation/PAYE/MOV/09-10/1"">")
        ElseIf MessageType = Globals.MessageType.VAT100_FromNovember2009 Then
            BodyString = BodyString.Replace("<IRenvelope>", "<IRenvelope xmlns=""http://www.govtalk.gov.uk/taxation/vat/vatdeclaration/2"">")
        End If

        'Calculate the SHA-1 digest of the canonical string
        GenerateIRMark = ComputeSHA1HashAsBase64String(CanonicalizeXML(RemoveIllegalXMLNamespacesAsString(BodyString)))
    End Function
    ''' <summary>
    ''' Takes the complete envelope, sets the GatewayTest flag on it, computes the mark from a
    ''' cleaned copy, and writes the Base64 value into the first IRmark element of oXML. The steps
    ''' run in this order: strip namespaces from the text, parse the copy, drop the old IRmark, pick
    ''' out the Body, re-add namespaces, then hash. On any failure it reports the error and returns
    ''' "" instead of throwing, so callers must test for an empty result.
    ''' </summary>
    Public Function ApplyIRMark(ByRef oXML As XmlDocument, ByVal MessageType As Globals.MessageType) As String
        '---------------------------------------------------------------------------------------------------------

        Try
            'Get Body contents $1.01
            Dim BodyString As String = oXML.OuterXml



            'Adde in 2.54 - remove namespace from body element for canonicalization and mark creation purposes - HMRC bug?
            BodyString = BodyString.Replace("<Body xmlns=""http://www.govtalk.gov.uk/CM/envelope"">", "<Body>")
            ' These four exact declarations are removed so that the namespace-less XPath queries
            ' below (//IRheader, //IRmark, //Body) can find elements in the copy. A declaration
            ' spelled differently, or any other IRenvelope namespace, stays in place.
            BodyString = BodyString.Replace("<IRenvelope xmlns=""http://www.govtalk.gov.uk/taxation/CISreturn"">", "<IRenvelope>")
            BodyString = BodyString.Replace("<IRenvelope xmlns=""http://www.govtalk.gov.uk/taxation/PAYE/RTI/2"">", "<IRenvelope>")
            BodyString = BodyString.Replace("<GovTalkMessage xmlns=""http://www.govtalk.gov.uk/CM/envelope"">", "<GovTalkMessage>")



            'Set or re-set Test Mode flag
            If My.Settings.TestMode Then
                'Add or set it
                If oXML.GetElementsByTagName("GatewayTest")(0) Is Nothing Then
                    ' GetElementsByTagName matches on the qualified name whatever the namespace
                    ' is, and the new GatewayTest element goes last inside the first
                    ' MessageDetails. These edits touch only oXML; the Body text being hashed was
                    ' already captured, and GatewayTest sits in the header anyway, so the mark
                    ' does not cover it.
                    oXML.GetElementsByTagName("MessageDetails")(0).AppendChild(oXML.CreateElement("GatewayTest"))
                    ' The integer 1 is converted implicitly to the text "1".
                    oXML.GetElementsByTagName("GatewayTest")(0).InnerText = 1
                Else
                    ' An existing flag is overwritten rather than duplicated, so repeated calls
                    ' leave exactly one GatewayTest element with value 1.
                    oXML.GetElementsByTagName("GatewayTest")(0).InnerText = 1
                End If
            Else
                'remove it
                If Not oXML.GetElementsByTagName("GatewayTest")(0) Is Nothing Then oXML.GetElementsByTagName("MessageDetails")(0).RemoveChild(oXML.GetElementsByTagName("GatewayTest")(0))
            End If

            ' A second document is parsed from the namespace-stripped text, so removing the IRmark
            ' and extracting the Body never alter oXML itself.
            Dim oXMLDoc As New XmlDocument
            Try
                ' On a parse failure the user sees this message, and then the outer Catch shows
                ' its own warning and returns "".
                oXMLDoc.LoadXml(BodyString)
            Catch ex As Exception
                Globals.ShowMessageBox("The XML file is badly formed", "Unable to import XML", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Throw ex
            End Try

            'Remove old IRmark element so IRmark generation can be done on a clean document
            If MessageType = Globals.MessageType.CIS300MR Or MessageType = Globals.MessageType.Verify Then
                Try
                    ' For CIS300MR and Verify the whole IRmark element is removed because the mark
                    ' cannot cover its own value. If there is no IRmark, or it is not a direct
                    ' child of IRheader, RemoveChild throws, and the method ends with "" after two
                    ' messages.
                    oXMLDoc.SelectSingleNode("//IRheader").RemoveChild(oXMLDoc.SelectSingleNode("//IRmark"))
                Catch ex As Exception
                    Globals.ShowMessageBox("Unable to apply IR mark. Please contact support@helpdesk.example with a sample of the data you are using and we will fix it.", "Unable to apply IR mark", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Throw ex
                End Try
            End If


            'Get Body contents $1.01
            'first verify that we have simply been passed the body part
            Dim BodyString2 As String
            ' BodyString is the whole serialized document here, so it starts with "<Body" only
            ' when oXML's root element is Body. Otherwise the Body is taken from the cleaned copy.
            If Left(BodyString, 5) = "<Body" Then
                BodyString2 = BodyString
            Else
                BodyString2 = oXMLDoc.SelectSingleNode("//Body").OuterXml
            End If

            'Apply specific IR namespace formatting for the Body part $1.02
            BodyString2 = BodyString2.Replace("<Body>", "<Body xmlns=""http://www.govtalk.gov.uk/CM/envelope"">")

            'Apply specific IR namespace formatting for the IRenvelope Element $1.02 and canonize string for IRmark creation $1.04
            'As included in AMK2~1.ZIP
            If MessageType = Globals.MessageType.CISSubcontractor Then
                ' A CIS subcontractor verification request gets its namespace added but no IRmark
                ' removal step in this chain.
                BodyString2 = BodyString2.Replace("<IRenvelope>", "<IRenvelope xmlns=""http://www.govtalk.gov.uk/taxation/CISrequest"">")
            ElseIf MessageType = Globals.MessageType.CIS300MR Then
                BodyString2 = BodyString2.Replace("<IRenvelope>", "<IRenvelope xmlns=""http://www.govtalk.gov.uk/taxation/CISreturn"">")
            ElseIf MessageType = Globals.MessageType.VAT100_FromNovember2009 Then
                ' For VAT, PAYE and RTI types the placeholder is removed as text. The match works
                ' only while the mark is still empty, because XmlDocument serializes an empty
                ' element with one attribute exactly as <IRmark Type="generic" />; a filled-in
                ' mark would not match and would be hashed along with the body.
                BodyString2 = BodyString2.Replace("<IRenvelope>", "<IRenvelope xmlns=""http://www.govtalk.gov.uk/taxation/vat/vatdeclaration/2"">")
                BodyString2 = BodyString2.Replace("<IRmark Type=""generic"" />", "")
            ElseIf MessageType = Globals.MessageType.IR_PAYE_MOV Then
                BodyString2 = BodyString2.Replace("<IRmark Type=""generic"" />", "")
            ElseIf MessageType = Globals.MessageType.HMRC_PAYE_RTI_FPS Or MessageType = Globals.MessageType.HMRC_PAYE_RTI_EPS Then
                ' FPS and EPS share one namespace; EAS below uses its own.
                BodyString2 = BodyString2.Replace("<IRenvelope>", "<IRenvelope xmlns=""http://www.govtalk.gov.uk/taxation/PAYE/RTI/2"">")
                BodyString2 = BodyString2.Replace("<IRmark Type=""generic"" />", "")
            ElseIf MessageType = Globals.MessageType.HMRC_PAYE_RTI_EAS Then
                BodyString2 = BodyString2.Replace("<IRenvelope>", "<IRenvelope xmlns=""http://www.govtalk.gov.uk/taxation/PAYE/EmployerAlignmentSubmission/2"">")
                BodyString2 = BodyString2.Replace("<IRmark Type=""generic"" />", "")
            End If

            ' Pipeline: remove empty xmlns declarations, canonicalize, encode as UTF-8, SHA-1,
            ' Base64. A 20-byte SHA-1 digest becomes 28 Base64 characters (seven 4-character
            ' groups, the last padded with one "=").
            Dim strIRmark As String
            'Calculate the SHA-1 digest of the canonical string
            strIRmark = ComputeSHA1HashAsBase64String(CanonicalizeXML(RemoveIllegalXMLNamespacesAsString(BodyString2)))

            'Put this output into the appropriate element in the source message
            If Not MessageType = Globals.MessageType.VAT100_UpToNovember2009 Then
                ' The value goes into the original document, into the first IRmark in document
                ' order. For VAT100_UpToNovember2009 nothing is written, but the mark is still
                ' returned. If no IRmark exists, Item(0) is Nothing, the assignment throws, and
                ' the method returns "".
                oXML.GetElementsByTagName("IRmark").Item(0).InnerText = strIRmark
            End If

            ' The same string that was written into the document is returned, so the caller can
            ' log it or compare it.
            Return strIRmark
        Catch ex As Exception
            ' Every failure above, including the rethrows from the inner Catch blocks, ends here:
            ' the exception is reported, the user is warned, and the empty string signals failure.
            Globals.ReportException(ex)
            Globals.ShowMessageBox("There was a problem creating the IR Mark for this return. Please could you report this issue (with a screenshot of this message) to: support@helpdesk.example. This will open a support ticket and we'll be right on it.", "Error creating IRMark", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Removes every literal xmlns="" anywhere in the text, including inside text content.
    ''' XmlDocument emits these when a child element with no namespace sits under a parent that has
    ''' a default namespace. The ByRef argument is left unchanged.
    ''' </summary>
    Public Function RemoveIllegalXMLNamespacesAsString(ByRef InString As String) As String
        '---------------------------------------------------------------------------------------------------------
        RemoveIllegalXMLNamespacesAsString = Replace(InString, "xmlns=""""", "")
    End Function
    ''' <summary>
    ''' Hashes the UTF-8 bytes of the string with SHA-1 and returns the digest as Base64. For
    ''' example, a 20-byte hash always becomes a 28-character string.
    ''' </summary>
    Public Function ComputeSHA1HashAsBase64String(ByVal InputString As String) As String
        '---------------------------------------------------------------------------------------------------------

        Dim oSHA1 As New Security.Cryptography.SHA1Managed
        Dim bytesToHash() As Byte
        Dim bytHash As Byte()

        ' GetBytes writes no byte-order mark, so only the characters are hashed. A non-ASCII
        ' character such as "é" contributes two bytes.
        bytesToHash = System.Text.Encoding.UTF8.GetBytes(InputString)

        bytHash = oSHA1.ComputeHash(bytesToHash)

        Return Convert.ToBase64String(bytHash)


    End Function

#End Region
#Region "Sub-Creation Functions"
    ''' <summary>
    ''' Builds a Partnership element with Name and UTR children, skipping either one when it is
    ''' blank or the literal "(Empty)". If both are skipped, an empty Partnership element is still
    ''' returned.
    ''' </summary>
    Public Function XMLCREATE_Partnership(ByRef oXML As XmlDocument, ByVal Name As String, ByVal UTR As String) As XmlNode
        '-------------------------------------------------------------------------------------------------------------------------------------
        'creates Partnership node

        Dim Partnership As XmlNode = oXML.CreateElement("Partnership")
        Try
            Dim oName As XmlNode = oXML.CreateElement("Name") : oName.InnerText = Name
            Dim oUTR As XmlNode = oXML.CreateElement("UTR") : oUTR.InnerText = UTR

            ' The blank test trims, but the "(Empty)" test compares the untrimmed value, so "
            ' (Empty)" would be kept.
            If Not oName.InnerText.Trim = "" And Not oName.InnerText = "(Empty)" Then Partnership.AppendChild(oName)
            If Not oUTR.InnerText.Trim = "" And Not oUTR.InnerText = "(Empty)" Then Partnership.AppendChild(oUTR)

        Catch ex As Exception
            Throw ex
        End Try
        Return Partnership
    End Function
    ''' <summary>
    ''' Builds an Address from up to four Line elements, then PostCode and Country, skipping any
    ''' value that is blank after trimming; kept values are not trimmed. Later lines move up, so
    ''' Line1="1 High St", Line2="", Line3="Leeds" gives two Line elements. If everything is blank
    ''' the result is an empty Address, which XMLCREATE_Subcontractor then leaves out because its
    ''' InnerText is "".
    ''' </summary>
    Public Function XMLCREATE_Address(ByRef oXML As XmlDocument, ByVal Line1 As String, ByVal Line2 As String, ByVal Line3 As String, ByVal Line4 As String, ByVal Postcode As String, ByVal Country As String) As XmlNode
        '-------------------------------------------------------------------------------------------------------------------------------------
        'creates Address node
        Dim Address As XmlNode = oXML.CreateElement("Address")
        Try
            Dim oLine1 As XmlNode = oXML.CreateElement("Line") : oLine1.InnerText = Line1
            Dim oLine2 As XmlNode = oXML.CreateElement("Line") : oLine2.InnerText = Line2
            Dim oLine3 As XmlNode = oXML.CreateElement("Line") : oLine3.InnerText = Line3
            Dim oLine4 As XmlNode = oXML.CreateElement("Line") : oLine4.InnerText = Line4
            Dim oPostcode As XmlNode = oXML.CreateElement("PostCode") : oPostcode.InnerText = Postcode
            Dim oCountry As XmlNode = oXML.CreateElement("Country") : oCountry.InnerText = Country

            If Not oLine1.InnerText.Trim = "" Then Address.AppendChild(oLine1)
            If Not oLine2.InnerText.Trim = "" Then Address.AppendChild(oLine2)
            If Not oLine3.InnerText.Trim = "" Then Address.AppendChild(oLine3)
            If Not oLine4.InnerText.Trim = "" Then Address.AppendChild(oLine4)
            If Not oPostcode.InnerText.Trim = "" Then Address.AppendChild(oPostcode)
            If Not oCountry.InnerText.Trim = "" Then Address.AppendChild(oCountry)

        Catch ex As Exception
            Throw ex
        End Try
        Return Address
    End Function
    ''' <summary>
    ''' Builds one subcontractor entry for a CIS300 monthly return. A trading name takes precedence
    ''' over the personal name. Identifiers and the verification number are optional, and the three
    ''' money amounts are always written.
    ''' </summary>
    Public Function XMLCREATE_SubcontractorCIS300(ByRef oXML As XmlDocument, ByVal Name_First As String, ByVal Name_Middle As String, ByVal Name_Surname As String, ByVal TradingName As String, ByVal UTR As String, ByVal CRN As String, ByVal NINO As String, ByVal UnmatchedRate As String, ByVal VerificationNumber As String, ByVal TotalPayments As String, ByVal CostOfMaterials As String, ByVal TotalDeducted As String) As XmlNode
        '---------------------------------------------------------------------------------------------------------
        'creates Subcontractor node
        Dim Subcontractor As XmlNode = oXML.CreateElement("Subcontractor")
        Try

            ' Calling Trim on a Nothing TradingName throws, so every string argument must be at
            ' least "".
            If TradingName.Trim = "" Or TradingName = "(Empty)" Then
                Dim Name As XmlNode = oXML.CreateElement("Name")
                Dim Forename As XmlNode = oXML.CreateElement("Fore") : Forename.InnerText = Name_First
                ' The middle name is written as a second Fore element; the personal name always
                ' uses Fore, Fore, Sur in that order.
                Dim Middlename As XmlNode = oXML.CreateElement("Fore") : Middlename.InnerText = Name_Middle
                Dim Surname As XmlNode = oXML.CreateElement("Sur") : Surname.InnerText = Name_Surname

                If Not Forename.InnerText = "" And Not Forename.InnerText = "(Empty)" Then Name.AppendChild(Forename)
                If Not Middlename.InnerText = "" And Not Middlename.InnerText = "(Empty)" Then Name.AppendChild(Middlename)
                If Not Surname.InnerText = "" And Not Surname.InnerText = "(Empty)" Then Name.AppendChild(Surname)
                ' The Name is appended only if the trimmed parts joined together are non-empty.
                ' The single parts above are tested without trimming, so a part made only of
                ' spaces can still produce its own Fore element.
                If Not Forename.InnerText.Trim & Middlename.InnerText.Trim & Surname.InnerText.Trim = "" Then Subcontractor.AppendChild(Name)
            Else
                Dim oTradingName As XmlNode = oXML.CreateElement("TradingName") : oTradingName.InnerText = TradingName
                Subcontractor.AppendChild(oTradingName)
            End If

            ' Only the exact lowercase "yes" writes UnmatchedRate; "Yes" or "true" leave it out.
            If UnmatchedRate = "yes" Then
                Dim oUnmatchedRate As XmlNode = oXML.CreateElement("UnmatchedRate") : oUnmatchedRate.InnerText = "yes"
                Subcontractor.AppendChild(oUnmatchedRate)
            End If

            ' UTR and CRN are written untrimmed when they are not blank, and unlike the name parts
            ' here, "(Empty)" is not filtered out.
            If Not UTR.Trim = "" Then
                Dim oUTR As XmlNode = oXML.CreateElement("UTR") : oUTR.InnerText = UTR
                Subcontractor.AppendChild(oUTR)
            End If

            If Not CRN.Trim = "" Then
                Dim oCRN As XmlNode = oXML.CreateElement("CRN") : oCRN.InnerText = CRN
                Subcontractor.AppendChild(oCRN)
            End If

            'only CIS300MR subcontractors can have an NINO
            'This is a bad contruct as the select form no longer binds to the generated XML for the MR.
            If Not NINO.Trim = "" Then
                Dim oNINO As XmlNode = oXML.CreateElement("NINO") : oNINO.InnerText = NINO
                Subcontractor.AppendChild(oNINO)
            End If


            'this is why we don't want to stay with a bound solution... in fact in any ideal world the binding should be off !
            'reinstated - CIS300MR subcontractors cannot be tax excempt!!
            If VerificationNumber.StartsWith("V") Then
                Dim oVerificationNumber As XmlNode = oXML.CreateElement("VerificationNumber") : oVerificationNumber.InnerText = VerificationNumber
                Subcontractor.AppendChild(oVerificationNumber)
            End If

            Dim oTotalPayments As XmlNode = oXML.CreateElement("TotalPayments")
            ' FormatNumber rounds to two decimals and adds grouping separators, which are then
            ' removed: "1234.5" becomes "1,234.50" and then "1234.50", and "0" becomes "0.00".
            ' Text that is not numeric throws and is rethrown to the caller.
            oTotalPayments.InnerText = FormatNumber(TotalPayments, 2).Replace(",", "")
            Subcontractor.AppendChild(oTotalPayments)


            Dim oCostOfMaterials As XmlNode = oXML.CreateElement("CostOfMaterials")
            oCostOfMaterials.InnerText = FormatNumber(CostOfMaterials, 2).Replace(",", "")
            Subcontractor.AppendChild(oCostOfMaterials)

            Dim oTotalDeducted As XmlNode = oXML.CreateElement("TotalDeducted")
            oTotalDeducted.InnerText = FormatNumber(TotalDeducted, 2).Replace(",", "")
            Subcontractor.AppendChild(oTotalDeducted)
        Catch ex As Exception
            Throw ex
        End Try
        Return Subcontractor
    End Function
    ''' <summary>
    ''' Builds a Subcontractor entry for a verification request in a fixed element order: Action,
    ''' Type, Name, TradingName, WorksRef, UTR, CRN, NINO, Partnership, Address, Telephone. Each
    ''' text value is skipped when it is "" or "(Empty)".
    ''' </summary>
    Public Function XMLCREATE_Subcontractor(ByRef oXML As XmlDocument, ByVal Action As String, ByVal Type As String, ByVal Name_First As String, ByVal Name_Middle As String, ByVal Name_Surname As String, ByVal TradingName As String, ByVal WorksRef As String, ByVal UTR As String, ByVal CRN As String, ByVal NINO As String, ByVal nAddress As XmlNode, ByVal Telephone As String, Optional ByVal nPartnership As XmlNode = Nothing) As XmlNode
        '---------------------------------------------------------------------------------------------------------
        'creates Subcontractor node
        Dim Subcontractor As XmlNode = oXML.CreateElement("Subcontractor")
        Try

            Dim oAction As XmlNode = oXML.CreateElement("Action") : oAction.InnerText = Action
            Dim oType As XmlNode = oXML.CreateElement("Type") : oType.InnerText = Type
            Dim oTradingName As XmlNode = oXML.CreateElement("TradingName") : oTradingName.InnerText = TradingName
            Dim oWorksRef As XmlNode = oXML.CreateElement("WorksRef") : oWorksRef.InnerText = WorksRef
            Dim oUTR As XmlNode = oXML.CreateElement("UTR") : oUTR.InnerText = UTR
            Dim oCRN As XmlNode = oXML.CreateElement("CRN") : oCRN.InnerText = CRN
            Dim oNINO As XmlNode = oXML.CreateElement("NINO") : oNINO.InnerText = NINO
            Dim oPartnership As XmlNode

            ' The If only copies nPartnership; oPartnership ends up Nothing exactly when no
            ' partnership was passed.
            If Not nPartnership Is Nothing Then
                oPartnership = nPartnership
            Else
                oPartnership = Nothing
            End If

            ' nAddress must not be Nothing because its InnerText is read below. Both it and
            ' nPartnership must have been created by the same oXML, or AppendChild throws.
            Dim oAddress As XmlNode = nAddress
            Dim oTelephone As XmlNode = oXML.CreateElement("Telephone") : oTelephone.InnerText = Telephone


            If Not oAction.InnerText = "" Then Subcontractor.AppendChild(oAction)
            If Not oType.InnerText = "" Then Subcontractor.AppendChild(oType)

            If TradingName Is Nothing OrElse TradingName.Trim = "" OrElse TradingName = "(Empty)" Then
                Dim Name As XmlNode = oXML.CreateElement("Name")
                Dim Forename As XmlNode = oXML.CreateElement("Fore") : Forename.InnerText = Name_First
                Dim Middlename As XmlNode = oXML.CreateElement("Fore") : Middlename.InnerText = Name_Middle
                Dim Surname As XmlNode = oXML.CreateElement("Sur") : Surname.InnerText = Name_Surname

                If Not Forename.InnerText = "" And Not Forename.InnerText = "(Empty)" Then Name.AppendChild(Forename)
                If Not Middlename.InnerText = "" And Not Middlename.InnerText = "(Empty)" Then Name.AppendChild(Middlename)
                If Not Surname.InnerText = "" And Not Surname.InnerText = "(Empty)" Then Name.AppendChild(Surname)
                If Not Forename.InnerText.Trim & Middlename.InnerText.Trim & Surname.InnerText.Trim = "" Then Subcontractor.AppendChild(Name)
            End If

            ' TradingName is tested separately from the Name block above, so a trading name is
            ' emitted whenever it has a value.
            If Not oTradingName.InnerText = "" And Not oTradingName.InnerText = "(Empty)" Then Subcontractor.AppendChild(oTradingName)
            If Not oWorksRef.InnerText = "" And Not oWorksRef.InnerText = "(Empty)" Then Subcontractor.AppendChild(oWorksRef)
            If Not oUTR.InnerText = "" And Not oUTR.InnerText = "(Empty)" Then Subcontractor.AppendChild(oUTR)
            If Not oCRN.InnerText = "" And Not oCRN.InnerText = "(Empty)" Then Subcontractor.AppendChild(oCRN)
            If Not oNINO.InnerText = "" And Not oNINO.InnerText = "(Empty)" Then Subcontractor.AppendChild(oNINO)
            If Not oPartnership Is Nothing Then Subcontractor.AppendChild(oPartnership)

            'Address and telephone should only be appended if there is something in the UTO file
            If Not oAddress.InnerText = "" And Not oAddress.InnerText = "(Empty)" Then Subcontractor.AppendChild(oAddress)
            If Not oTelephone.InnerText = "" And Not oTelephone.InnerText = "(Empty)" Then Subcontractor.AppendChild(oTelephone)

        Catch ex As Exception
            Throw ex
        End Try
        Return Subcontractor
    End Function
    ''' <summary>
    ''' Builds a Contractor element with UTR and AOref. All spaces are removed first, so "12 34" is
    ''' written as "1234", and a value that is empty after that is left out.
    ''' </summary>
    Public Function XMLCREATE_Contractor(ByRef oXML As XmlDocument, ByVal UTR As String, ByVal AOref As String) As XmlNode
        '---------------------------------------------------------------------------------------------------------
        'creates Contractor node
        Dim Contractor As XmlNode = oXML.CreateElement("Contractor")
        Try
            Dim oUTR As XmlNode = oXML.CreateElement("UTR") : oUTR.InnerText = UTR.Replace(" ", "")
            Dim oAOref As XmlNode = oXML.CreateElement("AOref") : oAOref.InnerText = AOref.Replace(" ", "")

            If Not oUTR.InnerText = "" Then Contractor.AppendChild(oUTR)
            If Not oAOref.InnerText = "" Then Contractor.AppendChild(oAOref)

        Catch ex As Exception
            Throw ex
        End Try
        Return Contractor
    End Function
#End Region
#Region "Header Creation Functions"
    ''' <summary>
    ''' Builds GovTalkDetails with Keys, TargetDetails and ChannelRouting, always in that order.
    ''' These three containers are appended even when all their children were left out.
    ''' </summary>
    Public Function XMLCREATE_GovTalkDetails(ByRef oXML As XmlDocument, ByVal TaxOfficeNumber As String, ByVal TaxOfficeReference As String, ByVal TargetOrganisation As String, ByVal Channel_Product As String, ByVal VendorID As String) As XmlNode
        '---------------------------------------------------------------------------------------------------------
        'creates GovTalkDetails node
        Dim GovTalkDetails As XmlNode = oXML.CreateElement("GovTalkDetails")
        Try
            Dim Keys As XmlNode = oXML.CreateElement("Keys")
            Dim TOfficeNumber As XmlNode = oXML.CreateElement("Key")
            TOfficeNumber.InnerText = TaxOfficeNumber
            TOfficeNumber.Attributes.Append(oXML.CreateAttribute("Type"))
            ' Attributes(0) is the Type attribute just appended, because a newly created element
            ' has no other attributes.
            TOfficeNumber.Attributes(0).InnerText = "TaxOfficeNumber"

            Dim TOfficeReference As XmlNode = oXML.CreateElement("Key")
            TOfficeReference.InnerText = TaxOfficeReference
            TOfficeReference.Attributes.Append(oXML.CreateAttribute("Type"))
            TOfficeReference.Attributes(0).InnerText = "TaxOfficeReference"

            Dim TargetDetails As XmlNode = oXML.CreateElement("TargetDetails")
            Dim Organisation As XmlNode = oXML.CreateElement("Organisation") : Organisation.InnerText = TargetOrganisation

            Dim ChannelRouting As XmlNode = oXML.CreateElement("ChannelRouting")
            Dim Channel As XmlNode = oXML.CreateElement("Channel")
            Dim ChannelURI As XmlNode = oXML.CreateElement("URI") : ChannelURI.InnerText = VendorID
            Dim ChannelProduct As XmlNode = oXML.CreateElement("Product") : ChannelProduct.InnerText = Channel_Product
            ' The channel version comes from the running assembly's major and minor numbers joined
            ' with a dot; the build and revision numbers are dropped.
            Dim ChannelVersion As XmlNode = oXML.CreateElement("Version") : ChannelVersion.InnerText = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor

            If Not ChannelURI.InnerText = "" Then Channel.AppendChild(ChannelURI)
            If Not ChannelProduct.InnerText = "" Then Channel.AppendChild(ChannelProduct)
            If Not ChannelVersion.InnerText = "" Then Channel.AppendChild(ChannelVersion)

            ChannelRouting.AppendChild(Channel)

            If Not Organisation.InnerText = "" Then TargetDetails.AppendChild(Organisation)

            If Not TOfficeNumber.InnerText = "" Then Keys.AppendChild(TOfficeNumber)
            If Not TOfficeReference.InnerText = "" Then Keys.AppendChild(TOfficeReference)

            GovTalkDetails.AppendChild(Keys)
            GovTalkDetails.AppendChild(TargetDetails)
            GovTalkDetails.AppendChild(ChannelRouting)
        Catch ex As Exception
            Throw ex
        End Try
        Return GovTalkDetails

    End Function
    ''' <summary>
    ''' Builds a Header with MessageDetails (empty CorrelationID, XML transformation, test flag
    ''' taken from settings) and SenderDetails. The credential pair is chosen by a case-sensitive
    ''' test for "VAT" in the message class.
    ''' </summary>
    Public Function XMLCREATE_Header(ByRef oXML As XmlDocument, ByVal MessageClass As String, ByVal MessageQualifier As String, ByVal MessageFunction As String) As XmlNode
        '---------------------------------------------------------------------------------------------------------
        'creates Header node with 'Message Details' and 'Sender Details' subsections
        Dim Header As XmlElement = oXML.CreateElement("Header")
        ' CorrelationID is passed as "", so a header built here always carries an empty
        ' CorrelationID element.
        Dim xMessageDetails As XmlNode = XMLCREATE_MessageDetails(oXML, MessageClass, MessageQualifier, MessageFunction, "", "XML", My.Settings.TestMode)
        Dim xSenderDetails As XmlNode
        If MessageClass.Contains("VAT") Then
            xSenderDetails = XMLCREATE_SenderDetails(oXML, My.Settings.GATEWAYSenderID_VAT, "clear", "principal", My.Settings.GATEWAYAuthenticationValue_VAT)
        Else
            xSenderDetails = XMLCREATE_SenderDetails(oXML, My.Settings.GATEWAYSenderID, "clear", "principal", My.Settings.GATEWAYAuthenticationValue)
        End If

        Header.AppendChild(xMessageDetails)
        Header.AppendChild(xSenderDetails)
        Return Header
    End Function
    ''' <summary>
    ''' Builds SenderDetails as IDAuthentication holding SenderID and Authentication (Method, then
    ''' Role only if it is not blank, then Value). Value is appended even when it is empty.
    ''' </summary>
    Private Function XMLCREATE_SenderDetails(ByRef oXML As XmlDocument, ByVal Message_SenderID As String, ByVal Authentication_Method As String, ByVal Authentication_Role As String, ByVal Authentication_Value As String) As XmlNode
        '---------------------------------------------------------------------------------------------------------
        'creates Sender Details node
        Dim SenderDetails As XmlNode = oXML.CreateElement("SenderDetails")
        Try
            Dim SenderDetailsSection As XmlNode = oXML.CreateElement("SenderID")
            SenderDetailsSection.AppendChild(oXML.CreateTextNode(Message_SenderID))

            Dim IDAuthentication As XmlNode = oXML.CreateElement("IDAuthentication")

            Dim Authentication As XmlNode = oXML.CreateElement("Authentication")
            Dim Method As XmlNode = oXML.CreateElement("Method") : Method.InnerText = Authentication_Method
            Dim Role As XmlNode = oXML.CreateElement("Role") : Role.InnerText = Authentication_Role
            Dim Value As XmlNode = oXML.CreateElement("Value") : Value.InnerText = Authentication_Value

            Authentication.AppendChild(Method)
            If Not Role.InnerText.Trim = "" Then Authentication.AppendChild(Role)
            Authentication.AppendChild(Value)

            IDAuthentication.AppendChild(SenderDetailsSection)
            IDAuthentication.AppendChild(Authentication)

            SenderDetails.AppendChild(IDAuthentication)

            Return SenderDetails

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Builds MessageDetails with Class, Qualifier, Function, CorrelationID and Transformation
    ''' always present, and GatewayTest only in test mode.
    ''' </summary>
    Private Function XMLCREATE_MessageDetails(ByRef oXML As XmlDocument, ByVal Message_Class As String, ByVal Message_Qualifier As String, ByVal Message_Function As String, ByVal Message_CorrelationID As String, ByVal Message_Transformation As String, ByVal GatewayTest As Boolean) As XmlNode
        '---------------------------------------------------------------------------------------------------------
        'creates Message Details node
        Dim MessageDetails As XmlNode = oXML.CreateElement("MessageDetails")
        Try
            Dim MessageDetailsClass As XmlNode = oXML.CreateElement("Class") : MessageDetailsClass.InnerText = Message_Class
            Dim MessageDetailsQualifier As XmlNode = oXML.CreateElement("Qualifier") : MessageDetailsQualifier.InnerText = Message_Qualifier
            Dim MessageDetailsFunction As XmlNode = oXML.CreateElement("Function") : MessageDetailsFunction.InnerText = Message_Function
            Dim MessageDetailsCorrelationID As XmlNode = oXML.CreateElement("CorrelationID") : MessageDetailsCorrelationID.InnerText = Message_CorrelationID
            Dim MessageDetailsTransformation As XmlNode = oXML.CreateElement("Transformation") : MessageDetailsTransformation.InnerText = Message_Transformation
            Dim MessageDetailsGatewayTest As XmlNode = oXML.CreateElement("GatewayTest")
            If GatewayTest Then 'GatewayTest is a boolean value
                MessageDetailsGatewayTest.InnerText = 1
            Else
                MessageDetailsGatewayTest.InnerText = 0
            End If

            MessageDetails.AppendChild(MessageDetailsClass)
            MessageDetails.AppendChild(MessageDetailsQualifier)
            MessageDetails.AppendChild(MessageDetailsFunction)
            MessageDetails.AppendChild(MessageDetailsCorrelationID)
            MessageDetails.AppendChild(MessageDetailsTransformation)
            ' The string "1" is compared numerically with 1, so in live mode no GatewayTest
            ' element is written at all rather than one holding 0; ApplyIRMark later adds or
            ' removes the flag again to match the settings.
            If MessageDetailsGatewayTest.InnerText = 1 Then MessageDetails.AppendChild(MessageDetailsGatewayTest)

            Return MessageDetails

        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region
#Region "Body Creation Functions"
    ''' <summary>
    ''' Builds an IRheader with two Key elements (always present, even when empty, unlike in
    ''' GovTalkDetails), then PeriodEnd, DefaultCurrency and Sender. It adds no IRmark, but
    ''' ApplyIRMark's final write needs one to exist in the document.
    ''' </summary>
    Public Function XMLCREATE_IRheader(ByRef oXML As XmlDocument, ByVal IR_TaxOfficeNumber As String, ByVal IR_TaxOfficeReference As String, ByVal IR_TargetOrganisation As String, ByVal IR_PeriodEnd As String, ByVal IR_DefaultCurrency As String, ByVal IR_Sender As String) As XmlNode
        '---------------------------------------------------------------------------------------------------------
        'creates IRheader (for use in message bodies) node
        Dim IRheader As XmlNode = oXML.CreateElement("IRheader")
        Try

            Dim Keys As XmlNode = oXML.CreateElement("Keys")
            Dim TOfficeNumber As XmlNode = oXML.CreateElement("Key")
            TOfficeNumber.InnerText = IR_TaxOfficeNumber
            TOfficeNumber.Attributes.Append(oXML.CreateAttribute("Type"))
            TOfficeNumber.Attributes(0).InnerText = "TaxOfficeNumber"
            Dim TOfficeReference As XmlNode = oXML.CreateElement("Key")
            TOfficeReference.InnerText = IR_TaxOfficeReference
            TOfficeReference.Attributes.Append(oXML.CreateAttribute("Type"))
            TOfficeReference.Attributes(0).InnerText = "TaxOfficeReference"
            Dim PeriodEnd As XmlNode = oXML.CreateElement("PeriodEnd") : PeriodEnd.InnerText = IR_PeriodEnd
            Dim DefaultCurrency As XmlNode = oXML.CreateElement("DefaultCurrency") : DefaultCurrency.InnerText = IR_DefaultCurrency
            Dim Sender As XmlNode = oXML.CreateElement("Sender") : Sender.InnerText = IR_Sender

            Keys.AppendChild(TOfficeNumber)
            Keys.AppendChild(TOfficeReference)

            IRheader.AppendChild(Keys)
            IRheader.AppendChild(PeriodEnd)
            IRheader.AppendChild(DefaultCurrency)
            IRheader.AppendChild(Sender)

            ' Clearing these locals does not detach anything; the nodes stay referenced by the
            ' returned tree.
            Sender = Nothing
            DefaultCurrency = Nothing
            PeriodEnd = Nothing
            Keys = Nothing
            TOfficeReference = Nothing
            TOfficeNumber = Nothing

        Catch ex As Exception
            Throw ex
        End Try
        Return IRheader
    End Function
#End Region
#Region "Full Bespoke Message Creation"
#Region "Ad Hoc Message Creation"
    ''' <summary>
    ''' Builds a GovTalkMessage with EnvelopeVersion 2.0, a Header that holds only MessageDetails,
    ''' and GovTalkDetails targeting "IR". There is no SenderDetails and no Body. The node is
    ''' returned detached, so the caller must append it to oXML.
    ''' </summary>
    Public Function XMLCREATE_DELETEREQUEST(ByRef oXML As XmlDocument, ByVal Message_Class As String, ByVal Message_CorrelationID As String, ByVal Message_SenderID As String, ByVal TaxOfficeNumber As String, ByVal TaxOfficeReference As String, ByVal VendorID As String) As XmlNode
        '---------------------------------------------------------------------------------------------------------


        Dim GovTalkMessage As XmlNode = oXML.CreateElement("GovTalkMessage")

        Try

            Dim EnvelopeVersion As XmlNode = oXML.CreateElement("EnvelopeVersion")    '00. GovTalkMessage
            EnvelopeVersion.InnerText = "2.0"                                           '00. GovTalkMessage
            GovTalkMessage.AppendChild(EnvelopeVersion)                                 '00. GovTalkMessage


            Dim Header As XmlNode = oXML.CreateElement("Header")                        '01. Header
            GovTalkMessage.AppendChild(Header)                                          '01. Header

            ' Qualifier "request" and function "delete" are fixed; the supplied correlation ID
            ' identifies which earlier message the delete refers to.
            Dim MessageDetails As XmlNode = XMLCREATE_MessageDetails(oXML, Message_Class, "request", "delete", Message_CorrelationID, "XML", My.Settings.TestMode)    '02. MessageDetails
            Header.AppendChild(MessageDetails)                                          '02. messageDetails

            Dim GovTalkDetails As XmlNode = XMLCREATE_GovTalkDetails(oXML, TaxOfficeNumber, TaxOfficeReference, "IR", "GatewaySolver", VendorID)     '04. GovTalkDetails
            GovTalkMessage.AppendChild(GovTalkDetails)                                         '04. GateWayDetails

            GovTalkDetails = Nothing
            MessageDetails = Nothing
            Header = Nothing
            EnvelopeVersion = Nothing


        Catch ex As Exception
            Throw ex
        End Try
        Return GovTalkMessage
    End Function
    ''' <summary>
    ''' Builds a header-only GovTalkMessage (MessageDetails plus SenderDetails with the "clear"
    ''' method) followed by GovTalkDetails. The list and poll wrappers below differ only in the
    ''' function, qualifier and correlation ID they pass.
    ''' </summary>
    Public Function XMLCREATE_DATAREQUEST(ByRef oXML As XmlDocument, ByVal Message_Class As String, ByVal Message_CorrelationID As String, ByVal Message_SenderID As String, ByVal Authentication_Role As String, ByVal Authentication_Value As String, ByVal TaxOfficeNumber As String, ByVal TaxOfficeReference As String, ByVal Message_Function As String, ByVal Message_Qualifier As String) As XmlNode
        '---------------------------------------------------------------------------------------------------------
        Dim GovTalkMessage As XmlNode = oXML.CreateElement("GovTalkMessage")

        Try
            Dim EnvelopeVersion As XmlNode = oXML.CreateElement("EnvelopeVersion") : EnvelopeVersion.InnerText = "2.0"
            GovTalkMessage.AppendChild(EnvelopeVersion)

            Dim Header As XmlNode = oXML.CreateElement("Header")
            GovTalkMessage.AppendChild(Header)

            Dim MessageDetails As XmlNode = XMLCREATE_MessageDetails(oXML, Message_Class, Message_Qualifier, Message_Function, Message_CorrelationID, "XML", My.Settings.TestMode)
            Header.AppendChild(MessageDetails)

            Dim SenderDetails As XmlNode = XMLCREATE_SenderDetails(oXML, Message_SenderID, "clear", Authentication_Role, Authentication_Value)
            Header.AppendChild(SenderDetails)

            Dim GovTalkDetails As XmlNode

            ' Both branches build the same GovTalkDetails, taking the vendor ID from
            ' ReleaseConfiguration instead of from a parameter.
            If Message_Class.ToUpper.Contains("PAYE") Then
                GovTalkDetails = XMLCREATE_GovTalkDetails(oXML, TaxOfficeNumber, TaxOfficeReference, "IR", "GatewaySolver", ReleaseConfiguration.VendorId)
                GovTalkMessage.AppendChild(GovTalkDetails)
            Else
                GovTalkDetails = XMLCREATE_GovTalkDetails(oXML, TaxOfficeNumber, TaxOfficeReference, "IR", "GatewaySolver", ReleaseConfiguration.VendorId)
                GovTalkMessage.AppendChild(GovTalkDetails)
            End If

            GovTalkDetails = Nothing
            SenderDetails = Nothing
            MessageDetails = Nothing
            Header = Nothing
            EnvelopeVersion = Nothing


        Catch ex As Exception
            Throw ex
        End Try
        Return GovTalkMessage
    End Function
    Public Function XMLCREATE_ListRequest(ByRef oXML As XmlDocument, ByVal Message_Class As String, ByVal Message_SenderID As String, ByVal Authentication_Role As String, ByVal Authentication_Value As String, ByVal TaxOfficeNumber As String, ByVal TaxOfficeReference As String) As XmlNode

        ' Named arguments are used because DATAREQUEST takes Function before Qualifier; the call
        ' gives function "list", qualifier "request" and an empty correlation ID.
        Return XMLCREATE_DATAREQUEST(oXML, Message_Class, "", Message_SenderID, Authentication_Role, Authentication_Value, TaxOfficeNumber, TaxOfficeReference, Message_Function:="list", Message_Qualifier:="request")
    End Function
    Public Function XMLCREATE_SubmitPoll(ByRef oXML As XmlDocument, ByVal Message_Class As String, ByVal Message_CorrelationID As String, ByVal Message_SenderID As String, ByVal Authentication_Role As String, ByVal Authentication_Value As String, ByVal TaxOfficeNumber As String, ByVal TaxOfficeReference As String) As XmlNode
        ' Passed by position, so Message_Function is "submit" and Message_Qualifier is "poll"; the
        ' correlation ID picks which submission is polled.
        Return XMLCREATE_DATAREQUEST(oXML, Message_Class, Message_CorrelationID, Message_SenderID, Authentication_Role, Authentication_Value, TaxOfficeNumber, TaxOfficeReference, "submit", "poll")
    End Function


#End Region

#End Region

End Module
