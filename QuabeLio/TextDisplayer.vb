Public Class TextDisplayer
  Public Property DisplayText() As String
    'Text display routine for converting tables into text tables
    Get
      Return Me.TextBoxX1.Text
    End Get
    Set(ByVal value As String)
      Me.TextBoxX1.Text = value
    End Set
  End Property

End Class
