Public Class LicenceKeyEntry
  'Allows shortcut parsing of keys and display on-screen for user,
  'ensuring that correct format and capitals are used

  ReadOnly Property LicenseKey
    Get
      Return KeyPart1.Text & "-" & KeyPart2.Text & "-" & KeyPart3.Text & "-" & KeyPart4.Text & "-" & KeyPart5.Text
    End Get
  End Property

  Private Sub KeyPart1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles KeyPart1.KeyDown
    'Check if control key and paste, if so attempt to paste
    If e.Control And e.KeyCode = Keys.V Then
      Dim StrKey As String = My.Computer.Clipboard.GetText
      If StrKey.Length = 24 Then
        'Must be correct length to be key to waste time processing.
        KeyPart1.Text = StrKey.Substring(0, 4)
        KeyPart2.Text = StrKey.Substring(5, 4)
        KeyPart3.Text = StrKey.Substring(10, 4)
        KeyPart4.Text = StrKey.Substring(15, 4)
        KeyPart5.Text = StrKey.Substring(20, 4)
        Me.Focus()
      End If
    End If
  End Sub

  Private Sub KeyPartAll_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles KeyPart1.KeyPress, KeyPart2.KeyPress, KeyPart3.KeyPress, KeyPart4.KeyPress, KeyPart5.KeyPress
    'convert to uppercase
    e.KeyChar = CChar(e.KeyChar.ToString.ToUpper)
  End Sub

  Private Sub KeyPart1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles KeyPart1.TextChanged
    If KeyPart1.Text.Length = 4 Then
      KeyPart2.Focus()
    End If
  End Sub

  Private Sub KeyPart2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles KeyPart2.TextChanged
    If KeyPart2.Text.Length = 4 Then
      KeyPart3.Focus()
    End If
  End Sub

  Private Sub KeyPart3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles KeyPart3.TextChanged
    If KeyPart3.Text.Length = 4 Then
      KeyPart4.Focus()
    End If
  End Sub

  Private Sub KeyPart4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles KeyPart4.TextChanged
    If KeyPart4.Text.Length = 4 Then
      KeyPart5.Focus()
    End If
  End Sub


End Class
