Namespace My

	Partial Friend Class MyApplication

		''' <summary>
		''' Setting MinimumSplashScreenDisplayTime to 4000 milliseconds (four seconds) must happen
		''' before the base OnInitialize call for the framework to use it.
		''' </summary>
		Protected Overrides Function OnInitialize(commandLineArgs As System.Collections.ObjectModel.ReadOnlyCollection(Of String)) As Boolean
			Me.MinimumSplashScreenDisplayTime = 4000
			Return MyBase.OnInitialize(commandLineArgs)
		End Function

		''' <summary>
		''' Launch settings are parsed before saved settings are upgraded but applied only after, so
		''' a bad command line fails before the upgrade and shortcut values land on the upgraded
		''' settings.
		''' </summary>
		Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
			Try
				Dim launchSettings = LaunchOptions.Prepare(e.CommandLine)
				LocalProfile.UpgradeSettings()
				LaunchOptions.ApplyPrepared(launchSettings)
			Catch ex As Exception
				' Cancelling Startup ends the application before the main form is created. An
				' ArgumentException message is shown as is, and any other failure gets a generic
				' profile message.
				e.Cancel = True
				MessageBox.Show(If(TypeOf ex Is ArgumentException,
				                ex.Message,
				                "Gateway Solver could not open the settings for this Windows user. Check the profile folder and try again."),
				                "Check your Gateway Solver settings",
				                MessageBoxButtons.OK,
				                MessageBoxIcon.Warning)
				Exit Sub
			End Try

			GatewayHelp.Install()

			' The splash stays up only while CheckForUpdates runs, then Using disposes it.
			Using splash As New StaticSplash
				GatewayHelp.Attach(splash)
				splash.Show()
				UpdateCheck.CheckForUpdates()
			End Using
		End Sub

		''' <summary>
		''' With IsSingleInstance set, this runs in the first instance, and e.CommandLine holds the
		''' arguments of the second launch.
		''' </summary>
		Private Sub MyApplication_StartupNextInstance(sender As Object, e As ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
			' Bring the existing window to the foreground
			e.BringToForeground = True
			Try
				Dim launchSettings = LaunchOptions.Prepare(e.CommandLine)
				' An empty result means there is nothing to switch, so the existing window is only
				' brought forward.
				If launchSettings.Count = 0 Then Exit Sub

				Dim menu = TryCast(MainForm, MainMenu)
				' Switching is refused if the main form is not a MainMenu, if it is disabled, or
				' if any other form is visible, so settings never change under another open
				' window.
				If menu Is Nothing OrElse Not menu.Enabled OrElse
				   Application.OpenForms.Cast(Of Form)().Any(Function(f) f IsNot menu AndAlso f.Visible) Then
					MessageBox.Show("A Gateway Solver window is already open. Finish or close that window, then open the company shortcut again. This launch has left the current filing settings in place.",
					                "Company shortcut waiting",
					                MessageBoxButtons.OK,
					                MessageBoxIcon.Information)
					Exit Sub
				End If

				Dim message = "Another shortcut or launcher supplied these settings: " & LaunchOptions.Names(launchSettings) & "." &
				              Environment.NewLine & Environment.NewLine &
				              "Apply them to this session? Check the company shown on the home screen before filing."
				' Button2 makes No the default, so pressing Enter keeps the current settings.
				If MessageBox.Show(menu,
				                   message,
				                   "Switch launch settings?",
				                   MessageBoxButtons.YesNo,
				                   MessageBoxIcon.Question,
				                   MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
					LaunchOptions.ApplyPrepared(launchSettings)
					menu.RefreshFilingProfile()
				End If
			Catch ex As ArgumentException
				' Messages from ArgumentException are shown directly. Any other failure is
				' reported as a save failure.
				MessageBox.Show(ex.Message, "Check your Gateway Solver shortcut")
			Catch ex As Exception
				MessageBox.Show("Gateway Solver could not save the new settings. Check the Windows profile and reopen the company shortcut.", "Unable to switch settings")
			End Try

		End Sub

		Private Sub MyApplication_UnhandledException(sender As Object, e As ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
			' Once an unexpected error reaches this level, closing is safer than continuing with an uncertain filing state.
			e.ExitApplication = True

			' The exception is reported before the message box blocks.
			Globals.ReportException(e.Exception)
			MessageBox.Show("Gateway Solver must close after an unexpected problem. Reopen it and check saved work. If you were filing, check Return history before sending again.", "Gateway Solver needs to close", MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Sub


	End Class
End Namespace
