''' <summary>
''' Diagnostic window whose panel, text box and button all come from InitializeComponent.
''' </summary>
Public Class DebugForm

End Class
