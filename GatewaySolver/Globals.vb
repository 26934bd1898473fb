Imports System.IO
Imports System.Xml
Imports System.Text
Imports System.Security.Cryptography
Imports System.Reflection
Imports QuabeLio.ESS_Generic
Imports System.Text.RegularExpressions
Imports System.Globalization
Imports System.Xml.Linq

''' <summary>
''' Provides the shared state and helpers behind gateway filing: sending submissions, delete
''' requests and polls, reading the replies, formatting money and dates, and exporting grids to CSV.
''' SendMessage, SendDeleteRequest and CheckPollMessage each pick the test or live Transmit endpoint
''' from My.Settings.TestMode and build the request text for a MessageType. ReturnGatewayErrorText
''' then reads the gateway's reply. Diagnostics are limited by design: LogThis, ReportException and
''' the audit writers never record message text, only allow-listed event names, message classes,
''' qualifiers and numeric codes. ReadAuditEnvelope feeds WriteEnvelopeAudit, and every write goes
''' through AppendSafeTrace or SaveAuditXml, which swallow their own failures so logging never stops
''' the caller.
''' </summary>
Public Module Globals


    ''' <summary>
    ''' Starts at Standard, the enum's zero value and its only member.
    ''' </summary>
    Public gMyEdition As Edition
    Public Enum Edition
        Standard
    End Enum


    ''' <summary>
    ''' Starts as "Unregistered", while the name fields below start as Nothing.
    ''' </summary>
    Public gReg_Company As String = "Unregistered"
    Public gReg_FirstName As String
    Public gReg_LastName As String

    ''' <summary>
    ''' An expiry date that is never assigned holds Date's default value.
    ''' </summary>
    Public gExpiryDate_CIS As Date
    Public gExpiryDate_VAT As Date
    Public gExpiryDate_CT As Date
    Public gExpiryDate_P35 As Date

    ''' <summary>
    ''' Read once from the saved settings when the module initialises, so later changes to that
    ''' setting are not reflected here.
    ''' </summary>
    Public gCachedHardwareID As String = My.Settings.HardwareFingerPrintVersion2

    Public gLicensedOK As Boolean = False

    Public gHMRCFieldsMissing As Boolean = False
    Public Cached_OnlineAuthorisationCheck As Boolean

    ''' <summary>
    ''' Blocks the calling thread, including the UI thread when called from a form; Pause converts
    ''' seconds into the milliseconds it takes.
    ''' </summary>
    Public Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)

    ''' <summary>
    ''' When True, LogThis returns without writing; ReportException, LogThisForced and the audit
    ''' writers do not check this flag.
    ''' </summary>
    Public gDisableLoggingDueToFileAccessException As Boolean = False

    ''' <summary>
    ''' Captured once at module start-up, unlike IsDebugMode and the My.Settings.DebugMode checks
    ''' below, which read the setting on every call.
    ''' </summary>
    Public gIsDebugMode As Boolean = IsDebugMode()

    ''' <summary>
    ''' Strips every double-quote character from a CSV file and returns the path of a new file
    ''' holding the result, leaving the input untouched. Quotes inside field values go too, so the
    ''' line "a","b ""x""" becomes a,b x. The whole file is read into memory at once.
    ''' </summary>
    Public Function ReturnFilePathWithoutContentQuotes(ByVal CSVFileName As String) As String

        Dim Temp As String = File.ReadAllText(CSVFileName)
        Temp = Temp.Replace("""", "")

        ' Nothing here deletes the new file once the caller is done with it.
        Dim tempFile As String = GetTempFileName()
        File.WriteAllText(tempFile, Temp)
        Return tempFile


    End Function


    ''' <summary>
    ''' Writes no XML text: in debug mode it saves only the audit summary that ReadAuditEnvelope
    ''' extracts (class, qualifier, function and error codes), with no direction, stage or
    ''' environment.
    ''' </summary>
    Public Sub DumpXMLToDisk(ByVal XMLString As String, FilePrefix As String)
        If My.Settings.DebugMode Then WriteEnvelopeAudit(ReadAuditEnvelope(XMLString, True), Nothing, Nothing, False)
    End Sub


    ''' <summary>
    ''' Collects gateway error text from a response: the GovTalkDetails error text first, then the
    ''' Body error text on a new line. Unprefixed XPath steps match only elements in no namespace,
    ''' so these paths find nothing while a default namespace is still declared; StripXMLNamespaces
    ''' removes those declarations. Malformed XML makes LoadXml throw to the caller.
    ''' </summary>
    Public Function ReturnGatewayErrorText(ByVal GatewayResponseXML As String) As String
        Dim ErrorText As String = ""

        Dim doc As New XmlDocument
        doc.LoadXml(GatewayResponseXML)

        '<Error>
        '<RaisedBy>Gateway</RaisedBy>
        '<Number>2001</Number>
        '<Text>SenderID unknown</Text>
        '</Error >

        Dim node As XmlNode = doc.SelectSingleNode("GovTalkMessage/GovTalkDetails/GovTalkErrors/Error/Text")
        ' The leading // lets Body sit at any depth, while the first path must start at the
        ' document root.
        Dim node2 As XmlNode = doc.SelectSingleNode("//Body/ErrorResponse/Error/Text")

        If node IsNot Nothing Then ErrorText = node.InnerText

        'If any error text found, capture it and return
        If node2 IsNot Nothing Then
            ' When only the Body error exists, the result starts with a line break followed by the
            ' body text; with neither error the result stays empty.
            ErrorText = ErrorText & vbCrLf & node2.InnerText

            ' ...and save file to help debug
            DumpXMLToDisk(GatewayResponseXML, "ErrorResponse_")

        End If

        Return ErrorText
    End Function


    ''' <summary>
    ''' Builds a delete request for the given message class and correlation ID and sends it to the
    ''' test or live submission endpoint. Any failure, including one while the request is being
    ''' built, is shown through ShowError, and the method then returns an empty string.
    ''' </summary>
    Public Function SendDeleteRequest(ByVal Type As MessageType, ByVal CorrelationID As String) As String

        Dim XMLString As XmlDocument
        Dim response As String = ""

        Try

            Dim oTransmit As Transmit
            If My.Settings.TestMode = True Then
                oTransmit = New Transmit(Transmit.URLType.TestSubmit)
            Else
                oTransmit = New Transmit(Transmit.URLType.LiveSubmit)
            End If


            XMLString = New XmlDocument

            Dim sTemp As String = ""

            ' The PAYE and CIS cases differ only in the class name placed in the envelope. The VAT
            ' return instead goes through HmrcQueue.Request with the "delete" function and the VAT
            ' registration number.
            Select Case Type

                Case MessageType.CIS300MR
                    sTemp = XMLCreation.XMLCREATE_DELETEREQUEST(XMLString, "IR-CIS-CIS300MR", CorrelationID, My.Settings.GATEWAYSenderID, My.Settings.HMRCTaxOfficeNumber, My.Settings.HMRCTaxOfficeReference, ReleaseConfiguration.VendorId).OuterXml

                Case MessageType.Verify
                    sTemp = XMLCreation.XMLCREATE_DELETEREQUEST(XMLString, "IR-CIS-VERIFY", CorrelationID, My.Settings.GATEWAYSenderID, My.Settings.HMRCTaxOfficeNumber, My.Settings.HMRCTaxOfficeReference, ReleaseConfiguration.VendorId).OuterXml

                Case MessageType.EasyBuildP35

                    sTemp = XMLCreation.XMLCREATE_DELETEREQUEST(XMLString, "IR-PAYE-EOY", CorrelationID, My.Settings.GATEWAYSenderID, My.Settings.HMRCTaxOfficeNumber, My.Settings.HMRCTaxOfficeReference, ReleaseConfiguration.VendorId).OuterXml

                Case MessageType.IR_PAYE_EXB

                    sTemp = XMLCreation.XMLCREATE_DELETEREQUEST(XMLString, "IR-PAYE-EXB", CorrelationID, My.Settings.GATEWAYSenderID, My.Settings.HMRCTaxOfficeNumber, My.Settings.HMRCTaxOfficeReference, ReleaseConfiguration.VendorId).OuterXml

                Case MessageType.IR_PAYE_MOV

                    sTemp = XMLCreation.XMLCREATE_DELETEREQUEST(XMLString, "IR-PAYE-MOV", CorrelationID, My.Settings.GATEWAYSenderID, My.Settings.HMRCTaxOfficeNumber, My.Settings.HMRCTaxOfficeReference, ReleaseConfiguration.VendorId).OuterXml


                Case MessageType.HMRC_PAYE_RTI_FPS

                    sTemp = XMLCreation.XMLCREATE_DELETEREQUEST(XMLString, "HMRC-PAYE-RTI-FPS", CorrelationID, My.Settings.GATEWAYSenderID, My.Settings.HMRCTaxOfficeNumber, My.Settings.HMRCTaxOfficeReference, ReleaseConfiguration.VendorId).OuterXml

                Case MessageType.HMRC_PAYE_RTI_EPS

                    sTemp = XMLCreation.XMLCREATE_DELETEREQUEST(XMLString, "HMRC-PAYE-RTI-EPS", CorrelationID, My.Settings.GATEWAYSenderID, My.Settings.HMRCTaxOfficeNumber, My.Settings.HMRCTaxOfficeReference, ReleaseConfiguration.VendorId).OuterXml

                Case MessageType.HMRC_PAYE_RTI_EAS

                    sTemp = XMLCreation.XMLCREATE_DELETEREQUEST(XMLString, "HMRC-PAYE-RTI-EAS", CorrelationID, My.Settings.GATEWAYSenderID, My.Settings.HMRCTaxOfficeNumber, My.Settings.HMRCTaxOfficeReference, ReleaseConfiguration.VendorId).OuterXml

                Case MessageType.VAT100_UpToNovember2009

                    sTemp = HmrcQueue.Request("HMCE-VATDEC-ORG-VAT100-STD", "delete", CorrelationID, "", "", My.Settings.TestMode, ReleaseConfiguration.VendorId, My.Settings.VATReg)


                Case MessageType.VAT100_FromNovember2009

                    sTemp = HmrcQueue.Request("HMRC-VAT-DEC", "delete", CorrelationID, "", "", My.Settings.TestMode, ReleaseConfiguration.VendorId, My.Settings.VATReg)

            End Select


            ' The request goes to the submission URL chosen above, not to a poll URL.
            response = oTransmit.sendMessage(sTemp)

            XMLString = Nothing
            oTransmit = Nothing

        Catch exc As Exception
            ShowError(exc)
        End Try

        Return response

    End Function

    ''' <summary>
    ''' Sends the XML commands requested by the user to the gateway.  
    ''' If an error occurs at HTTPS level then it is trapped and returns the text
    ''' </summary>
    ''' <param name="XMLString"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SendMessage(ByVal XMLString As String) As String

        Dim success As String = ""
        Dim oTransmit As Transmit

        ' Unlike SendDeleteRequest, failures here reach the caller as exceptions and no dialog is
        ' shown.
        Try

            If My.Settings.TestMode = True Then
                oTransmit = New Transmit(Transmit.URLType.TestSubmit)
            Else
                oTransmit = New Transmit(Transmit.URLType.LiveSubmit)
            End If

            success = oTransmit.sendMessage(XMLString)

        Catch exc As Exception
            Throw exc

        End Try


        oTransmit = Nothing

        Return success

    End Function


    ''' <summary>
    ''' Converts a database value to Double. DBNull gives 0, and other values use Visual Basic's
    ''' implicit conversion. Anything that fails to convert, such as "abc", also gives 0, so a bad
    ''' value cannot be told apart from zero.
    ''' </summary>
    Public Function MND(ByVal o As Object) As Double
        Try
            If IsDBNull(o) Then Return 0.0
            Return o
        Catch ex As Exception
            Return 0.0
        End Try

    End Function

    ''' <summary>
    ''' Follows the same rules as MND but gives a Long; a Double of 12.5 becomes 12 through banker's
    ''' rounding.
    ''' </summary>
    Public Function MNL(ByVal o As Object) As Long
        Try
            If IsDBNull(o) Then Return 0
            Return o
        Catch ex As Exception
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Follows the same rules as MND but gives an Integer; values beyond Integer's range overflow,
    ''' which is caught, so they return 0.
    ''' </summary>
    Public Function MNI(ByVal i As Object) As Integer
        Try
            If IsDBNull(i) Then Return 0
            Return i
        Catch ex As Exception
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Null, empty, or any value whose conversion to String fails gives an empty string; otherwise
    ''' the value's string form is returned.
    ''' </summary>
    Public Function MNS(ByVal s As Object) As String
        Try
            If String.IsNullOrEmpty(s) Then Return String.Empty
            Return s
        Catch ex As Exception
            Return ""
        End Try

    End Function

    Public Function IsDebugMode() As Boolean
        Return My.Settings.DebugMode
    End Function


    ''' <summary>
    ''' Returns the first 5th of a month that falls on or after the date, as yyyy-MM-05. For
    ''' example, 10 March 2024 gives "2024-04-05", 5 March 2024 gives "2024-03-05", and 20 December
    ''' 2024 gives "2025-01-05".
    ''' </summary>
    Public Function CurrentIRPeriod(ByVal Date1 As Date) As String

        ' The trace records only event=tax-period, because LogThis never writes the text it is
        ' given.
        LogThis("CurrentIRPeriod IN (Date1 = " & Date1 & ")")

        ' Assigning the Integer month to a String turns it into text, so the length check below
        ' can zero-pad it.
        Dim sTemp As String = Date1.Month
        If Date1.Day > 5 Then sTemp = Date1.Month + 1

        If sTemp.Length = 1 Then sTemp = "0" & sTemp


        ' Only a December date after the 5th reaches "13", which rolls over to January of the next
        ' year.
        If sTemp = "13" Then
            'special case - jan next year
            sTemp = "01"
            Date1 = Date1.AddYears(1)
        End If


        LogThis("CurrentIRPeriod returns " & Format(Date1, "yyyy") & "-" & sTemp & "-05")

        Return Format(Date1, "yyyy") & "-" & sTemp & "-05"

    End Function

    ''' <summary>
    ''' Integer values follow declaration order from 0, so inserting a member renumbers every member
    ''' after it. SendDeleteRequest and CheckPollMessage map these members to gateway class names.
    ''' </summary>
    Public Enum MessageType As Integer
        Verify
        CIS300MR
        EasyBuildP35
        IR_PAYE_EXB
        IR_PAYE_MOV
        HMRC_VAT_DEC
        HMRC_VAT_DEC_TIL
        VAT100_UpToNovember2009
        VAT100_FromNovember2009
        HMRC_PAYE_RTI_FPS
        HMRC_PAYE_RTI_EAS
        HMRC_PAYE_RTI_EPS
        CISSubcontractor
        EmpDeclaration
        StarterDeclaration
        HMRC_PAYE_TSCoC_1_0
        HMRC_PAYE_RTI_NVR
        HMRC_PAYE_EPSCoC_2015_16
    End Enum

    ''' <summary>
    ''' Truncates to whole milliseconds: 1.5 seconds sleeps for 1500 ms, and 0.0004 seconds sleeps
    ''' for 0.
    ''' </summary>
    Public Sub Pause(ByVal seconds As Single)
        Sleep(Int(seconds * 1000.0))
    End Sub

    ''' <summary>
    ''' These return fixed values, and none of them reads the registration or expiry fields above.
    ''' </summary>
    Public Function RegisteredName() As String
        Return "RegisteredName"
    End Function

    Public Function IsRegistered() As String
        Return "IsRegistered"
    End Function

    Public Function GetEdition() As Edition
        Return "GetEdition"
    End Function

    Public Function DaysLeft() As Integer
        Return 0
    End Function

    ''' <summary>
    ''' Returns the lngIndex-th field of strIn, counting from 1, after splitting on chrDelimit. An
    ''' index past the end gives an empty string: for "a,b,c" with ",", index 2 gives "b" and index
    ''' 4 gives "". An index of 0 or below passes the bound check, but it then indexes below zero,
    ''' which throws and is caught, so it also gives "".
    ''' </summary>
    Public Function GetDelimitedWord(ByVal strIn As String, ByVal lngIndex As Long, ByVal chrDelimit As String) As String

        Dim vntArray As Object = strIn.Split(chrDelimit)
        ' GetUpperBound(0) is the field count minus one, so "a,b,c" gives 2.
        Dim lngMaxIndex As Long = strIn.Split(chrDelimit).GetUpperBound(0)

        Try

            If lngIndex - 1 <= lngMaxIndex Then
                Return vntArray(lngIndex - 1)
            Else
                Return ""
            End If

        Catch ex As System.IndexOutOfRangeException
            Return ""
        Catch exc As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Records the exception through ReportException before showing a generic warning owned by the
    ''' active form. The dialog never shows the exception's details.
    ''' </summary>
    Friend Sub ShowError(ByVal exc As Exception)

        ReportException(exc)

        System.Windows.Forms.MessageBox.Show(Form.ActiveForm,
                        "Gateway Solver could not finish this action. Check the last saved result before trying again. If you were filing, open Return history and check the outcome first." & Environment.NewLine & Environment.NewLine & "If this happens again, contact support@vendor.example with the application version and the time it happened.",
                        "Action interrupted",
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Warning)

    End Sub


    ''' <summary>
    ''' Wraps MsgBox by casting the buttons value to MsgBoxStyle and the result back to
    ''' DialogResult. Both pairs of enums share numeric values: OKCancel is 1 in each, and a Cancel
    ''' click returns 2, which is DialogResult.Cancel.
    ''' </summary>
    Public Function ShowMessageBox(ByVal Message As String, ByVal Caption As String, Optional ByVal Buttons As MessageBoxButtons = MessageBoxButtons.OKCancel, Optional ByVal Icon As MessageBoxIcon = MessageBoxIcon.None) As DialogResult
        Return MsgBox(Message, CType(Buttons, MsgBoxStyle) Or CType(Icon, MsgBoxStyle), Caption)
    End Function

    ''' <summary>
    ''' Removes the exact declaration strings for the envelope, error-response and CIS/success
    ''' response namespaces. A declaration written with other spacing, quotes or prefix is left in
    ''' place. Making elements unqualified this way is what lets unprefixed XPath, as in
    ''' ReturnGatewayErrorText, match them. Nothing becomes an empty string through CStr.
    ''' </summary>
    Public Function StripXMLNamespaces(ByVal InString As Object) As String


        Return CStr(InString).Replace("xmlns:auto-ns1=""http://govtalk.gov.uk/CM/envelope""", "").Replace("xmlns=""http://www.govtalk.gov.uk/taxation/CISresponse""", "").Replace("xmlns=""http://www.inlandrevenue.gov.uk/SuccessResponse""", "").Replace("xmlns:auto-ns1=""http://www.govtalk.gov.uk/CM/envelope""", "").Replace("xmlns:gti=""http://www.govtalk.gov.uk/CM/envelope""", "").Replace("xmlns:erp=""http://www.govtalk.gov.uk/CM/errorresponse""", "").Replace("xmlns=""http://www.govtalk.gov.uk/CM/envelope""", "").Replace("xmlns=""http://www.govtalk.gov.uk/CM/errorresponse""", "")


    End Function

    ''' <summary>
    ''' Returns True when any network interface is up; this does not show that the gateway or the
    ''' internet can be reached.
    ''' </summary>
    Public Function IsOnline() As Boolean
        Return Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable()
    End Function

    ''' <summary>
    ''' Builds a poll request for the correlation ID and sends it to the test or live poll endpoint,
    ''' returning the raw response; exceptions reach the caller. PAYE and CIS classes go through
    ''' XMLCreation with the gateway sender ID and authentication value, while VAT goes through
    ''' HmrcQueue with the "poll" function.
    ''' </summary>
    Public Function CheckPollMessage(ByVal CorrelationID As String, ByVal MessageType As MessageType) As String

        ' Only event=poll reaches the trace; the correlation ID and message type are not recorded.
        LogThis("Globals.CheckPollMessage IN (CorrelationID = " & CorrelationID & ") MessageType = " & MessageType.ToString)

        Dim XMLString As XmlDocument = New XmlDocument
        Dim oTransmit As Transmit

        If My.Settings.TestMode = True Then
            oTransmit = New Transmit(Transmit.URLType.TestPoll)
        Else
            oTransmit = New Transmit(Transmit.URLType.LivePoll)
        End If

        Dim sTemp As String = ""

        Select Case MessageType

            Case MessageType.Verify
                sTemp = XMLCreation.XMLCREATE_SubmitPoll(XMLString, "IR-CIS-VERIFY", CorrelationID, My.Settings.GATEWAYSenderID, "", My.Settings.GATEWAYAuthenticationValue, My.Settings.HMRCTaxOfficeNumber, My.Settings.HMRCTaxOfficeReference).OuterXml

            Case MessageType.CIS300MR
                sTemp = XMLCreation.XMLCREATE_SubmitPoll(XMLString, "IR-CIS-CIS300MR", CorrelationID, My.Settings.GATEWAYSenderID, "", My.Settings.GATEWAYAuthenticationValue, My.Settings.HMRCTaxOfficeNumber, My.Settings.HMRCTaxOfficeReference).OuterXml

            Case MessageType.EasyBuildP35
                sTemp = XMLCreation.XMLCREATE_SubmitPoll(XMLString, "IR-PAYE-EOY", CorrelationID, My.Settings.GATEWAYSenderID, "", My.Settings.GATEWAYAuthenticationValue, My.Settings.HMRCTaxOfficeNumber, My.Settings.HMRCTaxOfficeReference).OuterXml

            Case MessageType.IR_PAYE_EXB
                sTemp = XMLCreation.XMLCREATE_SubmitPoll(XMLString, "IR-PAYE-EXB", CorrelationID, My.Settings.GATEWAYSenderID, "", My.Settings.GATEWAYAuthenticationValue, My.Settings.HMRCTaxOfficeNumber, My.Settings.HMRCTaxOfficeReference).OuterXml

            Case MessageType.IR_PAYE_MOV
                sTemp = XMLCreation.XMLCREATE_SubmitPoll(XMLString, "IR-PAYE-MOV", CorrelationID, My.Settings.GATEWAYSenderID, "", My.Settings.GATEWAYAuthenticationValue, My.Settings.HMRCTaxOfficeNumber, My.Settings.HMRCTaxOfficeReference).OuterXml

            Case MessageType.HMRC_PAYE_RTI_FPS
                sTemp = XMLCreation.XMLCREATE_SubmitPoll(XMLString, "HMRC-PAYE-RTI-FPS", CorrelationID, My.Settings.GATEWAYSenderID, "", My.Settings.GATEWAYAuthenticationValue, My.Settings.HMRCTaxOfficeNumber, My.Settings.HMRCTaxOfficeReference).OuterXml

            Case MessageType.HMRC_PAYE_RTI_EPS
                sTemp = XMLCreation.XMLCREATE_SubmitPoll(XMLString, "HMRC-PAYE-RTI-EPS", CorrelationID, My.Settings.GATEWAYSenderID, "", My.Settings.GATEWAYAuthenticationValue, My.Settings.HMRCTaxOfficeNumber, My.Settings.HMRCTaxOfficeReference).OuterXml

            Case MessageType.HMRC_PAYE_RTI_EAS
                sTemp = XMLCreation.XMLCREATE_SubmitPoll(XMLString, "HMRC-PAYE-RTI-EAS", CorrelationID, My.Settings.GATEWAYSenderID, "", My.Settings.GATEWAYAuthenticationValue, My.Settings.HMRCTaxOfficeNumber, My.Settings.HMRCTaxOfficeReference).OuterXml

            Case MessageType.VAT100_UpToNovember2009

                sTemp = HmrcQueue.Request("HMCE-VATDEC-ORG-VAT100-STD", "poll", CorrelationID, "", "", My.Settings.TestMode, ReleaseConfiguration.VendorId, My.Settings.VATReg)

            Case MessageType.VAT100_FromNovember2009

                sTemp = HmrcQueue.Request("HMRC-VAT-DEC", "poll", CorrelationID, "", "", My.Settings.TestMode, ReleaseConfiguration.VendorId, My.Settings.VATReg)

        End Select

        'HTML encoding errors-  add the required namespaces as per gateway guidance -dodgy but works
        sTemp = sTemp.Replace("<GovTalkMessage>", "<GovTalkMessage xmlns=""http://www.govtalk.gov.uk/CM/envelope"">")

        ' The namespace insertion above only changes an opening tag written exactly as
        ' <GovTalkMessage>, with no attributes; a root that already declares a namespace is left
        ' unchanged.
        LogThis("Globals.CheckPollMessage OUT")

        Return oTransmit.sendMessage(sTemp)

    End Function

    ''' <summary>
    ''' Converts a pounds amount to pence as an 11-digit, zero-padded string: "£123.45" becomes
    ''' "00000012345", and "250" becomes "00000025000". The point is simply removed, so the input
    ''' needs exactly two decimal places for the result to be in pence. A value longer than 11
    ''' digits is not cut.
    ''' </summary>
    Public Function ConvertBACSFormatCurrency(ByVal Input As String) As String
        Dim Temp As String = Input
        Temp = Temp.Replace("£", "")

        If Temp.Contains(".") Then
            Temp = Temp.Replace(".", "")
        Else
            Temp = Temp & "00"
        End If

        Temp = Temp.PadLeft(11, "0")

        Return Temp
    End Function

    ''' <summary>
    ''' Builds yyyy-MM-dd by hand, zero-padding month and day: 5 March 2024 gives "2024-03-05". The
    ''' year is written without padding.
    ''' </summary>
    Public Function ConvertDateToHMRCFormat(ByVal NormalDate As Date) As String
        Dim sTempMonth As String = DatePart(DateInterval.Month, NormalDate)
        If CInt(sTempMonth) < 10 Then sTempMonth = "0" & sTempMonth

        Dim sTempDay As String = DatePart(DateInterval.Day, NormalDate)
        If sTempDay.Length = 1 Then
            sTempDay = "0" & sTempDay
        End If

        Dim sTempYear As String = DatePart(DateInterval.Year, NormalDate)


        Return sTempYear & "-" & sTempMonth & "-" & sTempDay
    End Function

    ''' <summary>
    ''' Asks for a file name, writes the visible grid as CSV (overwriting any existing file), then
    ''' opens the file. On Cancel, FileName stays empty, so the existence check below skips opening.
    ''' A file-in-use error gets its own message; other failures go to ShowError.
    ''' </summary>
    Public Sub ExportGridToCSV(ByVal dgv As DataGridView)
        Dim dlgSave As New SaveFileDialog
        With dlgSave
            .Title = "Please choose a file name"
            .Filter = "CSV files (*.csv)|*.csv"
            .CheckPathExists = True
            .AddExtension = True
            .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        End With
        If dlgSave.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Try
                My.Computer.FileSystem.WriteAllText(dlgSave.FileName, ConvertGridToCSV(dgv), False)
                'write to file, dont append

            Catch exp As System.IO.IOException
                ShowMessageBox("Unable to write to file " & dlgSave.FileName & ControlChars.CrLf & ControlChars.CrLf _
                & "Perhaps the file is in use? Please close down any applications already using this file and try again" & vbCrLf & exp.ToString(), "Unable to write to file", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Catch ex As Exception
                ShowError(ex)
            End Try

        End If

        If My.Computer.FileSystem.FileExists(dlgSave.FileName) Then
            ' Process.Start on a file path opens it with the program associated with .csv files.
            Process.Start(dlgSave.FileName)
        End If


        dlgSave = Nothing
    End Sub

    ''' <summary>
    ''' Builds CSV text from the visible columns: a header line of header texts, then one line per
    ''' row, joined by CRLF with no trailing line break. Commas inside cell values are deleted
    ''' rather than quoted, so "1,250.00" is written as 1250.00; header texts are not altered. A row
    ''' is dropped only when its text ends up empty, for example a single visible cell with an empty
    ''' value.
    ''' </summary>
    Public Function ConvertGridToCSV(ByVal dgv As DataGridView) As String

        Dim sReturn As String = ""

        For Each col As DataGridViewColumn In dgv.Columns
            If col.Visible Then sReturn = sReturn & "," & col.HeaderText
        Next

        ' Strips the comma that was added before the first header.
        If sReturn.StartsWith(",") Then sReturn = sReturn.Substring(1, sReturn.Length - 1)

        'end row with CR LF
        'start next row with comma separated fields

        Dim sRow As String = ""

        For Each row As DataGridViewRow In dgv.Rows
            sRow = ""
            For Each cell As DataGridViewCell In row.Cells
                If cell.Visible Then
                    sRow = sRow & "," & cell.FormattedValue.ToString.Replace(",", "")
                End If
            Next

            If sRow.StartsWith(",") Then sRow = sRow.Substring(1, sRow.Length - 1)
            If sRow <> "" Then sReturn = sReturn & vbCrLf & sRow

        Next

        Return sReturn
    End Function

    ''' <summary>
    ''' Returns the first direct child with the given local name, ignoring namespace, or Nothing. A
    ''' Nothing parent also gives Nothing, so calls can be chained as in ReadAuditEnvelope.
    ''' </summary>
    Private Function AuditChild(ByVal node As XElement, ByVal localName As String) As XElement
        If node Is Nothing Then Return Nothing
        Return node.Elements().FirstOrDefault(Function(child) child.Name.LocalName = localName)
    End Function


    ''' <summary>
    ''' Returns the child's text only when the child is a leaf whose value matches one of choices
    ''' exactly, case included; otherwise it returns an empty string. This keeps free text from a
    ''' message out of the audit record: a Qualifier of "Response" gives "".
    ''' </summary>
    Private Function Recognised(ByVal node As XElement, ByVal name As String,
                                ByVal ParamArray choices() As String) As String
        Dim child As XElement = AuditChild(node, name)
        If child Is Nothing OrElse child.HasElements Then Return ""
        Return If(choices.Contains(child.Value, StringComparer.Ordinal), child.Value, "")
    End Function


    ''' <summary>
    ''' Summary of one GovTalk envelope that holds only allow-listed values. The three strings are
    ''' empty when absent or unrecognised, and Codes holds distinct 1–4 digit error codes in the
    ''' order they were first found.
    ''' </summary>
    Friend NotInheritable Class AuditEnvelope
        Friend IsEnvelope As Boolean
        Friend MessageClass As String = ""
        Friend Qualifier As String = ""
        Friend Operation As String = ""
        Friend ReadOnly Codes As New List(Of String)
    End Class

    ''' <summary>
    ''' Message classes that may be recorded. A class not listed here, such as
    ''' HMCE-VATDEC-ORG-VAT100-STD used by CheckPollMessage, is audited with an empty class.
    ''' </summary>
    Private ReadOnly auditClasses() As String =
        {"IR-CIS-VERIFY", "IR-CIS-CIS300MR", "IR-PAYE-EOY",
         "IR-PAYE-EXB", "IR-PAYE-MOV", "HMRC-VAT-DEC",
         "HMRC-PAYE-RTI-FPS", "HMRC-PAYE-RTI-EAS", "HMRC-PAYE-RTI-EPS"}


    ''' <summary>
    ''' Parses a GovTalk message into an AuditEnvelope in two passes. The first is a streaming read
    ''' that stops after the Header; the second, when includeErrors is set, is a full load that
    ''' gathers error codes. Any exception, such as malformed XML or a document over the size limit,
    ''' yields a fresh empty envelope and discards anything read so far. A null or blank string also
    ''' gives an empty envelope.
    ''' </summary>
    Friend Function ReadAuditEnvelope(ByVal xml As String,
                                      ByVal includeErrors As Boolean) As AuditEnvelope
        Dim info As New AuditEnvelope
        If String.IsNullOrWhiteSpace(xml) Then Return info
        Try
            ' DTDs are refused and no external resources are resolved. Documents over 16M
            ' characters fail, and the Catch turns that into an empty result.
            Dim auditReaderSettings As New XmlReaderSettings() With {
                .DtdProcessing = DtdProcessing.Prohibit,
                .XmlResolver = Nothing,
                .MaxCharactersInDocument = 16 * 1024 * 1024}
            Using textReader As New StringReader(xml)
                Using reader As XmlReader = XmlReader.Create(textReader, auditReaderSettings)
                    reader.MoveToContent()
                    ' Only a GovTalkMessage root in no namespace, or in one of the two envelope
                    ' namespaces, is accepted; anything else returns the empty envelope.
                    If reader.LocalName <> "GovTalkMessage" Then Return info
                    Dim ns As String = reader.NamespaceURI
                    If ns <> "" AndAlso ns <> "http://www.govtalk.gov.uk/CM/envelope" AndAlso
                       ns <> "http://govtalk.gov.uk/CM/envelope" Then Return info
                    ' ReadToDescendant stops at the first Header in the root's namespace anywhere
                    ' below the root. The depth check rejects that Header unless it is a direct
                    ' child of the root.
                    If Not reader.ReadToDescendant("Header", ns) OrElse reader.Depth <> 1 Then
                        Return info
                    End If
                    Dim MessageHeader As XElement
                    ' Only the Header subtree is loaded into memory in this pass, not the body.
                    Using subTree As XmlReader = reader.ReadSubtree()
                        MessageHeader = XElement.Load(subTree)
                    End Using
                    Dim MessageDetailsNode As XElement = AuditChild(MessageHeader, "MessageDetails")
                    If MessageDetailsNode Is Nothing Then Return info
                    info.MessageClass = Recognised(MessageDetailsNode, "Class", auditClasses)
                    info.Qualifier = Recognised(MessageDetailsNode, "Qualifier",
                                                "request", "poll", "acknowledgement",
                                                "acknowledgment", "response", "error")
                    info.Operation = Recognised(MessageDetailsNode, "Function",
                                                "submit", "delete", "list", "poll")
                    ' Set last, so an early return above leaves IsEnvelope False. Those returns
                    ' exit the method entirely, so error codes are gathered only for envelopes
                    ' that have MessageDetails.
                    info.IsEnvelope = True
                End Using
            End Using
            If includeErrors Then
                ' Read the document again and collect the code of every error element
                ' (GovTalkDetails/GovTalkErrors/Error and Body/ErrorResponse/Error).
                Using textStream As New StringReader(xml)
                    Using includeReader As XmlReader = XmlReader.Create(textStream, auditReaderSettings)
                        Dim message As XElement = XElement.Load(includeReader)
                        Dim govTalkDetails As XElement = AuditChild(AuditChild(message, "GovTalkDetails"), "GovTalkErrors")
                        Dim bodyResponse As XElement = AuditChild(AuditChild(message, "Body"), "ErrorResponse")
                        ' Error elements are taken only as direct children of GovTalkErrors, but
                        ' at any depth under ErrorResponse.
                        For Each container As XElement In {govTalkDetails, bodyResponse}
                            If container Is Nothing Then Continue For
                            Dim searchRoot As IEnumerable(Of XElement) =
                                If(container Is govTalkDetails,
                                   container.Elements(), container.Descendants())
                            For Each errorElement As XElement In searchRoot.Where(
                                 Function(element) element.Name.LocalName = "Error")
                                For Each child As XElement In errorElement.Elements().Where(
                                     Function(element) {"Number", "Code", "ErrorCode"}.Contains(element.Name.LocalName))
                                    Dim candidate As String = child.Value.Trim()
                                    ' A code is kept only when it is a leaf of 1 to 4 ASCII digits
                                    ' after trimming and is not already stored. A Number of " 2001
                                    ' " gives "2001", while "E1" or "12345" is dropped.
                                    If Not child.HasElements AndAlso
                                       Regex.IsMatch(candidate, "\A[0-9]{1,4}\z") AndAlso
                                       Not info.Codes.Contains(candidate) Then
                                        info.Codes.Add(candidate)
                                    End If
                                Next
                            Next
                        Next
                    End Using
                End Using
            End If
        Catch
            Return New AuditEnvelope()
        End Try
        Return info
    End Function

    ''' <summary>
    ''' A configured path is made absolute, so a relative one is resolved against the current
    ''' directory. A blank setting falls back to a folder named defaultName under the application's
    ''' folder in My Documents.
    ''' </summary>
    Private Function LogDirectory(ByVal configured As String, ByVal defaultName As String) As String
        If Not String.IsNullOrWhiteSpace(configured) Then
            Return Path.GetFullPath(configured)
        Else
            Return Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments,
                                "Gateway Solver", defaultName)
        End If
    End Function
    Private Function GetLogFileDirectoryPath() As String
        Return LogDirectory(My.Settings.TXTLogFilepath, "Logs")
    End Function

    ''' <summary>
    ''' Creates the folder if needed and returns it with exactly one trailing separator, so callers
    ''' can append a file name directly.
    ''' </summary>
    Public Function GetXMLDirectoryPath() As String
        Dim dir As String = LogDirectory(My.Settings.XMLLogFilepath, "XML")
        Directory.CreateDirectory(dir)
        Return dir.TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
    End Function

    Public Sub CreateGatewaySolverDirectory()
        Directory.CreateDirectory(Path.Combine(
            My.Computer.FileSystem.SpecialDirectories.MyDocuments, "Gateway Solver"))
    End Sub

    ''' <summary>
    ''' Serialises trace appends between threads so header lines and rows are not interleaved; it
    ''' does not coordinate with other processes.
    ''' </summary>
    Private ReadOnly auditLock As New Object()

    ''' <summary>
    ''' Names one trace file per local calendar day using invariant digits, for example
    ''' TraceLog_2024_03_05.txt.
    ''' </summary>
    Private Function TracePath(ByVal localDate As Date) As String
        Return IO.Path.Combine(GetLogFileDirectoryPath(), "TraceLog_" & localDate.ToString("yyyy_MM_dd", CultureInfo.InvariantCulture) & ".txt")
    End Function

    Public Function LogFilePath() As String
        Return TracePath(Date.Now)
    End Function

    ' the trace row
    Private Sub AppendSafeTrace(ByVal stamp As Date, ByVal line As String)

        ' Appends one tab-separated row to the day's trace file: the UTC time in round-trip
        ' format, then the action text. The file is chosen by the local date of stamp, while the
        ' row shows UTC. Every failure is swallowed so that logging never interrupts the caller.
        Try

            Dim logPath As String = TracePath(stamp.ToLocalTime())
            SyncLock auditLock

                Directory.CreateDirectory(Path.GetDirectoryName(logPath))

                Using stream As New FileStream(logPath, FileMode.Append, FileAccess.Write, FileShare.Read)
                    ' The file is UTF-8 with no byte-order mark.
                    Using SafeTraceLogWriter As New StreamWriter(stream, New UTF8Encoding(False))
                        ' A new or empty file gets the two header lines before its first row.
                        If stream.Length = 0 Then
                            SafeTraceLogWriter.WriteLine("Gateway Solver Business Logic Trace Log File")
                            SafeTraceLogWriter.WriteLine("Date/Time (UTC)" & vbTab & "Action")
                        End If
                        SafeTraceLogWriter.WriteLine(stamp.ToUniversalTime().ToString("o", CultureInfo.InvariantCulture) & vbTab & line)
                    End Using
                End Using

            End SyncLock
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Writes the record to a uniquely named temporary file, flushes it to disk, then renames it to
    ''' prefix_id.xml, so a reader never sees a half-written audit file. Failures are ignored, and
    ''' the Finally deletes the temporary file if the rename did not happen.
    ''' </summary>
    Private Sub SaveAuditXml(ByVal prefix As String, ByVal id As String, ByVal entry As XElement)
        Dim temp As String = Nothing
        Try
            Dim directory As String = GetXMLDirectoryPath()
            temp = Path.Combine(directory, Guid.NewGuid().ToString("N") & ".tmp")
            ' CreateNew fails rather than overwrite a file that already has this name.
            Using stream As New FileStream(temp, FileMode.CreateNew, FileAccess.Write, FileShare.None)
                entry.Save(stream)
                stream.Flush(True)
            End Using
            ' File.Move throws if the target exists; ids are fresh GUIDs, which makes that
            ' unlikely.
            File.Move(temp, Path.Combine(directory, prefix & "_" & id & ".xml"))
        Catch ex As Exception

            Return
        Finally
            Try
                If temp IsNot Nothing AndAlso File.Exists(temp) Then File.Delete(temp)
            Catch cleanupEx As Exception
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Records only an event category, never the text it is passed. The text's prefix picks the
    ''' name: "Globals.CheckPollMessage IN ..." gives event=poll, and anything unmatched gives
    ''' event=application-activity. Nothing is written unless debug mode is on and logging has not
    ''' been disabled.
    ''' </summary>
    Public Sub LogThis(ByVal This As String)


        If My.Settings.DebugMode Then
            If gDisableLoggingDueToFileAccessException = True Then Exit Sub

            Dim eventName As String = "application-activity"
            If This IsNot Nothing Then
                If This.StartsWith("CurrentIRPeriod", StringComparison.Ordinal) Then
                    eventName = "tax-period"
                ElseIf This.StartsWith("Globals.CheckPollMessage", StringComparison.Ordinal) Then
                    eventName = "poll"
                ElseIf This.StartsWith("ValidateGrid()", StringComparison.Ordinal) Then
                    eventName = "validate-grid"
                ElseIf This.StartsWith("frmMonthlyReturnWizard.", StringComparison.Ordinal) Then
                    eventName = "monthly-return"
                End If
            End If

            AppendSafeTrace(Date.UtcNow, "event=" & eventName)

        End If

    End Sub

    ''' <summary>
    ''' Writes event=application-error whether or not debug mode is on, ignoring both the passed
    ''' text and the disable flag.
    ''' </summary>
    Public Sub LogThisForced(ByVal This As String)
        AppendSafeTrace(Date.UtcNow, "event=application-error")
    End Sub


    ''' <summary>
    ''' Marks the start of a debug session with the test or live environment; nothing is written
    ''' outside debug mode.
    ''' </summary>
    Public Sub WriteLogFileDiagnosticHeader()
        If My.Settings.DebugMode Then
            AppendSafeTrace(Date.UtcNow, "event=debug-enabled environment=" &
                            If(My.Settings.TestMode, "test", "live"))
        End If

    End Sub

    ''' <summary>
    ''' Saves one GatewayMessage XML record for a parsed envelope, in debug mode only. Direction and
    ''' stage are written only for listed values, and the environment only together with a stage. A
    ''' call with Nothing for both, as DumpXMLToDisk makes, therefore records just the class,
    ''' qualifier, function and codes. Empty fields are left out rather than written blank.
    ''' </summary>
    Friend Sub WriteEnvelopeAudit(ByVal info As AuditEnvelope,
                                  ByVal direction As String,
                                  ByVal stage As String,
                                  ByVal test As Boolean)

        If My.Settings.DebugMode AndAlso info.IsEnvelope Then
            ' A fresh id for each record keeps the file names unique.
            Dim id As String = Guid.NewGuid().ToString("N")
            Dim audit As New XElement("GatewaySolverAudit",
                                      New XAttribute("event", "govtalk"),
                                      New XAttribute("timestampUtc", Date.UtcNow.ToString("o", CultureInfo.InvariantCulture)))
            If {"request", "response"}.Contains(direction) Then
                audit.SetAttributeValue("direction", direction)
            End If
            If {"submit", "poll", "delete", "list"}.Contains(stage) Then
                audit.SetAttributeValue("stage", stage)
                audit.SetAttributeValue("environment", If(test, "test", "live"))
            End If
            If info.MessageClass <> "" Then audit.SetAttributeValue("messageClass", info.MessageClass)
            If info.Qualifier <> "" Then audit.SetAttributeValue("qualifier", info.Qualifier)
            If info.Operation <> "" Then audit.SetAttributeValue("function", info.Operation)
            For Each code As String In info.Codes
                audit.Add(New XElement("responseCode", code))
            Next
            SaveAuditXml("GatewayMessage", id, audit)
        End If
    End Sub


    ''' <summary>
    ''' Records a response-code-1046 event both as a trace row and as an HMRC1046 XML file, with the
    ''' two sharing the event id and the UTC time.
    ''' </summary>
    Friend Sub Write1046Audit(ByVal eventId As String, ByVal stamp As Date,
                              ByVal messageClass As String, ByVal stage As String,
                              ByVal test As Boolean, ByVal diagnostic As String)

        ' A 1046 record is written only for a valid event id, a CIS message class and a
        ' known stage; diagnostic lines are kept only where name and value are listed in factChoices.
        Dim id As Guid
        ' eventId must be a 32-hex-digit GUID without separators; ToString("N") below rewrites it
        ' in lower case so the file name and the attribute agree.
        If My.Settings.DebugMode AndAlso Guid.TryParseExact(eventId, "N", id) AndAlso
           {"IR-CIS-VERIFY", "IR-CIS-CIS300MR"}.Contains(messageClass) AndAlso
           {"submit", "poll", "delete", "list"}.Contains(stage) Then
            Dim [when] As Date = stamp.ToUniversalTime()
            Dim code As String = id.ToString("N")
            Dim environment As String = If(test, "test", "live")
            ' Every stage except poll maps to the submit endpoint.
            Dim endpoint As String = If(stage = "poll", "poll", "submit")
            Dim audit As New XElement("GatewaySolverAudit",
                                      New XAttribute("event", "hmrc-error"),
                                      New XAttribute("eventId", code),
                                      New XAttribute("timestampUtc", [when].ToString("o", CultureInfo.InvariantCulture)),
                                      New XAttribute("messageClass", messageClass),
                                      New XAttribute("stage", stage),
                                      New XAttribute("endpoint", endpoint),
                                      New XAttribute("environment", environment),
                                      New XAttribute("responseCode", "1046"))
            ' Only the qualifier and function of the returned envelope are used, and only when it
            ' was parsed as an envelope.
            Dim portal As AuditEnvelope = Transmit.Mark1046Audit()
            If portal IsNot Nothing AndAlso portal.IsEnvelope Then
                If portal.Qualifier <> "" Then audit.SetAttributeValue("qualifier", portal.Qualifier)
                If portal.Operation <> "" Then audit.SetAttributeValue("function", portal.Operation)
            End If
            Dim lines As New List(Of String) From {
                "event=hmrc-error", "eventId=" & code, "messageClass=" & messageClass,
                "stage=" & stage, "endpoint=" & endpoint, "environment=" & environment,
                "responseCode=1046"}
            If audit.Attribute("qualifier") IsNot Nothing Then lines.Add("qualifier=" & CStr(audit.Attribute("qualifier")))
            If audit.Attribute("function") IsNot Nothing Then lines.Add("function=" & CStr(audit.Attribute("function")))
            Dim used As New HashSet(Of String)(StringComparer.Ordinal)
            ' Diagnostic text is split on any form of line break. Each line must be exactly
            ' name=value with one equals sign, a name listed in factChoices, and one of that
            ' name's values. Only the first accepted line for each name counts:
            ' "GatewayUserId=Present", "GatewayUserId=Missing" and "ProxySetting=Custom" keep only
            ' GatewayUserId=Present.
            For Each ln As String In If(diagnostic, "").Split(New String() {vbCrLf, vbLf, vbCr}, StringSplitOptions.RemoveEmptyEntries)
                Dim p() As String = ln.Split("="c)
                Dim ok As String() = Nothing
                ' used.Add is evaluated last, so a name is marked used only once its value has
                ' passed; a bad first line does not block a later valid one.
                If p.Length = 2 AndAlso factChoices.TryGetValue(p(0), ok) AndAlso ok.Contains(p(1), StringComparer.Ordinal) AndAlso used.Add(p(0)) Then
                    lines.Add(p(0) & "=" & p(1))
                    audit.Add(New XElement("fact", New XAttribute("name", p(0)), New XAttribute("value", p(1))))
                End If
            Next
            ' The trace row joins the facts with spaces in a fixed order: the fixed fields, then
            ' qualifier and function, then accepted facts in input order.
            AppendSafeTrace([when], String.Join(" ", lines))
            SaveAuditXml("HMRC1046", code, audit)
        End If
    End Sub

    ''' <summary>
    ''' Maps each diagnostic name to the only values that may be recorded; names and values are both
    ''' matched case-sensitively.
    ''' </summary>
    Private ReadOnly factChoices As New Dictionary(Of String, String())(StringComparer.Ordinal) From {
        {"GatewayUserId", {"Present", "Missing"}},
        {"GatewayPassword", {"Available", "Missing", "Unreadable"}},
        {"ContractorUtr", {"Present", "Missing"}},
        {"AccountsOfficeRef", {"Present", "Missing"}},
        {"TaxOfficeNumber", {"ThreeDigits", "Check"}},
        {"TaxOfficeReference", {"Present", "Check"}},
        {"ProxySetting", {"Default", "Configured"}},
        {"LaunchSender", {"Yes", "No"}},
        {"LaunchPassword", {"Yes", "No"}},
        {"LaunchContractor", {"Yes", "No"}},
        {"LaunchEnvironment", {"Yes", "No"}}}

    ''' <summary>
    ''' Shows the registration form modally and disposes of it when it closes.
    ''' </summary>
    Public Sub ShowRegistrationDialog()
        Using new_reg As New RegistrationEntry()
            new_reg.ShowDialog()
        End Using
        Return

    End Sub
    ''' <summary>
    ''' In debug mode this writes only event=application-error, without the exception's message or
    ''' stack; outside debug mode nothing is written.
    ''' </summary>
    Public Sub ReportException(ByVal exc As Exception)
        Try
            If My.Settings.DebugMode Then
                AppendSafeTrace(Date.UtcNow, "event=application-error")
                Return
            End If

        Catch diagnosticException As Exception
        End Try

    End Sub

    Public Function PingURL(Optional ByVal urlString As String = "http://www.microsoft.com") As Boolean

        Dim oHttpRequest As Net.WebRequest = Net.WebRequest.Create(New Uri(urlString))

        Try

            If My.Settings.ProxyString.Length > 3 Then
                Dim oProxy As New Net.WebProxy("http://" & My.Settings.ProxyString, True)
                oProxy.Credentials = Net.CredentialCache.DefaultCredentials
                oHttpRequest.Proxy = oProxy
            End If

            oHttpRequest.GetResponse.Close()

            oHttpRequest = Nothing

            Return True

        Catch ex As Exception
            oHttpRequest = Nothing
            Return False

        End Try
    End Function
    ''' <summary>
    ''' Fetches the vendor home page when a network is up, then discards the result.
    ''' </summary>
    Public Sub PingWebHost()
        If IsOnline() Then
            OpenURL("https://www.vendor.example/")
        End If
    End Sub

    ''' <summary>
    ''' Returns the whole response body as text, or an empty string on any failure, so an empty page
    ''' and a failed request look the same. The proxy rules match PingURL. With useISACredentials
    ''' set, the current Windows credentials are also sent to the target.
    ''' </summary>
    Public Function OpenURL(ByVal sInURL As String) As String

        Dim oHttpRequest As Net.WebRequest = Net.WebRequest.Create(New Uri(sInURL))

        Dim oHttpWebResponse As Net.WebResponse = Nothing

        Try

            If My.Settings.useISACredentials Then
                oHttpRequest.Credentials = System.Net.CredentialCache.DefaultCredentials 'Used for ISA however it prevents web updates working


            End If

            If My.Settings.ProxyString.Length > 3 Then
                Dim oProxy As New Net.WebProxy("http://" & My.Settings.ProxyString, True)
                oProxy.Credentials = Net.CredentialCache.DefaultCredentials
                oHttpRequest.Proxy = oProxy
            End If


            oHttpWebResponse = oHttpRequest.GetResponse

            ' The body is decoded as UTF-8 unless a byte-order mark says otherwise; the response's
            ' charset header is not consulted.
            Dim sr As New StreamReader(oHttpWebResponse.GetResponseStream)
            Dim sResults As String = sr.ReadToEnd

            oHttpWebResponse.Close()
            oHttpRequest = Nothing

            Return sResults

        Catch ex As Exception
            If oHttpWebResponse IsNot Nothing Then oHttpWebResponse.Close()
            oHttpWebResponse = Nothing
            oHttpRequest = Nothing
            Return ""


        End Try

    End Function

    ''' <summary>
    ''' Formats a monetary string with two decimals through FormatNumber, so digit grouping follows
    ''' regional settings: "1234.5" gives "1,234.50" on a UK system. "NULL", "" and "0" become
    ''' "0.00" first; other non-numeric text makes CDbl throw to the caller. With Floor set, the
    ''' value is rounded to whole units before ".00" is appended, so "12.7" gives "13.00".
    ''' </summary>
    Public Function FormatMonetaryValue(ByVal UnformattedValue As String, Optional ByVal Floor As Boolean = False) As String
        Dim sResult As String
        sResult = UnformattedValue
        If UnformattedValue = "NULL" Then sResult = "0.00"

        If UnformattedValue = "" Then sResult = "0.00"

        If UnformattedValue = "0" Then sResult = "0.00"

        If Floor = True Then
            sResult = FormatNumber(CDbl(sResult), 0) & ".00"
        Else
            sResult = FormatNumber(CDbl(sResult), 2).ToString
        End If


        Return sResult
    End Function

    ''' <summary>
    ''' Whole-pound version: "NULL" or "" gives "0", and anything else is rounded by FormatNumber
    ''' with regional grouping, so "1234.6" gives "1,235".
    ''' </summary>
    Public Function FormatMonetaryValue_WholePounds(ByVal UnformattedValue As String) As String
        Dim sResult As String
        sResult = UnformattedValue
        Select Case UnformattedValue
            Case "NULL"
                sResult = "0"
            Case ""
                sResult = "0"
            Case Else
                sResult = FormatNumber(UnformattedValue, 0)
        End Select

        Return sResult
    End Function
End Module
