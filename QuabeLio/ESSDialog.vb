Option Strict On
Imports ESS_Generic

Friend Class ESSDialog

    ''' <summary>
    ''' Written only by ShowDialog. Init reads it to choose the button panel, and the KeyDown
    ''' handler reads it to map Escape and Enter to a result.
    ''' </summary>
    Private _DialogType As DialogType
    ''' <summary>
    ''' Written only by ShowDialog. Init uses it to pick the icon.
    ''' </summary>
    Private _DialogImage As DialogImage
    Private _HelpFilePath As String
    ''' <summary>
    ''' The help button is shown only when this path names an existing file at the time ShowDialog
    ''' runs. btnHelp_Click also opens this file.
    ''' </summary>
    Public Property HelpFilePath() As String
        Get
            Return _HelpFilePath
        End Get
        Set(ByVal value As String)
            _HelpFilePath = value
        End Set
    End Property
    Private _HelpFileTopicID As String
    ''' <summary>
    ''' Passed to Help.ShowHelp as the topic ID, together with HelpNavigator.TopicId.
    ''' </summary>
    Public Property HelpFileTopicID() As String
        Get
            Return _HelpFileTopicID
        End Get
        Set(ByVal value As String)
            _HelpFileTopicID = value
        End Set
    End Property

    ''' <summary>
    ''' The designer gives NO_Button a DialogResult of Cancel. This handler assigns No explicitly
    ''' before closing.
    ''' </summary>
    Private Sub NO_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NO_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.No
        Me.Close()
    End Sub

    Private Sub YES_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles YES_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub
    ''' <summary>
    ''' Shared by both OK buttons so that every OK path sets the same result.
    ''' </summary>
    Private Sub RETURN_OK()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub RENAME_CANCEL()
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' Handles both OK_Button and OKOnlyButton, so the OK/Cancel layout and the OK-only layout both
    ''' return OK.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click, OKOnlyButton.Click
        RETURN_OK()
    End Sub


    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        RENAME_CANCEL()
    End Sub

    Public Sub New()

        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The order matters: the fields and texts are set first, then the help button is shown or
    ''' hidden, then Init reads the fields, and only then is the form shown modally. File.Exists
    ''' returns False for Nothing or an empty path, so the help button stays hidden until
    ''' HelpFilePath is set.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal DialogType As DialogType, ByVal DialogTitle As String, ByVal DialogText As String, ByVal DialogImage As DialogImage) As System.Windows.Forms.DialogResult

        _DialogType = DialogType
        Message.Text = DialogText
        Title.Text = DialogTitle
        _DialogImage = DialogImage

        If System.IO.File.Exists(HelpFilePath) Then
            Me.btnHelp.Visible = True
        Else
            Me.btnHelp.Visible = False
        End If

        Me.Init()

        Return MyBase.ShowDialog()

    End Function

    Private Sub Init()
        ' Any other DialogType value leaves all three panels at their designer visibility. Those
        ' panels overlap near the bottom-right corner.
        If _DialogType = DialogType.OKCancel Then
            OKCancel.Visible = True
            OKOnly.Visible = False
            YESNOPanel.Visible = False
        ElseIf _DialogType = DialogType.OKOnly Then
            OKCancel.Visible = False
            OKOnly.Visible = True
            YESNOPanel.Visible = False
        ElseIf _DialogType = DialogType.YesNo Then
            OKCancel.Visible = False
            OKOnly.Visible = False
            YESNOPanel.Visible = True
        End If

        ' Images are looked up by the key names assigned in the designer's ImageList. Any unlisted
        ' value falls back to unknown.png.
        Select Case _DialogImage
            Case DialogImage.about
                Picture.Image = ImageList1.Images.Item("about.png")
                Exit Select
            Case DialogImage.check
                Picture.Image = ImageList1.Images.Item("check2.png")
                Exit Select
            Case DialogImage.error
                Picture.Image = ImageList1.Images.Item("error.png")
                Exit Select
            Case DialogImage.forbidden
                Picture.Image = ImageList1.Images.Item("forbidden.png")
                Exit Select
            Case DialogImage.information
                Picture.Image = ImageList1.Images.Item("information.png")
                Exit Select
            Case DialogImage.question_and_answer
                Picture.Image = ImageList1.Images.Item("question_and_answer.png")
                Exit Select
            Case DialogImage.stop
                Picture.Image = ImageList1.Images.Item("stop.png")
                Exit Select
            Case DialogImage.unknown
                Picture.Image = ImageList1.Images.Item("unknown.png")
                Exit Select
            Case DialogImage.warning
                Picture.Image = ImageList1.Images.Item("warning.png")
                Exit Select
            Case Else
                Picture.Image = ImageList1.Images.Item("unknown.png")
                Exit Select
        End Select

        ' Places the caret after the last character with nothing selected.
        Message.SelectionStart = Message.Text.Length
        Message.SelectionLength = 0

    End Sub

    ''' <summary>
    ''' KeyPreview is set in the designer, so the form sees Escape and Enter before the focused
    ''' control does. SuppressKeyPress stops Enter from reaching the control, so it does not add a
    ''' newline to the multiline Message box.
    ''' </summary>
    Private Sub ESSDialog_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' IIf evaluates both arguments and returns Object, so CType is needed under Option
                ' Strict. Escape gives No for YesNo and Cancel otherwise, even in the OK-only
                ' layout.
                Me.DialogResult = CType(IIf(_DialogType = DialogType.YesNo, System.Windows.Forms.DialogResult.No, System.Windows.Forms.DialogResult.Cancel), System.Windows.Forms.DialogResult)
                e.SuppressKeyPress = True
                Me.Close()
            Case Keys.Return
                If _DialogType = DialogType.YesNo Then
                    ' Enter gives Yes only when YES_Button has focus. If the message box has
                    ' focus, Enter returns No.
                    Me.DialogResult = CType(IIf(YES_Button.Focused, System.Windows.Forms.DialogResult.Yes, System.Windows.Forms.DialogResult.No), System.Windows.Forms.DialogResult)
                Else
                    ' In the OK/Cancel and OK-only layouts, Enter returns OK unless Cancel_Button
                    ' has focus.
                    Me.DialogResult = CType(IIf(Cancel_Button.Focused, System.Windows.Forms.DialogResult.Cancel, System.Windows.Forms.DialogResult.OK), System.Windows.Forms.DialogResult)
                End If
                e.SuppressKeyPress = True
                Me.Close()
        End Select
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        ' Raises HelpRequested at the cursor position first. The help file is opened only if no
        ' handler set Handled and the path is not blank.
        Dim hlpevent As New HelpEventArgs(Cursor.Position)
        OnHelpRequested(hlpevent)

        If hlpevent.Handled = False Then
            If Not String.IsNullOrWhiteSpace(HelpFilePath) Then
                Help.ShowHelp(Me, HelpFilePath, HelpNavigator.TopicId, CType(HelpFileTopicID, Object))
            End If
        End If
    End Sub

End Class
