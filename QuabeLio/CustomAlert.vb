''' <summary>
''' A small non-modal alert shown at the bottom right of the screen. Its buttons only raise
''' YesButtonClicked and NoButtonClicked; the owner decides what happens, including closing it.
''' </summary>
Public Class CustomAlert

    Public Event YesButtonClicked()
    Public Event NoButtonClicked()

    ''' <summary>
    ''' False shows a single OK button, which raises NoButtonClicked and then closes the alert.
    ''' </summary>
    Private ReadOnly _yesNo As Boolean

    Public Sub New(ByVal caption As String, ByVal text As String, ByVal yesNo As Boolean)
        InitializeComponent()
        _yesNo = yesNo
        Me.Text = caption
        lblText.Text = text
        If Not yesNo Then
            btnYes.Visible = False
            btnNo.Text = "OK"
        End If
    End Sub

    ''' <summary>
    ''' Places the alert in the bottom right corner of the primary screen's working area. The alert
    ''' takes the focus only when takeFocus is True.
    ''' </summary>
    Public Overloads Sub Show(ByVal takeFocus As Boolean)
        Dim area As Rectangle = Screen.PrimaryScreen.WorkingArea
        Location = New Point(area.Right - Width, area.Bottom - Height)
        MyBase.Show()
        If takeFocus Then Activate()
    End Sub

    Protected Overrides ReadOnly Property ShowWithoutActivation As Boolean
        Get
            Return True
        End Get
    End Property

    Private Sub btnYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYes.Click
        RaiseEvent YesButtonClicked()
    End Sub

    Private Sub btnNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo.Click
        RaiseEvent NoButtonClicked()
        If Not _yesNo Then Close()
    End Sub

End Class
