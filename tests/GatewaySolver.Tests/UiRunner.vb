''' <summary>
''' Runs a modal screen on its own STA thread and answers it as a person would: once the named
''' form is open, the given action presses its buttons.
''' </summary>
Friend Module UiRunner
    Friend Function OnStaThread(Of T)(work As Func(Of T)) As T
        Dim result As T
        Dim failure As Exception = Nothing
        Dim thread As New Threading.Thread(Sub()
                                               Try
                                                   ClaimSynchronization()
                                                   result = work()
                                               Catch ex As Exception
                                                   failure = ex
                                               End Try
                                           End Sub)
        thread.IsBackground = True
        thread.SetApartmentState(Threading.ApartmentState.STA)
        thread.Start()
        If Not thread.Join(60000) Then Throw New TimeoutException("The screen did not close.")
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
        Return result
    End Function

    ''' <summary>
    ''' Mono's WindowsFormsSynchronizationContext posts every Await continuation and next-launch notice through one
    ''' static control, made on the first UI thread of the process; each screen thread takes it over.
    ''' </summary>
    Private Sub ClaimSynchronization()
        Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(GetType(WindowsFormsSynchronizationContext).TypeHandle)
        Dim marshal As New Control()
        marshal.CreateControl()
        GetType(WindowsFormsSynchronizationContext).GetField("invoke_control", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)?.SetValue(Nothing, marshal)
    End Sub

    ''' <summary>Calls answer with the first open form of the given type name, on the UI thread.</summary>
    Friend Sub WhenOpen(formTypeName As String, answer As Action(Of Form))
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each open As Form In Application.OpenForms
                                       If open.GetType().Name = formTypeName AndAlso open.Visible Then
                                           timer.Stop()
                                           answer(open)
                                           Return
                                       End If
                                   Next
                               End Sub
        timer.Start()
    End Sub

    Friend Function AllControls(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(child) {child}.Concat(AllControls(child)))
    End Function

    ''' <summary>Runs work with these settings and a new folder for user data (XDG_DATA_HOME); both are put back after.</summary>
    Friend Function WithProfile(Of T)(profile As Dictionary(Of String, Object), work As Func(Of String, T)) As T
        Dim settings = Gateway_Solver.My.MySettings.Default
        Dim saved = profile.Keys.ToDictionary(Function(key) key, Function(key) settings(key))
        Dim dataHome = Environment.GetEnvironmentVariable("XDG_DATA_HOME")
        Dim home = IO.Path.Combine(IO.Path.GetTempPath(), "gatewaysolver-tests-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(home)
        Try
            For Each item In profile : settings(item.Key) = item.Value : Next
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", home)
            Return work(home)
        Finally
            For Each item In saved : settings(item.Key) = item.Value : Next
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", dataHome)
            IO.Directory.Delete(home, True)
        End Try
    End Function

    Friend Sub Press(form As Form, buttonName As String)
        CType(form.Controls.Find(buttonName, True)(0), Button).PerformClick()
    End Sub
End Module
