/*
 * Runs a Windows Forms setup dialog for three jobs: a fresh install, an update of an existing
 * copy, or a restore of its earlier files. Main first requires administrator rights and a registry
 * Release value of at least 528040, then looks for an existing copy and opens the form.
 * RefreshChoice keeps the controls in step with the chosen mode. RunChoice then sends a fresh
 * install to Install, which checks and runs the embedded MSI, and an update or restore to Update,
 * which loads the embedded update assembly and calls its entry point. The existing field carries
 * the target folder between these steps, and busy stops the form from closing while work runs.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Security.Cryptography;
using System.Security.Principal;
using System.Windows.Forms;
using Microsoft.Win32;

internal sealed class Setup : Form {
    /// <summary>
    /// This is the only folder a fresh install targets, and FindExisting checks it before it reads
    /// the registry.
    /// </summary>
    private static readonly string DefaultPath = Path.Combine(ProgramFiles(), "WelbeMex", "Gateway Solver");
    private static readonly Color Ink = Color.FromArgb(24, 49, 82);
    private static readonly Color Accent = Color.FromArgb(37, 81, 145);
    private const string DesktopName = "Gateway Solver.exe";
    /// <summary>
    /// This uninstall key is read both to find an existing copy and to build the coexistence note;
    /// nothing here writes to it.
    /// </summary>
    private const string LegacyEntry = @"SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\{78E3FDE0-236A-11DC-6784-02023AC818BE}";
    /// <summary>
    /// This is the only entry CanInstall allows in a target folder that already exists.
    /// </summary>
    private const string Workbook = "CISSolver CIS300 Monthly Return CSV Creator.xls";
    private readonly ComboBox mode;
    private readonly TextBox folder;
    private readonly Button browse, proceed;
    private readonly Label detail;
    /// <summary>
    /// An empty string means no copy was found. The constructor or Browse sets it, and Update and
    /// Restore act on it.
    /// </summary>
    private string existing;
    private bool busy;

    /// <summary>
    /// Receives the folder found by FindExisting, or an empty string, and builds the whole layout
    /// in code.
    /// </summary>
    internal Setup(string detected) {
        existing = detected;
        Text = "Gateway Solver Desktop 2.96";
        StartPosition = FormStartPosition.CenterScreen;
        Font = new Font("Segoe UI", 10F);
        AutoScaleMode = AutoScaleMode.Dpi;
        BackColor = Color.White;
        ForeColor = Ink;
        MinimizeBox = false;
        MaximizeBox = false;
        ClientSize = new Size(642, 435);
        MinimumSize = new Size(565, 455);
        var panel = new TableLayoutPanel { Dock = DockStyle.Fill, Padding = new Padding(20, 14, 20, 14), AutoScroll = true, ColumnCount = 2, RowCount = 8 };
        panel.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100));
        panel.ColumnStyles.Add(new ColumnStyle(SizeType.AutoSize));
        // Row 6 takes up all spare height as an empty spacer, which keeps the button row in row 7
        // at the bottom.
        for (int i = 0; i < 8; i++) panel.RowStyles.Add(i == 6 ? new RowStyle(SizeType.Percent, 100) : new RowStyle(SizeType.AutoSize));
        var title = new Label { Text = "Gateway Solver   /   Desktop 2.96", Font = new Font("Segoe UI Semibold", 17F), ForeColor = Ink, BackColor = Color.FromArgb(232, 240, 250), Padding = new Padding(14), AutoSize = true, Dock = DockStyle.Fill };
        panel.Controls.Add(title, 0, 0); panel.SetColumnSpan(title, 2);
        panel.Controls.Add(Caption("Choose how to set up Gateway Solver"), 0, 1);
        mode = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, AccessibleName = "Installation type", Dock = DockStyle.Fill };
        mode.Items.AddRange(new[] { "Update Gateway Solver 2.95.1.1", "Install on this PC for the first time", "Restore the previous 2.95.1.1 files" });
        panel.Controls.Add(mode, 0, 2); panel.SetColumnSpan(mode, 2);
        panel.Controls.Add(Caption("Program folder"), 0, 3);
        folder = new TextBox { ReadOnly = true, BackColor = Color.White, AccessibleName = "Installation folder", Dock = DockStyle.Fill };
        browse = new Button { AutoSize = true, Text = "&Browse…", FlatStyle = FlatStyle.Flat };
        panel.Controls.Add(folder, 0, 4); panel.Controls.Add(browse, 1, 4);
        detail = new Label { AutoSize = true, Dock = DockStyle.Fill, Padding = new Padding(0, 8, 0, 12) };
        panel.Controls.Add(detail, 0, 5); panel.SetColumnSpan(detail, 2);
        var buttons = new FlowLayoutPanel { FlowDirection = FlowDirection.RightToLeft, AutoSize = true, Dock = DockStyle.Fill };
        var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, AutoSize = true, FlatStyle = FlatStyle.Flat, Padding = new Padding(10, 4, 10, 4) };
        proceed = new Button { AutoSize = true, Text = "Continue", BackColor = Accent, ForeColor = Color.White, FlatStyle = FlatStyle.Flat, Padding = new Padding(10, 4, 10, 4) };
        // With right-to-left flow, the first control added, proceed, ends up rightmost.
        buttons.Controls.Add(proceed); buttons.Controls.Add(cancel);
        panel.Controls.Add(buttons, 0, 7); panel.SetColumnSpan(buttons, 2);
        Controls.Add(panel);
        CancelButton = cancel;
        panel.SizeChanged += delegate { detail.MaximumSize = new Size(Math.Max(400, panel.ClientSize.Width - 70), 0); };
        detail.MaximumSize = new Size(555, 0);
        mode.TabIndex = 0; folder.TabIndex = 1; browse.TabIndex = 2; buttons.TabIndex = 3;
        // These indexes order the two buttons inside the flow panel, separately from the
        // form-level order above.
        proceed.TabIndex = 0; cancel.TabIndex = 1;
        // This is subscribed before SelectedIndex is set at the end, so that the first assignment
        // runs RefreshChoice and fills in the folder, button text and detail.
        mode.SelectedIndexChanged += delegate { RefreshChoice(); };
        browse.Click += delegate {
            // The chosen folder is not checked here; LocalDirectory and the update assembly check
            // it when Update runs.
            using (var dialog = new FolderBrowserDialog { Description = "Choose the existing Gateway Solver program folder", SelectedPath = existing, ShowNewFolderButton = false }) {
                if (dialog.ShowDialog(this) == DialogResult.OK) { existing = dialog.SelectedPath; RefreshChoice(); }
            }
        };
        proceed.Click += delegate { RunChoice(); };
        FormClosing += delegate(object s, FormClosingEventArgs e) { if (busy) e.Cancel = true; };
        // Starts in Install mode (1) when no copy was found, and in Update mode (0) otherwise.
        mode.SelectedIndex = existing == "" ? 1 : 0;
    }

    private void RefreshChoice() {
        int selected = mode.SelectedIndex;
        // Install always targets DefaultPath, so Browse only applies to Update and Restore.
        browse.Enabled = selected != 1;
        folder.Text = selected == 1 ? DefaultPath : existing;
        proceed.Text = selected == 1 ? "&Install" : selected == 0 ? "&Update" : "&Restore";
        // With no detected copy, Update and Restore stay disabled until the user browses to a
        // folder.
        proceed.Enabled = folder.Text.Length > 0;
        // Whether any Gateway Solver folder is known is passed on as gatewayPresent.
        string note = ReadCoexistenceNote(existing.Length != 0);
        detail.Text = selected == 1 ? "Already use Gateway Solver? Choose Update above and browse to your current folder. A new installation adds Gateway Solver to the Start menu for all users." : selected == 0 ? "Close Gateway Solver first. We’ll check the installed files, save a recovery copy and update this folder. Your company shortcuts and Windows settings stay in place." : "Choose the folder updated by this installer. Restore puts the saved program files back. Keep a separate backup of your company data and settings.";
        if (note.Length != 0) detail.Text += "\r\n" + note;
    }

    private void RunChoice() {
        int selected = mode.SelectedIndex;
        try {
            // Update mode runs a "check" pass before the confirmation prompt, so any failure
            // appears before the user confirms. Restore skips this pass.
            if (selected == 0) Update("check", existing);
            // CanInstall can also throw, through LocalDirectory. Either way the message goes to
            // the catch below.
            if (selected == 1 && (FindExisting() != "" || !CanInstall(DefaultPath))) throw new IOException("Use Update for an existing copy. Check the selected program folder.");
            // The prompt defaults to No. Removing "&" strips the mnemonic, so "&Install" reads
            // "Install".
            if (MessageBox.Show(this, proceed.Text.Replace("&", "") + " Gateway Solver in this folder?\r\n\r\n" + folder.Text, Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) != DialogResult.Yes) return;
            busy = true; Enabled = false; UseWaitCursor = true;
            // Mode 2 passes "restore", and mode 0 passes "apply" after its earlier "check".
            if (selected == 1) Install(); else Update(selected == 0 ? "apply" : "restore", existing);
            busy = false; Enabled = true; UseWaitCursor = false;
            MessageBox.Show(this, selected == 2 ? "Original program files restored. Open Gateway Solver as your usual Windows user." : "Gateway Solver 2.96 is ready. Open it as your usual Windows user.", Text, MessageBoxButtons.OK, MessageBoxIcon.Information);
            // Setting DialogResult closes the modal form, and Main then returns 0.
            DialogResult = DialogResult.OK;
        } catch (Exception e) {
            // Unlocks the form whichever step failed. The OperationCanceledException thrown when
            // msiexec returns 1602 is shown as a cancellation, and every other error shows its
            // innermost message.
            busy = false; Enabled = true; UseWaitCursor = false;
            MessageBox.Show(this, e is OperationCanceledException ? "Setup cancelled." : e.GetBaseException().Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }
    }

    /// <summary>
    /// Chooses a note from the trimmed display name, matched by prefix and ignoring case. For
    /// example, "VAT Solver Pro" with no Gateway folder gives the browse advice, and "Gateway
    /// Solver 2.95" with both products present gives the warning. A null name or any other name
    /// gives an empty string, which adds nothing to the detail label.
    /// </summary>
    internal static string CoexistenceNote(string registeredName, bool vatPresent, bool gatewayPresent) {
        string visible = (registeredName ?? "").Trim();
        if (visible.StartsWith("VAT Solver Pro", StringComparison.OrdinalIgnoreCase)) return gatewayPresent ? "Windows lists VAT Solver Pro under the old shared entry. This will leave that entry unchanged. Use the Gateway Solver folder shown above." : "Windows lists VAT Solver Pro. If you already have Gateway Solver in a custom folder, choose Update and browse to that folder.";
        if (vatPresent && gatewayPresent && visible.StartsWith("Gateway Solver", StringComparison.OrdinalIgnoreCase)) return "VAT Solver Pro may be missing from Installed apps. This update leaves the shared entry unchanged. Contact Support before removing either product.";
        return "";
    }

    private static string ReadCoexistenceNote(bool gatewayPresent) {
        using (RegistryKey key = Registry.LocalMachine.OpenSubKey(LegacyEntry)) {
            // A missing key or a DisplayName that is not a string becomes null, which
            // CoexistenceNote treats as empty.
            string registered = key == null ? null : key.GetValue("DisplayName") as string;
            // VAT Solver Pro counts as present only if its executable is at this fixed Program
            // Files path.
            string vatPath = Path.Combine(ProgramFiles(), "WelbeMex", "VAT Solver Pro", "VAT Solver Pro.exe");
            return CoexistenceNote(registered, File.Exists(vatPath), gatewayPresent);
        }
    }

    [STAThread]
    private static int Main() {
        Application.EnableVisualStyles();
        Application.SetCompatibleTextRenderingDefault(false);
        try {
            if (!new WindowsPrincipal(WindowsIdentity.GetCurrent()).IsInRole(WindowsBuiltInRole.Administrator)) throw new IOException("Run setup with administrator permission.");
            // A missing Release value falls back to 0 and so fails the check.
            using (RegistryKey net = Registry.LocalMachine.OpenSubKey(@"SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Full")) if (net == null || Convert.ToInt32(net.GetValue("Release", 0)) < 528040) throw new IOException("Install .NET Framework 4.8 or later before continuing.");
            using (var setup = new Setup(FindExisting())) return setup.ShowDialog() == DialogResult.OK ? 0 : 2;
        } catch (Exception e) { MessageBox.Show(e.GetBaseException().Message, "Gateway Solver Setup", MessageBoxButtons.OK, MessageBoxIcon.Warning); return 1; }
    }

    // Mono has no Program Files folder (GetFolderPath gives ""), so there the ProgramFiles
    // variable, which Windows sets for that folder, names it.
    private static string ProgramFiles() {
        string path = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles);
        return path != "" ? path : Environment.GetEnvironmentVariable("ProgramFiles") ?? "";
    }

    private static Label Caption(string title) { return new Label { Text = title, AutoSize = true, Padding = new Padding(0, 8, 0, 3), ForeColor = Ink }; }

    /// <summary>
    /// Produces 64 uppercase hex characters with the dashes removed, the same format as the Digests
    /// constants.
    /// </summary>
    private static string Hash(byte[] bytes) { using (SHA256 sha = SHA256.Create()) return BitConverter.ToString(sha.ComputeHash(bytes)).Replace("-", ""); }

    /// <summary>
    /// Reads the manifest resource with this exact name fully into memory and returns it only if
    /// its digest matches. A missing resource or a mismatch throws InvalidDataException.
    /// </summary>
    private static byte[] Payload(string name, string expected) {
        using (Stream stream = Assembly.GetExecutingAssembly().GetManifestResourceStream(name))
        using (MemoryStream memory = new MemoryStream()) {
            if (stream == null) throw new InvalidDataException("The installer is incomplete.");
            stream.CopyTo(memory); byte[] data = memory.ToArray();
            if (Hash(data) != expected) throw new InvalidDataException("The installer failed its file check. Obtain a fresh copy.");
            return data;
        }
    }

    private static string FindExisting() {
        // Returns DefaultPath only if the program executable is there, and otherwise tries the
        // registry values in order.
        if (File.Exists(Path.Combine(DefaultPath, DesktopName))) return DefaultPath;
        using (RegistryKey key = Registry.LocalMachine.OpenSubKey(LegacyEntry)) {
            if (key == null) return "";
            foreach (string name in new[] { "InstallLocation", "DisplayIcon", "UninstallString" }) {
                string value = key.GetValue(name) as string;
                if (string.IsNullOrWhiteSpace(value)) continue;
                // Strips a leading quote, then cuts at the next quote and at a comma. For example,
                // "C:\Apps\GS\Gateway Solver.exe",0 becomes C:\Apps\GS\Gateway Solver.exe.
                string path = value.Trim().TrimStart('"').Split('"')[0].Split(',')[0];
                // Only drive-letter paths such as C:\... are accepted, so UNC, relative and
                // command-style values are skipped.
                if (path.Length >= 4 && path[1] == ':' && path[2] == '\\') {
                    // InstallLocation is already a folder, while the other values name a file, so
                    // their directory is taken.
                    if (name != "InstallLocation") path = Path.GetDirectoryName(path);
                    if (!string.IsNullOrEmpty(path) && File.Exists(Path.Combine(path, DesktopName))) return path;
                }
            }
        }
        return "";
    }

    private static void LocalDirectory(string path) {
        // Rejects relative paths, paths starting with \\ and drives that are not fixed.
        if (!Path.IsPathRooted(path) || path.StartsWith(@"\\") || new DriveInfo(Path.GetPathRoot(path)).DriveType != DriveType.Fixed) throw new IOException("Choose the local installation folder.");
        // Walks from the folder up to the root and rejects any existing level that is a reparse
        // point, such as a junction or symbolic link. Levels that do not exist yet are skipped.
        for (DirectoryInfo current = new DirectoryInfo(path); current != null; current = current.Parent)
            if (current.Exists && (current.Attributes & FileAttributes.ReparsePoint) != 0) throw new IOException("Choose the actual installation folder, without a redirect.");
    }

    /// <summary>
    /// Returns true for a missing folder, an empty folder, or a folder holding only the workbook as
    /// a plain file. It returns false if a file sits at the path itself.
    /// </summary>
    internal static bool CanInstall(string path) {
        LocalDirectory(path);
        if (File.Exists(path)) return false;
        if (!Directory.Exists(path)) return true;
        return Directory.EnumerateFileSystemEntries(path).All(p => string.Equals(Path.GetFileName(p), Workbook, StringComparison.OrdinalIgnoreCase) && File.Exists(p) && (File.GetAttributes(p) & FileAttributes.ReparsePoint) == 0);
    }

    internal static void Update(string operation, string path) {
        LocalDirectory(path);
        // The assembly bytes are loaded only after Payload has matched them against
        // Digests.Update.
        Assembly update = Assembly.Load(Payload("update.exe", Digests.Update));
        TextWriter console = Console.Error;
        using (StringWriter writer = new StringWriter()) {
            // Sends the standard error stream to a buffer while the entry point runs, and always
            // restores it. A nonzero return becomes an IOException carrying the captured text, or
            // a default message if nothing was captured.
            try { Console.SetError(writer); if ((int)update.EntryPoint.Invoke(null, new object[] { new[] { operation, path } }) != 0) throw new IOException(string.IsNullOrWhiteSpace(writer.ToString()) ? "The update stopped. Check the folder and close Gateway Solver." : writer.ToString().Trim()); }
            finally { Console.SetError(console); }
        }
    }

    private static void Install() {
        // Repeats the check that RunChoice made before confirmation, at the moment of installing.
        if (FindExisting() != "" || !CanInstall(DefaultPath)) throw new IOException("A previous installation or other files were found. Select Update and choose the original program folder.");
        string folder = ProgramFiles();
        // The staging folder name gets a new GUID, and CreateNew below fails rather than overwrite
        // an existing file.
        string stage = Path.Combine(folder, "GatewaySetup-" + Guid.NewGuid().ToString("N"));
        string msi = Path.Combine(stage, "GatewaySolver.msi");
        Directory.CreateDirectory(stage);
        try {
            byte[] data = Payload("clean.msi", Digests.Clean);
            // Flush(true) writes the file through to disk before it is reopened.
            using (FileStream output = new FileStream(msi, FileMode.CreateNew, FileAccess.Write, FileShare.None)) { output.Write(data, 0, data.Length); output.Flush(true); }
            // This read handle stays open through the hash and the msiexec run. Its FileShare.Read
            // setting refuses any writer while the file is in use.
            using (FileStream verified = new FileStream(msi, FileMode.Open, FileAccess.Read, FileShare.Read)) {
                // Hashes the file as written to disk, not the buffer in memory, and checks the
                // destination again.
                if (Hash(File.ReadAllBytes(msi)) != Digests.Clean || !CanInstall(DefaultPath)) throw new IOException("The setup files or destination changed. Start setup again.");
                ProcessStartInfo run = new ProcessStartInfo(Path.Combine(Environment.SystemDirectory, "msiexec.exe"), "/i \"" + msi + "\" /passive /norestart") { UseShellExecute = false, WorkingDirectory = stage };
                // Exit code 1602 is treated as a cancellation. Codes 0 and 3010 count as success,
                // and any other code fails.
                using (Process process = Process.Start(run)) { process.WaitForExit(); if (process.ExitCode == 1602) throw new OperationCanceledException(); if (process.ExitCode != 0 && process.ExitCode != 3010) throw new IOException("Windows Installer stopped with code " + process.ExitCode + ". Check Installed apps before trying again."); }
            }
            // After msiexec reports success, the installed executable must also match
            // Digests.Desktop.
            if (Hash(File.ReadAllBytes(Path.Combine(DefaultPath, DesktopName))) != Digests.Desktop) throw new IOException("Windows Installer finished but the application could not be verified. Contact Support.");
        } finally { if (File.Exists(msi)) File.Delete(msi); if (!Directory.EnumerateFileSystemEntries(stage).Any()) Directory.Delete(stage); }
    }
}
