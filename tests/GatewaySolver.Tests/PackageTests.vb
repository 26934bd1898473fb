Imports System.IO
Imports System.Reflection

''' <summary>
''' Runs the packaged local-upgrade.exe under Mono and Setup.exe's dialog on copies of the 2.95.1.1 folder
''' that package.sh leaves in obj/package.
''' </summary>
Public Class PackageTests
    ''' <summary>
    ''' Climbs five folders from the test binaries' folder to reach the folder that holds
    ''' obj/package and Setup/bin, which every packaged path below is relative to.
    ''' </summary>
    Private Shared ReadOnly Root As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../.."))
    ''' <summary>
    ''' The seven files that Holds compares. A name that a version's package folder lacks must also
    ''' be absent from the folder under test for Holds to pass.
    ''' </summary>
    Private Shared ReadOnly Names As String() = {"QuabeLio.dll", "GatewaySolverAPI.dll", "DevComponents.DotNetBar2.dll",
        "Newtonsoft.Json.dll", "Gateway Solver.exe.config", "GatewaySolver.private.config", "Gateway Solver.exe"}
    ''' <summary>Setup's Program Files under Mono (the ProgramFiles variable): an empty folder, set before Setup reads it.</summary>
    Private Shared ReadOnly ProgramFiles As String = Path.Combine(Path.GetTempPath(), "pf-" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' Runs once, before any shared member is used. Setup is loaded into this same process by
    ''' Assembly.LoadFrom, so the variable set here is what Setup reads when it resolves Program
    ''' Files.
    ''' </summary>
    Shared Sub New()
        Directory.CreateDirectory(ProgramFiles)
        Environment.SetEnvironmentVariable("ProgramFiles", ProgramFiles)
    End Sub

    ''' <summary>
    ''' Fails the test with a pointer to package.sh as soon as a build output is missing, so an
    ''' unbuilt package shows as that message rather than a later file-not-found error.
    ''' </summary>
    Private Shared Function Packaged(name As String) As String
        Dim full = Path.Combine(Root, name)
        Assert.True(File.Exists(full) OrElse Directory.Exists(full), "Run ./package.sh before the tests; missing " & full)
        Return full
    End Function

    ''' <summary>
    ''' Resolved through Packaged on every read, so each test that runs the tool first asserts that
    ''' it was packaged.
    ''' </summary>
    Private Shared ReadOnly Property Tool As String
        Get
            Return Packaged("obj/package/update.exe")
        End Get
    End Property

    ''' <summary>
    ''' Each argument is wrapped in double quotes, so a path with spaces stays one argument to mono.
    ''' The first argument is the executable mono runs.
    ''' </summary>
    Private Shared Function Run(ParamArray args As String()) As (Code As Integer, Output As String)
        Dim start As New ProcessStartInfo("mono", String.Join(" ", args.Select(Function(a) """" & a & """"))) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using child = Process.Start(start)
            ' Stdout is read asynchronously while stderr is drained on this thread, so a full
            ' buffer on either pipe cannot stall the child before it exits.
            Dim output = child.StandardOutput.ReadToEndAsync()
            Dim errors = child.StandardError.ReadToEnd()
            child.WaitForExit()
            ' Output is all of stdout followed by all of stderr, not interleaved, so Contains
            ' checks match text from either stream.
            Return (child.ExitCode, output.Result & errors)
        End Using
    End Function

    ''' <summary>A fresh copy of the 2.95.1.1 program folder.</summary>
    Private Shared Function Baseline() As String
        ' A GUID-named folder per call, so no two tests share or disturb a folder.
        Dim folder = Path.Combine(Path.GetTempPath(), "gs-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        For Each file In Directory.GetFiles(Packaged("obj/package/2.95.1.1"))
            IO.File.Copy(file, Path.Combine(folder, Path.GetFileName(file)))
        Next
        Return folder
    End Function

    ''' <summary>True when the seven packaged files in folder are those of the given version (or absent with it).</summary>
    Private Shared Function Holds(folder As String, version As String) As Boolean
        ' All requires every name to pass. A missing expected file demands a missing found file;
        ' otherwise the two files must be equal byte for byte, so even one changed byte fails.
        Return Names.All(Function(n)
                             ' Packaged is called once per name, so an unbuilt version folder
                             ' fails here with the package.sh message.
                             Dim expected = Path.Combine(Packaged("obj/package/" & version), n), found = Path.Combine(folder, n)
                             If Not File.Exists(expected) Then Return Not File.Exists(found)
                             Return File.Exists(found) AndAlso File.ReadAllBytes(found).SequenceEqual(File.ReadAllBytes(expected))
                         End Function)
    End Function

    <Fact>
    Public Sub VerifyPackageChecksTheEmbeddedFiles()
        ' Needs no program folder: this subcommand checks only the tool's own embedded files and
        ' identity.
        Dim result = Run(Tool, "verify-package")
        Assert.Equal(0, result.Code)
        Assert.Contains("Embedded file hashes and application identity verified.", result.Output)
    End Sub

    <Fact>
    Public Sub CheckAcceptsThe2951FolderAndChangesNothing()
        Dim folder = Baseline()
        Dim result = Run(Tool, "check", folder)
        Assert.Equal(0, result.Code)
        Assert.Contains("expected Gateway Solver 2.95.1.1 files", result.Output)
        Assert.True(Holds(folder, "2.95.1.1"))
    End Sub

    <Fact>
    Public Sub ApplyInstallsThe296Files()
        Dim folder = Baseline()
        Assert.Equal(0, Run(Tool, "apply", folder).Code)
        Assert.True(Holds(folder, "2.96.0.0"))
        Assert.Contains("complete 2.96 file set", Run(Tool, "check", folder).Output)
    End Sub

    <Fact>
    Public Sub RestorePutsThe2951FilesBack()
        Dim folder = Baseline()
        Assert.Equal(0, Run(Tool, "apply", folder).Code)
        Dim result = Run(Tool, "restore", folder)
        Assert.Equal(0, result.Code)
        Assert.Contains("Original 2.95 package files verified.", result.Output)
        Assert.True(Holds(folder, "2.95.1.1"))
    End Sub

    <Fact>
    Public Sub BadArgumentsGiveTheUsage()
        ' apply without a folder is a usage error. These tests expect exit code 2 here, 1 for a
        ' refusal and 0 for success.
        Dim result = Run(Tool, "apply")
        Assert.Equal(2, result.Code)
        Assert.Contains("Usage: local-upgrade.exe check|apply|restore", result.Output)
    End Sub

    <Fact>
    Public Sub ApplyRefusesAFolderWithAnEditedFile()
        Dim folder = Baseline()
        ' Appending four bytes changes the library's contents, so the folder no longer matches the
        ' 2.95 package although every file is still present.
        File.AppendAllText(Path.Combine(folder, "QuabeLio.dll"), "edit")
        Dim result = Run(Tool, "apply", folder)
        Assert.Equal(1, result.Code)
        Assert.Contains("differs from the 2.95 package. Preserve and review QuabeLio.dll", result.Output)
        ' The upgrade working folder must not exist, which shows the refusal comes before apply
        ' creates anything in the program folder.
        Assert.False(Directory.Exists(Path.Combine(folder, ".gateway-solver-2.96-upgrade")))
    End Sub

    <Fact>
    Public Sub ApplyRefusesTheWrongFolder()
        Dim vat = Baseline()
        ' An empty file with the other product's executable name is enough to make apply refuse
        ' the whole folder.
        File.WriteAllText(Path.Combine(vat, "VAT Solver Pro.exe"), "")
        Assert.Contains("VAT Solver Pro files are in this folder.", Run(Tool, "apply", vat).Output)
        ' The file system root is refused outright.
        Assert.Contains("not a drive root", Run(Tool, "apply", "/").Output)
        Dim result = Run(Tool, "apply", Packaged("obj/package/2.96.0.0"))
        Assert.Equal(1, result.Code)
        Assert.Contains("product or version does not match", result.Output)
    End Sub

    <Fact>
    Public Sub DamagedPayloadIsRefused()
        ' Works on a copy of the tool's bytes in memory; the packaged tool itself is never
        ' changed.
        Dim exe = File.ReadAllBytes(Tool)
        Dim payload = File.ReadAllBytes(Packaged("obj/package/2.96.0.0/GatewaySolver.private.config"))
        ' Code page 28591 maps each byte to exactly one character and back, so a character index
        ' in the decoded text is also the byte offset in the file.
        Dim latin = Text.Encoding.GetEncoding(28591)
        ' Finds the private config file's exact bytes embedded in the tool, using an ordinal
        ' search so no culture rules alter the match.
        Dim at = latin.GetString(exe).IndexOf(latin.GetString(payload), StringComparison.Ordinal)
        ' Requires a positive offset, so a payload that is not embedded fails with its own message
        ' instead of damaging byte 0.
        Assert.True(at > 0, "The private config payload was not found in the tool.")
        ' Flips the lowest bit of the payload's middle byte. For a 1000-byte payload found at
        ' offset 5000, byte 5500 changes and the file length stays the same.
        exe(at + payload.Length \ 2) = exe(at + payload.Length \ 2) Xor CByte(1)
        ' The damaged tool is written to its own temp file, so the other tests still run the
        ' intact tool.
        Dim damaged = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".exe")
        File.WriteAllBytes(damaged, exe)
        ' Even the read-only check must fail on a damaged payload, with exit code 1.
        Dim result = Run(damaged, "check", Baseline())
        Assert.Equal(1, result.Code)
        Assert.Contains("Payload check failed", result.Output)
    End Sub

    <Fact>
    Public Sub SetupUpdatesAndRestoresTheFolderThroughItsDialog()
        ' Setup's entry point is run inside this process by RunSetup, not as a child process, so
        ' its forms are visible through Application.OpenForms.
        Dim setup = Assembly.LoadFrom(Packaged("Setup/bin/Release/net48/Setup.exe"))
        Dim folder = Baseline()
        ' Mode indices as RunSetup uses them: 0 for Update, 1 for Install and 2 for Restore. The
        ' collected messages become the failure text if Main returns nonzero.
        Dim update = RunSetup(setup, 0, "Update", folder)
        Assert.True(update.Code = 0, String.Join(" | ", update.Messages))
        Assert.True(Holds(folder, "2.96.0.0"))
        Dim restore = RunSetup(setup, 2, "Restore", folder)
        Assert.True(restore.Code = 0, String.Join(" | ", restore.Messages))
        Assert.True(Holds(folder, "2.95.1.1"))
    End Sub

    <Fact>
    Public Sub SetupInstallsIntoAnEmptyProgramFilesFolderThroughItsDialogOnce()
        Dim setup = Assembly.LoadFrom(Packaged("Setup/bin/Release/net48/Setup.exe"))
        ' A subfolder of the empty ProgramFiles folder created by the shared constructor, where
        ' Install is expected to place the program.
        Dim folder = Path.Combine(ProgramFiles, "WelbeMex", "Gateway Solver")
        ' Install does not browse, so the test relies on Setup itself filling its folder box with
        ' this path before RunSetup presses Install.
        Dim install = RunSetup(setup, 1, "Install", folder)
        Assert.True(install.Code = 0, String.Join(" | ", install.Messages))
        Assert.Contains("Gateway Solver 2.96 is ready. Open it as your usual Windows user.", install.Messages)
        Assert.True(Holds(folder, "2.96.0.0"))
        ' A second Install into the now filled folder must be turned away with the advice to use
        ' Update.
        Assert.Contains("Use Update for an existing copy. Check the selected program folder.", RunSetup(setup, 1, "Install", folder).Messages)
    End Sub

    ''' <summary>
    ''' Runs Setup's Main and answers as a person would: chooses the mode, browses to the folder, presses the
    ''' action button and Yes, then OK. A warning closes Setup, so Main returns nonzero and the messages tell why.
    ''' </summary>
    Private Shared Function RunSetup(setup As Assembly, mode As Integer, action As String, folder As String) As (Code As Integer, Messages As List(Of String))
        ' Filled from inside the timer's handler while Setup runs, and returned with Main's exit
        ' code.
        Dim messages As New List(Of String)
        Dim code = OnStaThread(Function()
                                   Dim browsed = False
                                   ' A Windows Forms timer, so its ticks run on this thread's
                                   ' message loop while Setup's Main is blocked inside its own
                                   ' forms.
                                   Dim timer As New Timer With {.Interval = 100}
                                   AddHandler timer.Tick,
                                       Sub()
                                           ' Only visible forms with no Tag are handled. Setting
                                           ' Tag marks a form as answered, and ToArray takes a
                                           ' snapshot because the clicks can open or close forms.
                                           For Each form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible AndAlso f.Tag Is Nothing).ToArray()
                                               Select Case form.GetType().Name
                                                   ' On the first tick the mode is chosen and, except
                                                   ' for Install, Browse is clicked. Later ticks wait
                                                   ' until the folder box shows the target path, then
                                                   ' tag the form and press the action once.
                                                   Case "Setup"
                                                       If Not browsed Then
                                                           browsed = True
                                                           ' The first ComboBox on the form is taken as the
                                                           ' mode selector, and its index is the mode passed
                                                           ' in.
                                                           AllControls(form).OfType(Of ComboBox)().First().SelectedIndex = mode
                                                           ' Install always targets Program Files, so only Update and Restore browse.
                                                           If mode <> 1 Then Click(form, "Browse…")
                                                       ElseIf AllControls(form).OfType(Of TextBox)().First().Text = folder Then
                                                           ' Tagged before the click, so no later tick presses
                                                           ' the action a second time while its dialogs are
                                                           ' open.
                                                           form.Tag = action
                                                           Click(form, action)
                                                       End If
                                                   ' Mono's folder browser. It is tagged first so it is
                                                   ' answered only once.
                                                   Case "DialogForm"
                                                       form.Tag = folder
                                                       Choose(AllControls(form).OfType(Of TreeView)().First(), folder)
                                                       Click(form, "OK")
                                                   Case "MessageBoxForm"
                                                       ' Reads the message text from the non-public
                                                       ' msgbox_text field of Mono's message box form
                                                       ' through reflection.
                                                       Dim message = CStr(form.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form))
                                                       form.Tag = message
                                                       messages.Add(message)
                                                       ' A message containing "?" is answered Yes; any
                                                       ' other message is answered OK.
                                                       Click(form, If(message.Contains("?"), "Yes", "OK"))
                                                       ' A message that is not a question and mentions
                                                       ' neither "ready" nor "restored" counts as a
                                                       ' warning. The main Setup form is then closed, so
                                                       ' Main returns and the test sees the code and the
                                                       ' message.
                                                       If Not message.Contains("?") AndAlso Not message.Contains("ready") AndAlso Not message.Contains("restored") Then
                                                           Dim main = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "Setup")
                                                           ' Close is queued with BeginInvoke so it runs after
                                                           ' the OK click and this tick have finished.
                                                           If main IsNot Nothing Then main.BeginInvoke(New Action(AddressOf main.Close))
                                                       End If
                                               End Select
                                           Next
                                       End Sub
                                   timer.Start()
                                   ' The entry point is invoked with no arguments and blocks until
                                   ' Setup exits; the timer keeps ticking on this thread during
                                   ' that time.
                                   Dim result = CInt(setup.EntryPoint.Invoke(Nothing, Nothing))
                                   timer.Stop()
                                   Return result
                               End Function)
        ' Messages keeps every text shown, in the order the message boxes appeared.
        Return (code, messages)
    End Function

    ''' <summary>Presses the button after the timer tick returns, so a dialog it opens does not nest in the tick.</summary>
    Private Shared Sub Click(form As Form, text As String)
        ' Ampersand mnemonics are removed before comparing, so "&Update" matches "Update". First
        ' throws if no button has the text.
        Dim button = AllControls(form).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = text)
        form.BeginInvoke(New Action(AddressOf button.PerformClick))
    End Sub

    ''' <summary>Opens Mono's folder browser tree down to folder: Desktop, My Computer, "/", then each folder name.</summary>
    Private Shared Sub Choose(tree As TreeView, folder As String)
        ' RealPath is read by reflection from the node's runtime type; the plain text of a node
        ' does not give its path.
        Dim real = Function(n As TreeNode) CStr(n.GetType().GetProperty("RealPath").GetValue(n))
        Dim node = tree.Nodes(0).Nodes.Cast(Of TreeNode)().First(Function(n) real(n) = "MyComputer://")
        node.Expand()
        ' Expanding a node fills its children, which is why each level is expanded before its
        ' children are searched.
        node = node.Nodes.Cast(Of TreeNode)().First(Function(n) real(n) = "/")
        ' An absolute Unix path such as "/tmp/pf-1/A" splits into "tmp", "pf-1" and "A", and each
        ' part is matched against a child's Text one level further down.
        For Each part In folder.Split({"/"c}, StringSplitOptions.RemoveEmptyEntries)
            node.Expand()
            node = node.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = part)
        Next
        ' Selecting the node is what the browser's OK button takes as the chosen folder.
        tree.SelectedNode = node
    End Sub
End Class
