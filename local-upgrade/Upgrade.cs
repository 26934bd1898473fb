/*
 * Checks, applies or rolls back an in-place upgrade of an installed application folder, from a
 * fixed source version to a fixed target version, using files embedded as resources. Main loads
 * the embedded manifest and checks every payload's hash, building a list of items, and then Run
 * validates the folder and acts on the mode. Before the first change, a recovery journal tied to
 * the manifest hash is written under a state folder, together with copies of every original that
 * will be overwritten. Apply then replaces files one at a time through Put. On any failure,
 * Restore writes the recorded originals back before the error propagates. The shared items list
 * must have each Original filled by CheckBaseline or LoadJournal before Matches, Restore or the
 * apply loop read it.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Security.Cryptography;
using System.Text;
using System.Xml;
using System.Xml.Linq;

internal static class Upgrade
{
    private static readonly Assembly Package = Assembly.GetExecutingAssembly();
    private const string Application = "Gateway Solver.exe";
    private const string PrivateConfig = "GatewaySolver.private.config";
    /// <summary>
    /// Folder inside the installation folder that holds the journal, the lock file and the original
    /// copies, so recovery state stays with the folder it describes.
    /// </summary>
    private const string StateFolder = ".gateway-solver-2.96-upgrade";
    /// <summary>
    /// LoadManifest requires the manifest's file elements in exactly this order, and each index
    /// also names its resource, as in Payload0, Payload1 and so on. The apply loop follows this
    /// order, so the application executable is written last.
    /// </summary>
    private static readonly string[] Names = new[] {
        "QuabeLio.dll", "GatewaySolverAPI.dll", "DevComponents.DotNetBar2.dll",
        "Newtonsoft.Json.dll", "Gateway Solver.exe.config", PrivateConfig, Application
    };

    /// <summary>
    /// Original holds the hash found on disk, or "" if the file was absent. It is set by
    /// CheckBaseline or LoadJournal and is then the value that restore must reproduce.
    /// </summary>
    private sealed class Item
    {
        internal string Name, OldHash, NewHash, Resource, Original;
    }

    /// <summary>
    /// Gives 64 uppercase hex characters with no dashes, and reads from the stream's current
    /// position to its end. Callers that reuse a stream therefore reset Position first. Comparisons
    /// elsewhere are exact, so manifest hashes must use the same uppercase form.
    /// </summary>
    private static string Hash(Stream stream)
    {
        using (SHA256 sha = SHA256.Create())
            return BitConverter.ToString(sha.ComputeHash(stream)).Replace("-", "");
    }

    /// <summary>
    /// Rejects the path itself if it is a reparse point, then walks every ancestor directory up to
    /// the root and rejects any reparse point found. The ancestor walk also runs when the path does
    /// not yet exist, as it does for temp files and journal targets.
    /// </summary>
    private static void PlainPath(string path)
    {
        var file = new FileInfo(path);
        if ((file.Exists || Directory.Exists(path)) &&
            (File.GetAttributes(path) & FileAttributes.ReparsePoint) != 0)
            throw new IOException("Choose a local folder without redirected files or folders.");
        for (var current = file.Directory; current != null; current = current.Parent)
            if ((current.Attributes & FileAttributes.ReparsePoint) != 0)
                throw new IOException("Choose the actual local installation folder without a redirected parent.");
    }

    /// <summary>
    /// Returning "" for an absent file lets absence be compared like any other hash. A directory
    /// with the packaged name is an error rather than being treated as absent.
    /// </summary>
    private static string FileHash(string path)
    {
        PlainPath(path);
        if (Directory.Exists(path)) throw new IOException("A directory occupies a packaged filename.");
        if (!File.Exists(path)) return "";
        using (var file = File.OpenRead(path))
            return Hash(file);
    }

    /// <summary>
    /// DTDs and external resolution are disabled, and input beyond 64000 characters fails the load.
    /// </summary>
    private static XElement ReadXml(Stream stream)
    {
        var settings = new XmlReaderSettings {
            XmlResolver = null, DtdProcessing = DtdProcessing.Prohibit,
            MaxCharactersInDocument = 64000
        };
        using (var reader = XmlReader.Create(stream, settings)) return XElement.Load(reader);
    }

    private static List<Item> LoadManifest(out string id, out string inputs)
    {
        XElement manifest;
        using (var stream = Package.GetManifestResourceStream("UpgradeManifest"))
        {
            // The manifest's identity is the hash of its raw bytes. Position is reset so the
            // parser reads from the start again.
            id = Hash(stream);
            stream.Position = 0;
            manifest = ReadXml(stream);
        }
        inputs = (string)manifest.Attribute("inputs");
        var files = manifest.Elements("file").ToArray();
        if (files.Length != Names.Length || (string)manifest.Attribute("source") != "2.95.1.1" ||
            (string)manifest.Attribute("target") != "2.96.0.0")
            throw new InvalidDataException("Unexpected package manifest.");
        var items = new List<Item>();
        for (var i = 0; i < Names.Length; i++)
        {
            var item = new Item { Name = (string)files[i].Attribute("name"),
                OldHash = (string)files[i].Attribute("before"),
                NewHash = (string)files[i].Attribute("after"), Resource = "Payload" + i };
            // The private config is the only entry whose "before" hash must be empty, which means
            // it is expected to be absent in a source install. Every other "before" hash, and
            // every "after" hash, must be exactly 64 characters.
            if (item.Name != Names[i] || string.IsNullOrEmpty(item.NewHash) || item.NewHash.Length != 64 ||
                item.OldHash == null || item.OldHash.Length != (item.Name == PrivateConfig ? 0 : 64))
                throw new InvalidDataException("Unexpected payload entry.");
            // A missing resource yields a null stream, so a missing resource fails the same way as
            // a payload whose hash does not match.
            using (var stream = Package.GetManifestResourceStream(item.Resource))
                if (stream == null || Hash(stream) != item.NewHash)
                    throw new InvalidDataException("Payload check failed: " + item.Name);
            items.Add(item);
        }
        return items;
    }

    private static void VerifyApplication(string exe, string version)
    {
        var assembly = AssemblyName.GetAssemblyName(exe);
        var info = FileVersionInfo.GetVersionInfo(exe);
        if (assembly.Name != "Gateway Solver" || assembly.Version.ToString() != version ||
            assembly.ProcessorArchitecture != ProcessorArchitecture.X86 || info.FileVersion != version ||
            info.CompanyName != "TorlaTec Studios Ltd" || info.ProductName != "Gateway Solver" ||
            info.OriginalFilename != Application)
            throw new InvalidDataException(
                "Gateway Solver filename, assembly, architecture, product or version does not match.");
    }

    /// <summary>
    /// Copies the source into a uniquely named temp file in the target's own folder and flushes it
    /// to disk. It then rehashes the temp file and swaps it in with File.Replace, or with Move when
    /// no target exists. The finally removes the temp file if the copy, the hash check or the swap
    /// failed; after a successful swap the temp file no longer exists.
    /// </summary>
    private static void Put(Stream source, string target, string expected)
    {
        PlainPath(target);
        var temp = Path.Combine(Path.GetDirectoryName(target), Guid.NewGuid().ToString("N") + ".tmp");
        try
        {
            using (var output = new FileStream(temp, FileMode.CreateNew, FileAccess.Write, FileShare.None))
            {
                source.CopyTo(output);
                output.Flush(true);
            }
            if (FileHash(temp) != expected) throw new InvalidDataException("Failed to verify the staged file.");
            if (File.Exists(target)) File.Replace(temp, target, null);
            else File.Move(temp, target);
        }
        finally { if (File.Exists(temp)) File.Delete(temp); }
    }

    /// <summary>
    /// Compares the full executable path of each process with that name, so copies running from
    /// other folders do not block. A process that raises InvalidOperationException while it is
    /// inspected is skipped.
    /// </summary>
    private static void CheckNotRunning(string folder)
    {
        foreach (var process in Process.GetProcessesByName("Gateway Solver"))
            using (process)
                try
                {
                    if (string.Equals(process.MainModule.FileName, Path.Combine(folder, Application),
                            StringComparison.OrdinalIgnoreCase))
                        throw new IOException("Close Gateway Solver in this folder before updating.");
                }
                catch (InvalidOperationException) { }
    }

    private static string StateFile(string state, Item item)
    {
        // For example, QuabeLio.dll is kept as QuabeLio.dll.original inside the state folder.
        return Path.Combine(state, item.Name + ".original");
    }

    private static void CheckBaseline(string folder, List<Item> items)
    {
        VerifyApplication(Path.Combine(folder, Application), "2.95.1.1");
        foreach (var item in items)
        {
            var current = FileHash(Path.Combine(folder, item.Name));
            // Example: an absent private config hashes to "", which matches its empty "before"
            // hash. A private config that already has the new content is also accepted; its
            // Original then equals NewHash, so apply leaves it alone.
            if (current != item.OldHash && !(item.Name == PrivateConfig && current == item.NewHash))
                throw new IOException("The existing file differs from the 2.95 package. Preserve and review " +
                    item.Name + " before upgrading.");
            item.Original = current;
        }
    }

    /// <summary>
    /// Journal entries follow the order of items. Copies are made only for files that exist and
    /// differ from the new content: absent originals are restored by deletion, and files that are
    /// already new need no copy. Each copy is verified against its Original by Put, and all copies
    /// are written before the journal.
    /// </summary>
    private static void MakeJournal(string folder, string state, string journal, string id, List<Item> items)
    {
        var record = new XElement("upgrade", new XAttribute("manifest", id));
        foreach (var item in items)
        {
            var source = Path.Combine(folder, item.Name);
            record.Add(new XElement("original", new XAttribute("name", item.Name),
                new XAttribute("hash", item.Original)));
            if (item.Original != "" && item.Original != item.NewHash)
                using (var stream = File.OpenRead(source)) Put(stream, StateFile(state, item), item.Original);
        }
        // The journal goes through Put with its own hash, so it gets the same verify-then-swap
        // handling as the payload files.
        var bytes = Encoding.UTF8.GetBytes(record.ToString());
        using (var stream = new MemoryStream(bytes))
        {
            var hash = Hash(stream);
            stream.Position = 0;
            Put(stream, journal, hash);
        }
    }

    /// <summary>
    /// Takes Original from the journal rather than from disk, because the files on disk may be
    /// partly upgraded. Each recorded hash must be one that CheckBaseline could have accepted, and
    /// each copy must still hash to that value.
    /// </summary>
    private static void LoadJournal(string journal, string state, string id, List<Item> items)
    {
        PlainPath(journal);
        XElement record;
        using (var stream = File.OpenRead(journal)) record = ReadXml(stream);
        if ((string)record.Attribute("manifest") != id)
            throw new IOException("A different upgrade package owns the recovery record.");
        var entries = record.Elements("original").ToArray();
        if (entries.Length != items.Count) throw new InvalidDataException("The recovery record is incomplete.");
        for (var i = 0; i < entries.Length; i++)
        {
            var item = items[i];
            item.Original = (string)entries[i].Attribute("hash");
            if ((string)entries[i].Attribute("name") != item.Name || (item.Original != item.OldHash &&
                    !(item.Name == PrivateConfig && item.Original == item.NewHash)))
                throw new InvalidDataException("A recovery entry is invalid.");
            if (item.Original != "" && item.Original != item.NewHash &&
                FileHash(StateFile(state, item)) != item.Original)
                throw new InvalidDataException("A recovery copy is missing or has changed: " + item.Name);
        }
    }

    private static bool Matches(string folder, List<Item> items, bool updated)
    {
        // With updated true, each file must match its new hash; with false, it must match its
        // recorded original. An absent file hashes to "", so it matches an original that was
        // recorded as absent.
        return items.All(item =>
            FileHash(Path.Combine(folder, item.Name)) == (updated ? item.NewHash : item.Original));
    }

    /// <summary>
    /// The first pass checks every file before anything is touched. A file with unknown content
    /// therefore stops recovery with nothing changed.
    /// </summary>
    private static void Restore(string folder, string state, List<Item> items)
    {
        foreach (var item in items)
        {
            var current = FileHash(Path.Combine(folder, item.Name));
            if (current != item.NewHash && current != item.Original)
                throw new IOException("Recovery stopped to preserve a changed file: " + item.Name);
        }
        foreach (var item in items)
        {
            var target = Path.Combine(folder, item.Name);
            // Rehashed here because a file may have changed since the first pass.
            var current = FileHash(target);
            if (current == item.Original) continue;
            if (current != item.NewHash) throw new IOException("A file changed during recovery: " + item.Name);
            // An empty Original means the file did not exist before the upgrade, so restoring it
            // means deleting it.
            if (item.Original == "") File.Delete(target);
            else
                using (var source = File.OpenRead(StateFile(state, item))) Put(source, target, item.Original);
        }
        if (!Matches(folder, items, false))
            throw new IOException("The original file set could not be verified.");
        VerifyApplication(Path.Combine(folder, Application), "2.95.1.1");
    }

    private static void CheckProductFolder(string folder)
    {
        // Refuses a folder that contains the files of a different product sharing the
        // installation.
        foreach (var file in new[] { "VAT Solver Pro.exe", "Uninst_VAT Solver Pro.exe", "Uninst_VAT Solver Pro.log" })
            if (File.Exists(Path.Combine(folder, file)))
                throw new IOException("VAT Solver Pro files are in this folder. Choose a separate Gateway Solver folder. If both products share a folder, contact TorlaTec before proceeding.");
    }

    private static void Run(string mode, string folder, string id, List<Item> items)
    {
        folder = Path.GetFullPath(folder);
        // Example: "C:\" trims to "C:", which equals the trimmed root, so the path is rejected as
        // a drive root.
        var letters = folder.TrimEnd(Path.DirectorySeparatorChar);
        var root = Path.GetPathRoot(folder).TrimEnd(Path.DirectorySeparatorChar);
        if (letters.Equals(root, StringComparison.OrdinalIgnoreCase))
            throw new IOException("Choose the installed program folder, not a drive root.");
        folder = folder.TrimEnd(Path.DirectorySeparatorChar);
        // UNC paths and mapped network drives are also rejected, so all the work stays on a local
        // volume.
        if (!Directory.Exists(folder) || folder.StartsWith(@"\\") ||
            new DriveInfo(Path.GetPathRoot(folder)).DriveType == DriveType.Network ||
            string.Equals(folder + Path.DirectorySeparatorChar, Path.GetPathRoot(folder),
                StringComparison.OrdinalIgnoreCase)) throw new IOException("Choose the actual local Gateway Solver installation folder.");
        PlainPath(folder);
        CheckProductFolder(folder);
        var state = Path.Combine(folder, StateFolder);
        var journal = Path.Combine(state, "recovery.xml");
        if (Directory.Exists(state)) PlainPath(state);
        // Check mode changes nothing. With a journal, it reports which complete file set is
        // present; without one, it validates the source baseline.
        if (mode == "check")
        {
            if (File.Exists(journal))
            {
                LoadJournal(journal, state, id, items);
                if (Matches(folder, items, true)) { Console.WriteLine("The complete 2.96 file set is present."); return; }
                if (Matches(folder, items, false)) { Console.WriteLine("The 2.95 file set is present."); return; }
                throw new IOException("Recovery is required. Run restore before applying.");
            }
            CheckBaseline(folder, items);
            Console.WriteLine("Selected directory contains the expected Gateway Solver 2.95.1.1 files.");
            return;
        }
        CheckNotRunning(folder);
        if (!File.Exists(journal))
        {
            // Restore has nothing to work from until a journal exists.
            if (mode == "restore") throw new IOException("No local upgrade recovery record exists.");
            CheckBaseline(folder, items);
        }
        Directory.CreateDirectory(state);
        var lockFile = Path.Combine(state, "upgrade.lock");
        PlainPath(lockFile);
        // FileShare.None makes a second instance's Open fail while this handle is held. All
        // journal and file changes happen inside this block.
        using (var gate = File.Open(lockFile, FileMode.OpenOrCreate,
                   FileAccess.ReadWrite, FileShare.None))
        {
            // These checks run again under the lock because another instance, or the application,
            // may have acted between the first checks and acquiring the lock.
            CheckNotRunning(folder);
            CheckProductFolder(folder);
            if (File.Exists(journal)) LoadJournal(journal, state, id, items);
            else
            {
                CheckBaseline(folder, items);
                MakeJournal(folder, state, journal, id, items);
            }
            if (mode == "restore") { Restore(folder, state, items); Console.WriteLine("Original 2.95 package files verified."); return; }
            if (Matches(folder, items, true)) { Console.WriteLine("This package is already applied."); return; }
            // Writing starts only when every file is at its recorded original. Mixed states must
            // go through restore first.
            if (!Matches(folder, items, false)) throw new IOException("An earlier update or local edit was found. Run restore and review changes.");
            try
            {
                foreach (var item in items)
                {
                    // Only files recorded with the new content already in place are skipped here;
                    // CheckBaseline and LoadJournal accept that only for the private config.
                    if (item.Original == item.NewHash) continue;
                    var target = Path.Combine(folder, item.Name);
                    // Rehashed immediately before overwriting, so a change made since the Matches
                    // check stops the update and triggers rollback.
                    if (FileHash(target) != item.Original)
                        throw new IOException("A file changed during the update: " + item.Name);
                    using (var stream = Package.GetManifestResourceStream(item.Resource))
                        Put(stream, target, item.NewHash);
                }
                if (!Matches(folder, items, true))
                    throw new IOException("The installed payload differs from this package.");
                VerifyApplication(Path.Combine(folder, Application), "2.96.0.0");
            }
            catch
            {
                // Any failure, including the final verification, rolls the files back, and the
                // original exception is then rethrown. If Restore itself throws, that exception
                // propagates instead.
                Restore(folder, state, items);
                throw;
            }
        }
        // Printed only after the lock handle has been released.
        Console.WriteLine("Verified 2.96.0.0 package files in the selected installation folder.");
    }

    /// <summary>
    /// Returns 0 on success, 2 for a usage error and 1 for any exception, whose message goes to
    /// standard error. The manifest and all payloads are verified before the arguments are
    /// examined, so a damaged package fails with 1 whatever arguments are given.
    /// </summary>
    private static int Main(string[] args)
    {
        try
        {
            string id, inputs;
            var items = LoadManifest(out id, out inputs);
            Console.WriteLine("Gateway Solver local upgrade 2.95.1.1 to 2.96.0.0 (unsigned; " + inputs + " configuration).");
            if (args.Length == 1 && args[0] == "verify-package")
            {
                // The embedded executable is written to a temp path because GetAssemblyName and
                // GetVersionInfo read from a file. The finally deletes it whether or not
                // verification succeeds.
                var exe = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".exe");
                try
                {
                    var application = items.Single(i => i.Name == Application);
                    using (var stream = Package.GetManifestResourceStream(application.Resource))
                        Put(stream, exe, application.NewHash);
                    VerifyApplication(exe, "2.96.0.0");
                }
                finally { if (File.Exists(exe)) File.Delete(exe); }
                Console.WriteLine("Embedded file hashes and application identity verified.");
                return 0;
            }
            if (args.Length != 2 || !new[] { "check", "apply", "restore" }.Contains(args[0]))
            {
                Console.Error.WriteLine("Usage: local-upgrade.exe check|apply|restore \"actual installation folder\"");
                return 2;
            }
            Run(args[0], args[1], id, items);
            return 0;
        }
        catch (Exception error)
        {
            Console.Error.WriteLine(error.Message);
            return 1;
        }
    }
}
