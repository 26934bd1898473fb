Imports System.ComponentModel
Imports System.Drawing
Imports DevComponents.DotNetBar
Imports QuabeLio.ESS_Generic
Imports GatewaySolverAPI.RTIReturnWCF

''' <summary>
''' Form whose designer layout still holds the upload, return-type and gateway-credential controls,
''' but whose Load handler turns it into a fixed-size notice with a single Close button.
''' </summary>
Public Class PAYE_RTI

    Property MessageType As Globals.MessageType

    ''' <summary>
    ''' Lets the user pick one CSV or XML file and presets the return type from the chosen path. The
    ''' combo only changes when a keyword matches, so a path with none of them keeps the previous
    ''' selection.
    ''' </summary>
    Private Sub btnOFD_Click(sender As Object, e As EventArgs) Handles btnOFD.Click

        'Used to select the CSV/XML file to be uploaded
        Dim ofd As New OpenFileDialog
        ofd.InitialDirectory = "c:\"
        ofd.Filter = "RTI CSV or XML files (*.csv; *.xml)|*.csv;*.xml"
        ofd.FilterIndex = 2
        ofd.RestoreDirectory = True
        ofd.Multiselect = False

        If ofd.ShowDialog() = DialogResult.OK Then
            Try
                txtInputFilepath.Text = ofd.FileName
                LogThis("Input filepath = " & txtInputFilepath.Text)

                ' The whole path is upper-cased and tested in the order EAS, EPS, FPS, EYU, and
                ' the first hit wins. For C:\FPS\eas_april.csv the EAS test matches first, even
                ' though the folder name holds FPS.
                If txtInputFilepath.Text.ToUpper.Contains("EAS") Then
                    cboReturnType.SelectedIndex = cboReturnType.Items.IndexOf(cbiEAS)

                ElseIf txtInputFilepath.Text.ToUpper.Contains("EPS") Then
                    cboReturnType.SelectedIndex = cboReturnType.Items.IndexOf(cbiEPS)

                ElseIf txtInputFilepath.Text.ToUpper.Contains("FPS") Then
                    cboReturnType.SelectedIndex = cboReturnType.Items.IndexOf(cbiFPS)

                ElseIf txtInputFilepath.Text.ToUpper.Contains("EYU") Then
                    cboReturnType.SelectedIndex = cboReturnType.Items.IndexOf(cbiEYU)

                End If

            Catch ex As Exception
                ESSMessage(DialogType.OkOnly, "Cannot read file", "Cannot read file from disk. Original error: " & ex.Message, DialogImage.ErrorImage, "", "")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds any form into the retirement notice from the controls passed in, so it does not
    ''' depend on this form's field names. Editor is the container holding everything that must no
    ''' longer be used; header is the strip that stays visible and holds the picture, heading and
    ''' description.
    ''' </summary>
    Friend Shared Sub ShowRetirementNotice(window As Form, header As Panel, editor As Control, heading As Label, description As Control, picture As PictureBox)

        With window
            ' Layout is suspended while bounds change one by one and resumed in the Finally block,
            ' so a failure part way through still leaves the form laying itself out.
            .SuspendLayout()

            Try

                ' Hiding and disabling the container removes every control inside it from view and
                ' from the tab order. Here that is the upload fields, the credential boxes and the
                ' history and pilot buttons.
                editor.Visible = False
                editor.Enabled = False

                ' A fixed dialog border with no maximize box keeps the user from resizing the
                ' notice away from the pixel layout set below.
                .FormBorderStyle = FormBorderStyle.FixedDialog

                .MaximizeBox = False

                Dim dpiScale As Single
                Using graphicsContext As Graphics = .CreateGraphics()
                    ' Design sizes are in 96 DPI pixels, and the factor is the screen's horizontal
                    ' DPI over 96. At 144 DPI it is 1.5, so the client width 548 becomes 822.
                    dpiScale = graphicsContext.DpiX / 96
                End Using

                ' CInt rounds rather than truncates, so 45 at a factor of 1.25 gives 56.25 and
                ' becomes 56.
                Dim scale As Func(Of Integer, Integer) = Function(value) CInt(value * dpiScale)

                .ClientSize = New Size(scale(548), scale(183))

                ' The header is docked to the top at 121 of the 183 client pixels. That leaves the
                ' bottom strip for the button placed at 134 with height 34, which ends at 168.
                header.Dock = DockStyle.Top
                header.Height = scale(121)

                ' Bringing the header to the front keeps it above the hidden editor, which is
                ' docked to fill the same form.
                header.BringToFront()
                picture.SetBounds(scale(16), scale(20), scale(45), scale(45))
                picture.SizeMode = PictureBoxSizeMode.Zoom

                heading.SetBounds(scale(76), scale(17), scale(450), scale(28))

                description.SetBounds(scale(76), scale(51), scale(438), scale(60))
                ' Only the description gets a new font; the heading keeps the font it already had
                ' on the caller's form.
                description.Font = New Font("Segoe UI", 10)

                ' DialogResult Cancel closes the form when it was opened with ShowDialog. The
                ' Click handler below also calls Close, so the button still works when the form
                ' was opened with Show, where DialogResult alone does not close it.
                Dim closeButton As New Button With {
                        .Name = "CloseRetiredPayroll",
                        .Text = "&Close",
                        .TabIndex = 0,
                        .DialogResult = Windows.Forms.DialogResult.Cancel,
                        .UseVisualStyleBackColor = True
                    }
                closeButton.SetBounds(scale(425), scale(134), scale(102), scale(34))

                AddHandler closeButton.Click, Sub() .Close()
                .Controls.Add(closeButton)

                ' Using the same button as both the cancel and the accept button makes both Escape
                ' and Enter close the notice.
                .CancelButton = closeButton
                .AcceptButton = closeButton

                GatewayHelp.Attach(window)

            Finally
                .ResumeLayout(True)
            End Try

        End With

    End Sub

    Private Sub PAYE_RTI_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Runs on every load, before the form is first shown, so the old upload layout never
        ' appears. PanelEx1 is the fill panel that contains both group panels and the bottom
        ' buttons.
        ShowRetirementNotice(Me, Panel1, PanelEx1, Label2, lblSubtitle, PictureBox2)
    End Sub

    ''' <summary>
    ''' Uploads the chosen return in stages. It checks the email and path, then asks the licence
    ''' service for the company's RTI expiry. Only when the licence is current does it read the
    ''' file, pick a template and post it to the return service, reporting the outcome by whether
    ''' the reply text contains SUCCESS.
    ''' </summary>
    Private Sub btnDo_RTIreturn_Click(sender As Object, e As EventArgs)

        Try
            'Check that required fields have been filled in
            If txtUploadedByEmail.Text.Contains("@") = False Then
                ESSMessage(DialogType.OkOnly, "Invalid email", "Please enter a valid email. This step is very important since this is the email address that will be used to inform you of the success or failure of your submission.", DialogImage.WarningImage, "", "")
                txtUploadedByEmail.Focus()
                Exit Sub
            End If

            ' These input checks are shallow: the email needs only an @ and the path only three
            ' characters. A missing file is caught later when ReadAllText throws, and the Catch
            ' block reports it.
            If txtInputFilepath.Text.Length < 3 Then
                ESSMessage(DialogType.OkOnly, "Invalid input filepath", "Please enter a valid filepath.", DialogImage.WarningImage, "", "")
                txtInputFilepath.Focus()
                Exit Sub
            End If

            'Show waitcursor
            Me.Cursor = Cursors.WaitCursor

            'Need to check the license agreement entitles this user to store on online servers (exclude if this is an agent)

            Dim showLicenseDialog As Boolean = False

            ' A null expiry and the literal #12:00:00 AM# (midnight on 1 January of year 1) both
            ' lead to the new-account dialog. A date before Now leads to the expired dialog, and
            ' any later date allows the upload.
            Dim literalExpiry As DateTime? = New GatewaySolverAPI.LicenseCheckWCF.LicenseCheckClient().GetLicenseExpiry(cboLicensedCompanies.Text, "RTI")
            If literalExpiry Is Nothing = True Then
                If showLicenseDialog = False Then
                    Dim BoxLicense As New GatewaySolverAPI.Forms.NewAccountFromEasyBuildDialog(cboLicensedCompanies.Text, "RTI")
                    BoxLicense.ShowDialog()
                    showLicenseDialog = True
                End If

            ElseIf literalExpiry = #12:00:00 AM# Then 'NO LICENSE METRICS SET FOR THIS COMPANY
                If showLicenseDialog = False Then
                    Dim BoxLicense As New GatewaySolverAPI.Forms.NewAccountFromEasyBuildDialog(cboLicensedCompanies.Text, "RTI")
                    BoxLicense.ShowDialog()
                    showLicenseDialog = True
                End If

            ElseIf literalExpiry < Now Then
                If showLicenseDialog = False Then
                    Dim BoxLicense As New GatewaySolverAPI.Forms.AccountExpiredDialog(cboLicensedCompanies.Text, cboLicensedCompanies.Text, literalExpiry.Value, "RTI")
                    BoxLicense.ShowDialog()
                    showLicenseDialog = True
                End If

            Else

                'CAN DO A RETURN
                Dim client As New RTIReturnClient

                Dim inputFileString As String = System.IO.File.ReadAllText(txtInputFilepath.Text)

                Dim FileFormat As String
                Dim TemplateFormat As String

                ' The format is chosen by a substring anywhere in the upper-cased path, so .txt is
                ' treated as CSV. Any path containing .CSV counts as CSV, because that test runs
                ' before the XML one.
                If txtInputFilepath.Text.ToUpper.Contains(".CSV") Or txtInputFilepath.Text.ToUpper.Contains(".TXT") = True Then
                    FileFormat = "CSV"
                ElseIf txtInputFilepath.Text.ToUpper.Contains(".XML") Then
                    FileFormat = "XML"
                Else
                    ESSMessage(DialogType.OkOnly, "An unsupported file format was found", "Unfortunately an error occurred and it's likely that you need support. Please email support@contoso-labs.example with a copy of this error and the file that you were importing.", DialogImage.StopImage, "", "")
                    ' Exit Sub inside the Try still runs the Finally block, so the wait cursor is
                    ' reset on every early return.
                    Exit Sub
                End If

                ' The return type is the first three characters of the selected item's text, e.g.
                ' FPS from FPS (Full Payment Submission). CSV files map to CSV-FPS, CSV-EAS or
                ' CSV-EPS, and XML files to EZB-FPS, EZB-EAS or EZB-EPS. With no item selected,
                ' SelectedItem is Nothing and the call throws into the Catch block.
                Select Case cboReturnType.SelectedItem.ToString.Substring(0, 3)
                    Case "FPS"
                        If FileFormat = "CSV" Then
                            TemplateFormat = "CSV-FPS"
                        ElseIf FileFormat = "XML" Then
                            TemplateFormat = "EZB-FPS"
                        Else
                            ESSMessage(DialogType.OkOnly, "An unsupported FPS file was selected", "Unfortunately an error occurred and it's likely that you need support. Please email support@contoso-labs.example with a copy of this error and the file that you were importing.", DialogImage.StopImage, "", "")
                            Exit Sub
                        End If
                    Case "EAS"
                        If FileFormat = "CSV" Then
                            TemplateFormat = "CSV-EAS"
                        ElseIf FileFormat = "XML" Then
                            TemplateFormat = "EZB-EAS"
                        Else
                            ESSMessage(DialogType.OkOnly, "An unsupported FPS file was selected", "Unfortunately an error occurred and it's likely that you need support. Please email support@contoso-labs.example with a copy of this error and the file that you were importing.", DialogImage.StopImage, "", "")
                            Exit Sub
                        End If
                    Case "EPS"
                        If FileFormat = "CSV" Then
                            TemplateFormat = "CSV-EPS"
                        ElseIf FileFormat = "XML" Then
                            TemplateFormat = "EZB-EPS"
                        Else
                            ESSMessage(DialogType.OkOnly, "An unsupported FPS file was selected", "Unfortunately an error occurred and it's likely that you need support. Please email support@contoso-labs.example with a copy of this error and the file that you were importing.", DialogImage.StopImage, "", "")
                            Exit Sub
                        End If
                    Case "EYU"
                        ' EYU is refused here, although the file picker can preselect it from the
                        ' file name.
                        ESSMessage(DialogType.OkOnly, "EYU's are no longer supported.", "Did you mean to submit an FPS for an earlier period instead?", DialogImage.StopImage, "", "")
                        Exit Sub
                End Select

                ' Both post calls take the gateway credentials and tax office values from saved
                ' settings, not from the text boxes on the form.
                If chkMultipleCompanies.Checked = False Then   'IF THIS IS NOT A MULTIPLE SCHEME FILE. THIS WORKS AS NORMAL
                    'Use a real SOAP class to route messages correctly to the API
                    If client.PostNewRTIReturn(My.Settings.TestMode, My.Settings.CompanyName, cboLicensedCompanies.Text, TemplateFormat, FileFormat, inputFileString, txtUploadedByEmail.Text, chkMultipleCompanies.Checked, My.Settings.HMRCTaxOfficeNumber, My.Settings.HMRCTaxOfficeReference, My.Settings.GATEWAYSenderID, My.Settings.GATEWAYAuthenticationValue).ToUpper.Contains("SUCCESS") = True Then
                        ESSMessage(DialogType.OkOnly, "Return received", "Your return has been received by Gateway Solver's online server and you will receive status updates by email to: " & txtUploadedByEmail.Text, DialogImage.CheckImage, "", "")
                    Else
                        ESSMessage(DialogType.OkOnly, "Return could not be uploaded", "Your return could not be uploaded to Gateway Solver. Please try again and if this issue persists, contact Contoso Labs on support@contoso-labs.example", DialogImage.StopImage, "", "")
                    End If

                Else
                    Dim uniqueSubmissionNumber As String = System.Guid.NewGuid.ToString()  'this is an ID which is shared by all return in a batch so that the end user can get all in batch in one go
                    Dim resultsReceived As String = client.PostNewRTIReturnBatch(My.Settings.TestMode, My.Settings.CompanyName, cboLicensedCompanies.Text, TemplateFormat, FileFormat, inputFileString, txtUploadedByEmail.Text, chkMultipleCompanies.Checked, My.Settings.HMRCTaxOfficeNumber, My.Settings.HMRCTaxOfficeReference, My.Settings.GATEWAYSenderID, My.Settings.GATEWAYAuthenticationValue, uniqueSubmissionNumber)

                    ' When the batch reply is Nothing, the method ends without showing any
                    ' message.
                    If resultsReceived Is Nothing = False Then
                        If resultsReceived.ToUpper.Contains("SUCCESS") = True Then
                            ESSMessage(DialogType.OkOnly, "Return received", "Your return has been received by Gateway Solver's online server and you will receive status updates by email to: " & txtUploadedByEmail.Text, DialogImage.CheckImage, "", "")
                        Else
                            ESSMessage(DialogType.OkOnly, "Return could not be uploaded", "Your return could not be uploaded to Gateway Solver. Please try again and if this issue persists, contact Contoso Labs on support@contoso-labs.example", DialogImage.StopImage, "", "")
                        End If
                    End If

                End If

            End If

        Catch ex As Exception
            'Show default cursor
            Me.Cursor = Me.DefaultCursor

            ' The message carries the exception text and stack trace so the user can pass both on.
            ESSMessage(DialogType.OkOnly, "An unexpected error occurred", "Unfortunately an error occurred and it's likely that you need support. Please email support@contoso-labs.example with a copy of this error and the file that you were importing." & vbNewLine & vbNewLine & ex.Message & vbNewLine & ex.StackTrace, DialogImage.ErrorImage, "", "")
        Finally
            'Show default cursor
            Me.Cursor = Me.DefaultCursor
        End Try

    End Sub

    Private Sub btnPilotRTI_Click(sender As Object, e As EventArgs) Handles btnPilotRTI.Click

        ' ShowDialog blocks until the pilot window closes, and Using then disposes it, so each
        ' click builds a fresh window.
        Using pilotRTI As New PAYE_RTI_Pilot
            pilotRTI.ShowDialog()
        End Using

    End Sub

    Private Sub btnViewHistory_Click(sender As Object, e As EventArgs) Handles btnViewHistory.Click
        ESSMessage(DialogType.OkOnly, "RTI Return History", "Coming Soon... (it's right at the top of the delivery task list!)", DialogImage.CheckImage, "", "")
    End Sub

    ''' <summary>
    ''' Runs after any of the credential fields or the agent check box passes validation, typically
    ''' when focus leaves it, and persists the application's user settings.
    ''' </summary>
    Private Sub SettingsField_Validated(sender As Object, e As EventArgs) Handles GGSenderID_PAYE.Validated, GGPassword_PAYE.Validated, CompanyNameTextBox.Validated, TaxOfficeNumberTextBox.Validated, TaxOfficeReferenceTextBox.Validated, chkAgentCredentials.Validated

        My.Settings.Save()

    End Sub

End Class
