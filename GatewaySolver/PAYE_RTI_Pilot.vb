Option Strict On
Imports Gateway_Solver.RTI.Model.Forms
Imports Gateway_Solver.RTI.Model
Imports System.Xml
Imports System.IO

''' <summary>
''' Runs one filing run from a chosen CSV file and shows its progress as five status steps and a
''' timestamped log. The click handler checks that the user is online and that the CSV path is
''' valid, then resets the steps and calls GO. GO picks a submission type from the text of the file
''' path and hands off to GO_FPS, GO_EPS or GO_EAS. Each of these builds the message from the CSV,
''' adds references and credentials from settings, loads it as an XmlDocument, applies the IR mark
''' and sends it. A correlation ID in the gateway's reply starts the one-second poll timer, whose
''' ticks run until a receipt arrives, an error is decoded or the user stops waiting. MessageType,
''' _correlationID and the error text are shared from the send step to the ticks.
''' </summary>
Public Class PAYE_RTI_Pilot

    ''' <summary>
    ''' Set by each GO_ branch before the send, and read later by every poll tick to choose how the
    ''' poll is made and how the receipt is parsed.
    ''' </summary>
    Public Property MessageType As Globals.MessageType

    ''' <summary>
    ''' Holds the signed submission only between loading it and the send; every GO_ branch sets it
    ''' back to Nothing at CleanUp.
    ''' </summary>
    Dim _oXML As XmlDocument

    ''' <summary>
    ''' Empty means no usable reply was read. GO_ branches test this to decide whether to start
    ''' polling, and each tick passes it to CheckPollMessage.
    ''' </summary>
    Private _correlationID As String = ""
    ''' <summary>
    ''' Read from settings once, when the form is created. Only the "continue waiting" answer in the
    ''' tick refills it, so a second run on the same form starts with whatever count is left.
    ''' </summary>
    Private _pollAttemptsLeft As Integer = My.Settings.MaxPollTimes
    ''' <summary>
    ''' Backing field for _errorText. ReadResponseCorrelationID writes it directly so that decoded
    ''' gateway errors are logged and reported without the generic filing dialog.
    ''' </summary>
    Private __errorText As String = ""

    ''' <summary>
    ''' Any non-empty value stops polling: the GO_ branches skip the polling start and each tick
    ''' returns at once. Assigning through the property also shows an error dialog.
    ''' </summary>
    Private Property _errorText As String
        Get
            Return __errorText
        End Get
        Set(ByVal status As String)
            __errorText = status
            ' The dialog is shown on every assignment, including assignments of an empty string.
            QuabeLio.ESS_Generic.ESSMessage(QuabeLio.ESS_Generic.DialogType.CancelOnly, "Filing Error", status, QuabeLio.ESS_Generic.DialogImage.ErrorStop, "", "")
        End Set
    End Property

#Region "Create specific instances of messages that we will populate with our data..."

    ''' <summary>
    ''' Hold the last message built for each type. Only the one that matches the detected type is
    ''' filled during a run.
    ''' </summary>
    Private _newFPS As FullPaymentSubmission_12_13
    Private _newEAS As EmployerAligmentSubmission_12_13
    Private _newEPS As EmployerPaymentSummary_12_13

#End Region

    'This is the raw output as it will be sent across the wire (except for the obfuscation of all namespaces which occurs during the transmission
    'Since we need the raw output as it will be generated at transmission time, we have to store it, in case we need to see what has been inputed. 
    'Note that the storage itself does not deal with obfuscation (as we need the ability to easily read from the XML)
    Private _importedXML As String

#Region "Drop down event handlers for submission types"
    ''' <summary>
    ''' Exceptions from anything GO calls that is not caught inside the GO_ branches end up here:
    ''' they are shown through _errorText and passed to ReportException.
    ''' </summary>
    Private Sub btnDo_RTIreturn_Click(sender As Object, e As EventArgs)

        Try
            ' Set before the checks so the wait cursor covers the whole synchronous build and
            ' send. Finally restores it on every exit path, including the early Exit Subs.
            Me.Cursor = Cursors.WaitCursor

            'Step [1] - do some pre-validation of data sanity BEFORE we start wibbling about with XML

            'First check - we must be online...
            If IsOnline() = False Then 'no internet connection detected..
                ' The check for a connection comes first, so an offline user is stopped before the
                ' file path is looked at.
                QuabeLio.ESS_Generic.ESSMessage(QuabeLio.ESS_Generic.DialogType.CancelOnly, "No internet connection detected",
                    "You need to be online to send a P35 return. Please ensure that access to the internet is available and try again", QuabeLio.ESS_Generic.DialogImage.Information, "", "")
                Exit Sub
            End If

            'Check to see if we have already selected a CSV file
            If InputCSVFilepath.Text = "" Then
                QuabeLio.ESS_Generic.ESSMessage(QuabeLio.ESS_Generic.DialogType.CancelOnly, "Missing filepath", "Please provide a valid filepath to the RTI CSV file", QuabeLio.ESS_Generic.DialogImage.Warning, "", "")
                Exit Sub
            End If

            ' A path that is not empty but points nowhere is rejected here, before any of the five
            ' progress steps is reset.
            If File.Exists(InputCSVFilepath.Text) = False Then
                QuabeLio.ESS_Generic.ESSMessage(QuabeLio.ESS_Generic.DialogType.CancelOnly, "File does not exist", "Please provide a valid filepath to the RTI CSV  file", QuabeLio.ESS_Generic.DialogImage.Warning, "", "")
                Exit Sub
            End If
            'At this point we have a valid filepath entered for the CSV file that has been chosen by the user.

            'Always reset the progress before starting each run...
            exPanel_Progress.Expanded = True
            ' All five steps go back to Pending so that ticks or check marks from an earlier run
            ' are not left on screen.
            sti1_Checkingdata.Status = StatusItem.CurrentStatus.Pending
            sti2_CreatingIRMark.Status = StatusItem.CurrentStatus.Pending
            sti3_SendingMessage.Status = StatusItem.CurrentStatus.Pending
            sti4_PollingForResponse.Status = StatusItem.CurrentStatus.Pending
            sti5_ReadingResponse.Status = StatusItem.CurrentStatus.Pending

            'Now we go through the multiple stages to create and load the XML
            GO()

        Catch ex As Exception
            ' Because this assignment goes through the property, the error dialog appears and
            ' every later poll tick is skipped until a decoded response resets the text.
            _errorText = "An error occurred during the preparation or transmission of your RTI Return. Please try again, and if the error persists open a support ticket with us at: www.vendor.example/help or email: support@vendor.example. The error is: " & vbCrLf & vbCrLf & ex.ToString
            ReportException(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Adds a row with the current time in the first column and the text in the second, scrolls it
    ''' into view and also passes the text to LogThis.
    ''' </summary>
    Private Sub LogLine(Text As String)
        Dim lvwitem As New ListViewItem(CStr(Now))
        lvwitem.SubItems.Add(Text)
        ' The match ignores case and looks anywhere in the text: "Gateway transmission FAILED"
        ' stays black, but "Poller fired, but there was an error" is shown in red.
        If Text.ToUpper.Contains("ERROR") Then
            lvwitem.ForeColor = Drawing.Color.Red
            lvwitem.SubItems.Item(1).ForeColor = Drawing.Color.Red
        End If
        lvwProgress.Items.Add(lvwitem)
        lvwitem = Nothing
        ' Scrolls to the newest row so that the latest step stays visible as the log grows during
        ' a long poll.
        lvwProgress.Items(lvwProgress.Items.Count - 1).EnsureVisible()
        LogThis(Text)
    End Sub

    ''' <summary>
    ''' Builds, signs and sends a Full Payment Submission, then starts polling if the gateway
    ''' returned a correlation ID. GO_EPS and GO_EAS follow the same steps.
    ''' </summary>
    Private Sub GO_FPS()
        'Create a new FPS
        Dim oFileImport As FileImport

        oFileImport = New FileImport()

        MessageType = Globals.MessageType.HMRC_PAYE_RTI_FPS

        ' Sets MessageType before the import, because ApplyIRMark and the poll ticks both depend
        ' on it.
        _newFPS = oFileImport.CreateFullPaymentSubmissionFromCSV(InputCSVFilepath.Text)

        'Set the test mode
        With _newFPS
            ' TestMode is copied onto the message and is also used below to choose between the
            ' test and live submit addresses, so the two always agree.
            .TestMode = My.Settings.TestMode

            .EmpRefs.OfficeNo = My.Settings.HMRCTaxOfficeNumber
            .EmpRefs.AORef = My.Settings.AORef
            .EmpRefs.PAYERef = My.Settings.HMRCTaxOfficeReference
            .GatewayCredentials.SenderID = My.Settings.GATEWAYSenderID
            .GatewayCredentials.AuthenticationValue = My.Settings.GATEWAYAuthenticationValue

        End With

        ' On this branch the run jumps to CleanUp, and "Checking data" is left shown as Running.
        If _newFPS Is Nothing Then
            LogLine("CSV data either does not exist or is not valid")

            QuabeLio.ESS_Generic.ESSMessage(QuabeLio.ESS_Generic.DialogType.CancelOnly, "No valid CSV data",
                                    "No valid CSV data has been read in yet. Please import the CSV file first and then try again",
                                     QuabeLio.ESS_Generic.DialogImage.ErrorStop, "", "")
            GoTo CleanUp
        End If

        'This may look like a useless step, since this object was created from this so should be correct.. but strictly speaking
        'we need to re-calculate the XML schema to create the "live" object - lazy loading etc,  AND we can validate the schema
        'to make sure that the same "saved" object would pass a raw load of an XML populated with its data. (important at the 
        'schema design phases).
        LogLine("CSV data is valid")

        Try
            ' The XML is rebuilt from the object and loaded again, so a document that is not well
            ' formed is caught here, before the IR mark step and before anything is sent.
            _importedXML = _newFPS.GenerateSubmissionXML

            'Now we can load the XML directly
            _oXML = New XmlDocument
            ' LoadXml throws on XML that is not well formed, which sends the run to the catch
            ' block and then to CleanUp.
            _oXML.LoadXml(_importedXML)

        Catch ex As Exception
            'An error was reported, so therefore the XML did not validate (not well formed XML document)
            QuabeLio.ESS_Generic.ESSMessage(QuabeLio.ESS_Generic.DialogType.CancelOnly, "The XML file is not valid or well formed",
                                    "There was an error loading the XML. The XML file is not valid or well formed. The error was: " & ex.ToString,
                                     QuabeLio.ESS_Generic.DialogImage.ErrorStop, "", "")
            GoTo CleanUp
        End Try

        'The XML has been successfully loaded
        sti1_Checkingdata.Status = StatusItem.CurrentStatus.Complete
        ' Steps change in pairs, with the previous one set to Complete and the next to Running, so
        ' at most one step shows as active at a time.
        sti2_CreatingIRMark.Status = StatusItem.CurrentStatus.Running

        LogLine("Creating IR mark")

        ' Applies the IR mark to _oXML in place, so the OuterXml sent below already carries the
        ' mark, and returns the mark value for the log.
        Dim strIRMark As String = XMLCreation.ApplyIRMark(_oXML, MessageType)

        LogLine("IR mark applied: " & strIRMark)

        ' With DebugMode on, the signed document is written to disk under the "Filing" label
        ' before it is sent.
        If My.Settings.DebugMode = True Then
            'Save the raw input data for completeness (good for debugging)
            Globals.DumpXMLToDisk(_oXML.OuterXml, "Filing")
        End If

        sti2_CreatingIRMark.Status = StatusItem.CurrentStatus.Complete

        sti3_SendingMessage.Status = StatusItem.CurrentStatus.Running
        LogLine("Transmitting XML to the Gateway")

        'Do the transmission...
        Dim trans As Transmit
        ' TestMode False selects the live submit address, and anything else selects the test
        ' address.
        If My.Settings.TestMode = False Then
            trans = New Transmit(Transmit.URLType.LiveSubmit)
        Else
            trans = New Transmit(Transmit.URLType.TestSubmit)
        End If

        'Note that there is a subtle difference here in that the SendRequest is NOT in an infinite where loop (only Polling requests are in
        'an infinite loop) so no there is no need for an exit strategy.
        Dim strResult As String = ""
        Try
            ' Empty xmlns="" declarations, which XmlDocument writes when a child element has no
            ' namespace under a parent that has one, are stripped from the text before sending.
            ' ReadResponseCorrelationID then sets both the error text and the correlation ID.
            strResult = trans.sendMessage(_oXML.OuterXml.Replace("xmlns=""""", ""))

            'Check to see if we have received a correlation...
            _correlationID = Me.ReadResponseCorrelationID(strResult)
            sti3_SendingMessage.Status = StatusItem.CurrentStatus.Complete

        Catch ex As Exception
            QuabeLio.ESS_Generic.ESSMessage(QuabeLio.ESS_Generic.DialogType.CancelOnly, "The XML file is not valid or well formed",
                                    "There was an error loading the XML. The XML file is not valid or well formed. The error was: " & ex.ToString,
                                     QuabeLio.ESS_Generic.DialogImage.ErrorStop, "", "")
            GoTo CleanUp
        End Try

        ' Only reached when the send did not throw. A decoded gateway error has already been
        ' logged and reported by ReadResponseCorrelationID, so neither branch runs.
        If _errorText = "" Then
            ' Empty error text but no correlation ID means the reply had nothing to poll for, so
            ' the raw reply is shown to the user.
            If _correlationID = "" Then
                'No response was received from HMRC. Stop polling.
                _timePoll.Enabled = False
                QuabeLio.ESS_Generic.ESSMessage(QuabeLio.ESS_Generic.DialogType.CancelOnly, "No response received from the Gateway",
                        "No response was received from HMRC. Please try again later. The response from the Gateway was : " & vbCrLf & strResult,
                         QuabeLio.ESS_Generic.DialogImage.Information, "", "")
                LogLine("Gateway transmission FAILED")
            Else
                'A response was provided (i.e. we got a reply, which is also not an error)
                'So now we need to poll for a response
                'Polling will load the SOAP, correlationID and initiate the transmission.
                'Tick will not fire until _timePoll goes true
                LogLine("Gateway transmission SUCCESS")
                LogLine("CorrelationID = " & _correlationID)
                sti4_PollingForResponse.Status = StatusItem.CurrentStatus.Running
                ' Only turns the timer on. The actual polling happens in _timePoll_Tick, after
                ' this method and the click handler have returned.
                _InitiatePolling()
            End If
        End If

' Every exit path of the branch ends here: the cursor is restored, the document is dropped and the
' end of the initial transmission is logged, while polling may still be running.
CleanUp:
        Me.Cursor = Cursors.Default
        _oXML = Nothing
        LogLine("Initial transmission finished")


    End Sub

    ''' <summary>
    ''' Does the same as GO_FPS for an Employer Payment Summary.
    ''' </summary>
    Private Sub GO_EPS()
        'Create a new EPS
        Dim oFileImport As FileImport

        oFileImport = New FileImport()

        MessageType = Globals.MessageType.HMRC_PAYE_RTI_EPS

        ' Here the import is CreateEmployerPaymentSummaryFromCSV, and MessageType is set to the
        ' EPS value that ReadForSuccessString recognises.
        _newEPS = oFileImport.CreateEmployerPaymentSummaryFromCSV(InputCSVFilepath.Text)

        'Set the test mode
        With _newEPS
            .TestMode = My.Settings.TestMode

            .EmpRefs.OfficeNo = My.Settings.HMRCTaxOfficeNumber
            .EmpRefs.AORef = My.Settings.AORef
            .EmpRefs.PAYERef = My.Settings.HMRCTaxOfficeReference
            .GatewayCredentials.SenderID = My.Settings.GATEWAYSenderID
            .GatewayCredentials.AuthenticationValue = My.Settings.GATEWAYAuthenticationValue

        End With

        If _newEPS Is Nothing Then
            LogLine("CSV data either does not exist or is not valid")

            QuabeLio.ESS_Generic.ESSMessage(QuabeLio.ESS_Generic.DialogType.CancelOnly, "No valid CSV data",
                                    "No valid CSV data has been read in yet. Please import the CSV file first and then try again",
                                     QuabeLio.ESS_Generic.DialogImage.ErrorStop, "", "")
            GoTo CleanUp
        End If

        'This may look like a useless step, since this object was created from this so should be correct.. but strictly speaking
        'we need to re-calculate the XML schema to create the "live" object - lazy loading etc,  AND we can validate the schema
        'to make sure that the same "saved" object would pass a raw load of an XML populated with its data. (important at the 
        'schema design phases).
        LogLine("CSV data is valid")

        Try
            _importedXML = _newEPS.GenerateSubmissionXML

            'Now we can load the XML directly
            _oXML = New XmlDocument
            _oXML.LoadXml(_importedXML)

        Catch ex As Exception
            'An error was reported, so therefore the XML did not validate (not well formed XML document)
            QuabeLio.ESS_Generic.ESSMessage(QuabeLio.ESS_Generic.DialogType.CancelOnly, "The XML file is not valid or well formed",
                                    "There was an error loading the XML. The XML file is not valid or well formed. The error was: " & ex.ToString,
                                     QuabeLio.ESS_Generic.DialogImage.ErrorStop, "", "")
            GoTo CleanUp
        End Try

        'The XML has been successfully loaded
        sti1_Checkingdata.Status = StatusItem.CurrentStatus.Complete
        sti2_CreatingIRMark.Status = StatusItem.CurrentStatus.Running

        LogLine("Creating IR mark")

        Dim strIRMark As String = XMLCreation.ApplyIRMark(_oXML, MessageType)

        LogLine("IR mark applied: " & strIRMark)

        If My.Settings.DebugMode = True Then
            'Save the raw input data for completeness (good for debugging)
            Globals.DumpXMLToDisk(_oXML.OuterXml, "Filing")
        End If

        sti2_CreatingIRMark.Status = StatusItem.CurrentStatus.Complete

        sti3_SendingMessage.Status = StatusItem.CurrentStatus.Running
        LogLine("Transmitting XML to the Gateway")

        'Do the transmission...
        Dim trans As Transmit
        If My.Settings.TestMode = False Then
            trans = New Transmit(Transmit.URLType.LiveSubmit)
        Else
            trans = New Transmit(Transmit.URLType.TestSubmit)
        End If

        'Note that there is a subtle difference here in that the SendRequest is NOT in an infinite where loop (only Polling requests are in
        'an infinite loop) so no there is no need for an exit strategy.
        Dim strResult As String = ""
        Try
            strResult = trans.sendMessage(_oXML.OuterXml.Replace("xmlns=""""", ""))

            'Check to see if we have received a correlation...
            _correlationID = Me.ReadResponseCorrelationID(strResult)
            sti3_SendingMessage.Status = StatusItem.CurrentStatus.Complete

        Catch ex As Exception
            QuabeLio.ESS_Generic.ESSMessage(QuabeLio.ESS_Generic.DialogType.CancelOnly, "The XML file is not valid or well formed",
                                    "There was an error loading the XML. The XML file is not valid or well formed. The error was: " & ex.ToString,
                                     QuabeLio.ESS_Generic.DialogImage.ErrorStop, "", "")
            GoTo CleanUp
        End Try

        If _errorText = "" Then
            If _correlationID = "" Then
                'No response was received from HMRC. Stop polling.
                _timePoll.Enabled = False
                QuabeLio.ESS_Generic.ESSMessage(QuabeLio.ESS_Generic.DialogType.CancelOnly, "No response received from the Gateway",
                        "No response was received from HMRC. Please try again later. The response from the Gateway was : " & vbCrLf & strResult,
                         QuabeLio.ESS_Generic.DialogImage.Information, "", "")
                LogLine("Gateway transmission FAILED")
            Else
                'A response was provided (i.e. we got a reply, which is also not an error)
                'So now we need to poll for a response
                'Polling will load the SOAP, correlationID and initiate the transmission.
                'Tick will not fire until _timePoll goes true
                LogLine("Gateway transmission SUCCESS")
                LogLine("CorrelationID = " & _correlationID)
                sti4_PollingForResponse.Status = StatusItem.CurrentStatus.Running
                _InitiatePolling()
            End If
        End If

CleanUp:
        Me.Cursor = Cursors.Default
        _oXML = Nothing
        LogLine("Initial transmission finished")


    End Sub

    ''' <summary>
    ''' Does the same as GO_FPS for an Employer Alignment Submission.
    ''' </summary>
    Private Sub GO_EAS()
        'Create a new EAS
        Dim oFileImport As FileImport

        oFileImport = New FileImport()

        MessageType = Globals.MessageType.HMRC_PAYE_RTI_EAS

        _newEAS = oFileImport.CreateEmployerAlignmentSubmissionFromCSV(InputCSVFilepath.Text)

        'Set the test mode
        With _newEAS
            .TestMode = My.Settings.TestMode

            ' Unlike FPS and EPS, the EAS message gets no AORef, only the office number and PAYE
            ' reference.
            .EmpRefs.OfficeNo = My.Settings.HMRCTaxOfficeNumber
            .EmpRefs.PAYERef = My.Settings.HMRCTaxOfficeReference
            .GatewayCredentials.SenderID = My.Settings.GATEWAYSenderID
            .GatewayCredentials.AuthenticationValue = My.Settings.GATEWAYAuthenticationValue

        End With

        If _newEAS Is Nothing Then
            LogLine("CSV data either does not exist or is not valid")

            QuabeLio.ESS_Generic.ESSMessage(QuabeLio.ESS_Generic.DialogType.CancelOnly, "No valid CSV data",
                                    "No valid CSV data has been read in yet. Please import the CSV file first and then try again",
                                     QuabeLio.ESS_Generic.DialogImage.ErrorStop, "", "")
            GoTo CleanUp
        End If

        'This may look like a useless step, since this object was created from this so should be correct.. but strictly speaking
        'we need to re-calculate the XML schema to create the "live" object - lazy loading etc,  AND we can validate the schema
        'to make sure that the same "saved" object would pass a raw load of an XML populated with its data. (important at the 
        'schema design phases).
        LogLine("CSV data is valid")

        Try
            _importedXML = _newEAS.GenerateSubmissionXML

            'Now we can load the XML directly
            _oXML = New XmlDocument
            _oXML.LoadXml(_importedXML)

        Catch ex As Exception
            'An error was reported, so therefore the XML did not validate (not well formed XML document)
            QuabeLio.ESS_Generic.ESSMessage(QuabeLio.ESS_Generic.DialogType.CancelOnly, "The XML file is not valid or well formed",
                                    "There was an error loading the XML. The XML file is not valid or well formed. The error was: " & ex.ToString,
                                     QuabeLio.ESS_Generic.DialogImage.ErrorStop, "", "")
            GoTo CleanUp
        End Try

        'The XML has been successfully loaded
        sti1_Checkingdata.Status = StatusItem.CurrentStatus.Complete
        sti2_CreatingIRMark.Status = StatusItem.CurrentStatus.Running

        LogLine("Creating IR mark")

        Dim strIRMark As String = XMLCreation.ApplyIRMark(_oXML, MessageType)

        LogLine("IR mark applied: " & strIRMark)

        If My.Settings.DebugMode = True Then
            'Save the raw input data for completeness (good for debugging)
            Globals.DumpXMLToDisk(_oXML.OuterXml, "Filing")
        End If

        sti2_CreatingIRMark.Status = StatusItem.CurrentStatus.Complete

        sti3_SendingMessage.Status = StatusItem.CurrentStatus.Running
        LogLine("Transmitting XML to the Gateway")

        'Do the transmission...
        Dim trans As Transmit
        If My.Settings.TestMode = False Then
            trans = New Transmit(Transmit.URLType.LiveSubmit)
        Else
            trans = New Transmit(Transmit.URLType.TestSubmit)
        End If

        'Note that there is a subtle difference here in that the SendRequest is NOT in an infinite where loop (only Polling requests are in
        'an infinite loop) so no there is no need for an exit strategy.
        Dim strResult As String = ""
        Try
            strResult = trans.sendMessage(_oXML.OuterXml.Replace("xmlns=""""", ""))

            'Check to see if we have received a correlation...
            _correlationID = Me.ReadResponseCorrelationID(strResult)
            sti3_SendingMessage.Status = StatusItem.CurrentStatus.Complete

        Catch ex As Exception
            QuabeLio.ESS_Generic.ESSMessage(QuabeLio.ESS_Generic.DialogType.CancelOnly, "The XML file is not valid or well formed",
                                    "There was an error loading the XML. The XML file is not valid or well formed. The error was: " & ex.ToString,
                                     QuabeLio.ESS_Generic.DialogImage.ErrorStop, "", "")
            GoTo CleanUp
        End Try

        If _errorText = "" Then
            If _correlationID = "" Then
                'No response was received from HMRC. Stop polling.
                _timePoll.Enabled = False
                QuabeLio.ESS_Generic.ESSMessage(QuabeLio.ESS_Generic.DialogType.CancelOnly, "No response received from the Gateway",
                        "No response was received from HMRC. Please try again later. The response from the Gateway was : " & vbCrLf & strResult,
                         QuabeLio.ESS_Generic.DialogImage.Information, "", "")
                LogLine("Gateway transmission FAILED")
            Else
                'A response was provided (i.e. we got a reply, which is also not an error)
                'So now we need to poll for a response
                'Polling will load the SOAP, correlationID and initiate the transmission.
                'Tick will not fire until _timePoll goes true
                LogLine("Gateway transmission SUCCESS")
                LogLine("CorrelationID = " & _correlationID)
                sti4_PollingForResponse.Status = StatusItem.CurrentStatus.Running
                _InitiatePolling()
            End If
        End If

CleanUp:
        Me.Cursor = Cursors.Default
        _oXML = Nothing
        LogLine("Initial transmission finished")


    End Sub

    Private Sub GO_NVR()

    End Sub

#End Region

    ''' <summary>
    ''' Chooses the submission type from the whole path text, ignoring case. If none of the four
    ''' markers appears, nothing is sent and "Checking data" is left shown as Running.
    ''' </summary>
    Private Sub GO()

        Me.Cursor = Cursors.WaitCursor
        sti1_Checkingdata.Status = StatusItem.CurrentStatus.Running

        LogLine("Checking the CSV data")

        ' EAS is checked first and the first match wins, so a path like C:\FPS\EAS_Jan.csv is
        ' treated as EAS. Folder names count as well as the file name.
        If InputCSVFilepath.Text.ToUpper.Contains("EAS") = True Then
            LogLine("Employment Alignment Submission (EAS) detected")
            GO_EAS()
            Exit Sub
        End If

        If InputCSVFilepath.Text.ToUpper.Contains("FPS") = True Then
            LogLine("Full Payment Submission (FPS) detected")
            GO_FPS()
            Exit Sub
        End If

        If InputCSVFilepath.Text.ToUpper.Contains("NVR") = True Then
            LogLine("NINO Verification Request (NVR) detected")
            GO_NVR()
            Exit Sub
        End If

        If InputCSVFilepath.Text.ToUpper.Contains("EPS") = True Then
            LogLine("Employer Payment Summary (EPS) detected")
            GO_EPS()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' The timer was set to a 1000 ms interval in the form's layout code, so the first poll comes
    ''' about one second after this call.
    ''' </summary>
    Private Sub _InitiatePolling()

        'Initiate Polling for a response from HMRC
        LogLine("Polling initiated")
        _timePoll.Enabled = True

    End Sub

    ''' <summary>
    ''' Decodes a gateway reply. Any status text goes into the error field, and the correlation ID
    ''' is returned only when that text is empty.
    ''' </summary>
    Private Function ReadResponseCorrelationID(ByVal xml As String) As String
        'Used to read the correlationID tag so that we can then poll to see if we have received anything from the Gateway yet.
        'Or if there was an error...

        Dim decoder As HMRCErrorDecoder

        ' Each call creates a fresh decoder for the given reply, so no decoded state is kept
        ' between the initial send and later polls.
        decoder = New HMRCErrorDecoder With {.ErrorResponseXML = xml}

        ' Overwritten on every call, so a clean reply clears an earlier error, and the poll ticks
        ' can run again.
        __errorText = decoder.Status

        If __errorText = "" Then
            Return decoder.Correlation
        Else
            ' On an error the timer stops and the polling and reading steps are cleared to None
            ' rather than left Pending or Running.
            _timePoll.Enabled = False
            sti4_PollingForResponse.Status = StatusItem.CurrentStatus.None
            sti5_ReadingResponse.Status = StatusItem.CurrentStatus.None

            LogLine(__errorText)
            ' The decoder gets the form so that it can show the reported errors itself, with no
            ' generic dialog from the _errorText property.
            decoder.ShowReportedErrors(Me)
            ' The empty return is what the callers test: GO_ branches skip polling, and the tick
            ' stops the timer.
            Return ""
        End If


    End Function

    ''' <summary>
    ''' Only fills the path box. Nothing is read from the file here; the existence check happens
    ''' when filing starts.
    ''' </summary>
    Private Sub btnOFD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOFD.Click

        Dim openFileDialog1 As New OpenFileDialog

        ' RestoreDirectory puts the process's current folder back after the dialog closes, so
        ' browsing here does not change relative paths elsewhere.
        openFileDialog1.InitialDirectory = "c:\"
        openFileDialog1.Filter = "RTI CSV files (*.csv)|*.csv"
        openFileDialog1.FilterIndex = 2
        openFileDialog1.RestoreDirectory = True
        openFileDialog1.Multiselect = False

        ' A cancelled dialog leaves the existing path text unchanged.
        If openFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Try
                InputCSVFilepath.Text = openFileDialog1.FileName

            Catch ex As Exception
                QuabeLio.ESS_Generic.ESSMessage(QuabeLio.ESS_Generic.DialogType.CancelOnly, "Cannot read file", "Cannot read file from disk. Original error: " & ex.Message, QuabeLio.ESS_Generic.DialogImage.ErrorStop, "", "")
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Called once per timer interval. Each tick spends one attempt on a poll and stops on a
    ''' receipt or a decoded error; when attempts run out, it asks whether to keep waiting.
    ''' </summary>
    Private Sub _timePoll_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles _timePoll.Tick

        Dim oResponseXML As String
        Dim successMessage As String

        ' A non-empty error means a failed send or a decoded error, and a tick that fires in that
        ' state only logs and returns.
        If _errorText = "" Then

            ' Example: with MaxPollTimes at 3, ticks poll with 2, 1 and 0 attempts left, and the
            ' fourth tick asks the question.
            If _pollAttemptsLeft <= 0 Then
                ' The timer is stopped before the modal question, so no further ticks fire while
                ' the user is deciding.
                _timePoll.Enabled = False

                If QuabeLio.ESS_Generic.ESSMessage(QuabeLio.ESS_Generic.DialogType.YesNo, "Would you like to continue waiting?",
                        "No response was received from HMRC within the designated polling period. ",
                        QuabeLio.ESS_Generic.DialogImage.Question, "", "") = System.Windows.Forms.DialogResult.Yes Then
                    ' Answering Yes refills the full attempt count and restarts the timer. No poll
                    ' is made on this tick.
                    _pollAttemptsLeft = My.Settings.MaxPollTimes
                    LogLine("Continuing polling.")
                    _timePoll.Enabled = True
                    Exit Sub
                End If

                _timePoll.Enabled = False
                LogLine("Stopping polling. User aborted")
                Exit Sub

            Else 'continue polling as usual
                ' The count drops before the poll, so the logged number is the count left after
                ' this attempt.
                _pollAttemptsLeft -= 1
                LogLine("Polling attempts left = " & _pollAttemptsLeft)

                ' Uses the correlation ID from the initial send and the MessageType set by the GO_
                ' branch.
                oResponseXML = CheckPollMessage(_correlationID, MessageType)

                ' An empty result means no receipt yet. The same response is then passed to the
                ' error decoder below.
                successMessage = ReadForSuccessString(oResponseXML, MessageType)

                ' A receipt stops the timer before the modal success form opens, so no more polls
                ' run while the form is shown.
                If successMessage <> "" Then

                    _timePoll.Enabled = False
                    sti4_PollingForResponse.Status = StatusItem.CurrentStatus.Complete
                    sti5_ReadingResponse.Status = StatusItem.CurrentStatus.Running


                    LogLine("******************************")
                    LogLine("*  SUCCESS RECEIPT RECEIVED  *")
                    LogLine("******************************")
                    LogLine(successMessage)

                    ' Using disposes the success form once the user closes it.
                    Using frm As New MonthlyReturnSuccess
                        frm.SetTitle("RTI Return Success!")
                        frm.SetText(successMessage)
                        frm.ShowDialog()
                    End Using
                    'After successful polling then we'll have 3 outcomes: 1) clear message, 2) received errors, 3) received plain text.
                    'Clear message is great but errors and text messages mean that the return has not actually been filed.
                    'So we therefore read for any "pure" success text and display that. If none, then we will need to read for errors
                    'If there are no errors AND no success, then we'll display the entire response information.

                    sti5_ReadingResponse.Status = StatusItem.CurrentStatus.Complete

                    Exit Sub

                Else
                    'Check for errors
                    If ReadResponseCorrelationID(oResponseXML) = "" Then
                        ' The decoder found an error in the poll response, so polling stops here,
                        ' and the error has already been logged and shown.
                        _timePoll.Enabled = False
                        Exit Sub
                    Else
                        ' No receipt and no error means the gateway has only acknowledged the
                        ' submission, so the timer keeps running and the next tick polls again.
                        LogLine("SUBMISSION_ACKNOWLEDGE received from Gateway.. waiting for HMRC response")
                    End If
                End If

            End If

        Else
            'Do nothing as we need to NOT poll.
            LogLine("Poller fired, but there was an error, so poller did not run (this is ok, for information only..)")
            Exit Sub
        End If

    End Sub

#Region "Find Text in XML"
    'Although originally used for the simple returns, these routines can only extract simple 
    'text tagged fields from the main response body and are designed to turn the entire
    'response structure into a single string.

    Private Function ReadForSuccessString(ByVal XMLString As String, ByVal MessageType As Globals.MessageType) As String
        ' Returns the text of the IR mark receipt message in a poll response, or an empty string
        ' when none is found.
        LogThis("PAYE_RTI.ReadForSuccessString IN")

        Dim oResponse As XmlDocument = New XmlDocument()
        ' Namespaces are removed before loading because the XPath below uses plain element names,
        ' which would not match elements in a default namespace.
        XMLString = StripXMLNamespaces(XMLString) 'NEVER add a namespace to this document. Although we are using the PAGOs,
        'they are strictly IN MEMORY objects. We do NOT communicate them outside of this application until load time.
        oResponse.LoadXml(XMLString)

        Dim strReturn As String = ""

        Try
            Dim oNode As XmlNode = Nothing
            'based upon the corresponding reply type for return type...

            Select Case MessageType
                ' Both groups of message types look for the same receipt path. A type listed in
                ' neither group leaves oNode Nothing, so the result is empty.
                Case Globals.MessageType.HMRC_PAYE_RTI_EPS, Globals.MessageType.HMRC_PAYE_RTI_FPS, Globals.MessageType.HMRC_PAYE_RTI_EAS
                    oNode = oResponse.SelectSingleNode("//Body/SuccessResponse/IRmarkReceipt/Message")
                Case Globals.MessageType.HMRC_PAYE_TSCoC_1_0, Globals.MessageType.HMRC_PAYE_RTI_NVR, Globals.MessageType.HMRC_PAYE_EPSCoC_2015_16
                    oNode = oResponse.SelectSingleNode("//Body/SuccessResponse/IRmarkReceipt/Message")
            End Select


            If (oNode Is Nothing) Then
                strReturn = ""
            Else
                If oNode.InnerText <> "" Then
                    ' With several child nodes, each child's text goes on its own line. For
                    ' example, two child elements "A" and "B" give "A", CRLF, "B", CRLF.
                    If oNode.ChildNodes.Count > 1 Then
                        For Each child As XmlNode In oNode.ChildNodes
                            strReturn &= child.InnerText & vbCrLf
                        Next
                    Else
                        ' A single child, such as a plain text node, is returned as it is, with no
                        ' added line break.
                        strReturn = oNode.InnerText
                    End If
                Else
                    strReturn = ""
                End If
            End If

        Catch ex As Exception
        End Try

        LogThis("PAYE_RTI.ReadForSuccessString OUT")
        Return strReturn
    End Function

#End Region

    ''' <summary>
    ''' The progress panel is hidden on load, even though the click handler expands it for a run.
    ''' </summary>
    Private Sub PAYE_RTI_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        exPanel_Progress.Visible = False
        ' Passes the header panel, the input panel, the title label, the subtitle and the picture
        ' to ShowRetirementNotice, so the notice is laid out over the same controls the filing
        ' screen uses.
        PAYE_RTI.ShowRetirementNotice(Me, Panel1, PanelEx1, Label2, lblSubtitle, PictureBox2)

    End Sub

End Class
