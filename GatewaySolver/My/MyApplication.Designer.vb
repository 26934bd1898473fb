Namespace My

	Partial Friend Class MyApplication

		<DebuggerStepThrough()>
		Public Sub New()
			MyBase.New(ApplicationServices.AuthenticationMode.Windows)
			Me.IsSingleInstance = True
			Me.EnableVisualStyles = True
			Me.SaveMySettingsOnExit = True
			Me.ShutdownStyle = ApplicationServices.ShutdownMode.AfterMainFormCloses
		End Sub

		<DebuggerStepThrough()>
		Protected Overrides Sub OnCreateMainForm()
			Me.MainForm = My.Forms.MainMenu
		End Sub

	End Class
End Namespace
