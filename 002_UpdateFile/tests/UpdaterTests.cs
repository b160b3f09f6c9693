/*
 * Runs each updater verb through CommandHand.Initial, which returns an exit code, and then checks
 * what the verb left behind: the static Module1.MUpdateConfig, files in the test folder, or the
 * text of the log. Module1.MLog and MUpdateConfig are static and shared by every test. The
 * constructor gives each test a fresh folder and points MLog at it, so a log check sees only its
 * own test's lines. Help ends the process, so its test starts a second run of itself and checks
 * that child's output and exit code. The remaining tests do round trips through the update-list
 * XML serializer, the DES helper and Xml_Config.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using UpdateFile;
using UpdateFile.Lh.Config;
using UpdateFile.Lh.Security;
using UpdateFile.Qt.Config;
using Xunit;
using static UpdateFile.CommandHandle_;

// The updater's verbs through CommandHand.Initial and the rules they rest on. Each test logs into its
// own temporary folder (Module1.MLog), so nothing is written beside the test runner.
public class UpdaterTests : IDisposable
{
    /// <summary>
    /// The "N" format gives 32 hex digits with no dashes, so parallel runs never share a folder.
    /// The trailing "/" lets tests build paths by plain concatenation, such as dir + "Config.xml".
    /// </summary>
    private readonly string dir = Path.Combine(Path.GetTempPath(), "updater-" + Guid.NewGuid().ToString("N")) + "/";

    public UpdaterTests()
    {
        Directory.CreateDirectory(dir);
        // This must be set before the test body runs, or the verbs would log wherever the previous
        // test pointed MLog. Log() finds these files by their "Update" prefix.
        Module1.MLog = new TextLog(dir, "Update", TextLog.SaveTpye.Day);
    }

    /// <summary>
    /// Deleting recursively also removes the log files and anything a verb created in the folder.
    /// </summary>
    public void Dispose() => Directory.Delete(dir, true);

    /// <summary>
    /// Joins the text of every log file. It gives "" when no log file exists yet, which
    /// OldWithVersionZeroDoesNothing relies on.
    /// </summary>
    private string Log() => string.Concat(Directory.GetFiles(dir, "Update*").Select(File.ReadAllText));

    [Fact]
    public void ConfigSetsTheUpdateSource()
    {
        Assert.Equal(0, CommandHand.Initial(new[] { "Config", "-v", "1.2", "-t", "abc", "-b", "http://127.0.0.1/upd" }));
        Assert.Equal("http://127.0.0.1/upd/", Module1.MUpdateConfig.BassUri);
        Assert.Equal("abc", Module1.MUpdateConfig.UpdateToke);
        Assert.Equal(1.2f, Module1.MUpdateConfig.Version);
        Assert.Equal("UpdateInfo.xml", Module1.MUpdateConfig.UpdateConfigFileName);
        Assert.Equal(Config.EnConfigMode.Command, Module1.MUpdateConfig.VConfigMode);
    }

    [Fact]
    public void ConfigWithoutItsRequiredVersionIsRefused()
    {
        Config before = Module1.MUpdateConfig;
        // Without -v the verb returns 1.
        Assert.Equal(1, CommandHand.Initial(new[] { "Config", "-t", "abc" }));
        // Assert.Same checks that the object is the very same one, not just an equal one: a
        // refused Config must leave the earlier object in place rather than install a partial one.
        Assert.Same(before, Module1.MUpdateConfig);
    }

    [Fact]
    public void DeleteRemovesTheFile()
    {
        string file = dir + "old-package.7z";
        File.WriteAllText(file, "x");
        // The path comes padded, as a command line may pass it; the handler trims it.
        Assert.Equal(0, CommandHand.Initial(new[] { "Delete", "-s", " " + file + " " }));
        Assert.False(File.Exists(file));
    }

    [Fact]
    public void SelfUpdateWithABadPathLogsTheFailure()
    {
        // The target's folder does not exist, so copying the updater over it fails and is logged.
        Assert.Equal(0, CommandHand.Initial(new[] { "SelfUpdate", "-s", dir + "missing/updselftest.exe" }));
        // The verb still returns 0, so this failure can only be seen through the "#830" tag in the
        // log.
        Assert.Contains("#830", Log());
    }

    [Fact]
    public void OldWithVersionZeroDoesNothing()
    {
        Assert.Equal(0, CommandHand.Initial(new[] { "Old", "-v", "0" }));
        // With version 0, not a single log line may be written.
        Assert.Equal("", Log());
    }

    [Fact]
    public void HelpShowsTheVersionAndEndsTheProgram()
    {
        // Help ends the process, so it runs in a child test run; there the message box is closed as
        // soon as it shows.
        if (Environment.GetEnvironmentVariable("UPDATER_HELP_CHILD") == "1")
        {
            // Polls every 50 ms, up to 400 times (about 20 seconds), for the first open form. It
            // closes that form through BeginInvoke so that Close runs on the form's own thread.
            // IsBackground keeps this watcher from holding the child process open.
            new Thread(() =>
            {
                for (int i = 0; i < 400; i++)
                {
                    Thread.Sleep(50);
                    Form box = Application.OpenForms.Cast<Form>().FirstOrDefault();
                    if (box != null) { box.BeginInvoke(new Action(box.Close)); return; }
                }
            }) { IsBackground = true }.Start();
            // Initial is expected to end the process here; the return below only runs if it does
            // not.
            CommandHand.Initial(new[] { "Help" });
            return;
        }
        // Reruns the test runner, the entry assembly, under mono on this test assembly. The
        // -method switch selects only this test, and the variable set below sends that run into
        // the child branch.
        var psi = new ProcessStartInfo("mono", "\"" + Assembly.GetEntryAssembly().Location + "\" \"" + typeof(UpdaterTests).Assembly.Location
            + "\" -noappdomain -method " + nameof(UpdaterTests) + "." + nameof(HelpShowsTheVersionAndEndsTheProgram))
        { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true };
        psi.EnvironmentVariables["UPDATER_HELP_CHILD"] = "1";
        using (Process child = Process.Start(psi))
        {
            // Stdout is read to its end before waiting, so a child that writes a lot cannot stall
            // on a full pipe.
            string output = child.StandardOutput.ReadToEnd();
            Assert.True(child.WaitForExit(60000));
            Assert.Contains("this is 1.1", output);
            // The child must stop inside Help: nothing containing "Total:" may be printed after
            // the help text, and the exit code must be 0.
            Assert.DoesNotContain("Total:", output);
            Assert.Equal(0, child.ExitCode);
        }
    }

    [Fact]
    public void UpdateListXmlRoundTrip()
    {
        var list = new AppConfigSet.Update { UpdateSetConfigVersion = 1.1f, UpdateFileDownUrl = "self/UpdateFile.7z" };
        // Description is set to "dropped" but comes back as "", so it is not carried through the
        // XML. UpdateDescription, Chinese text included, comes back unchanged.
        list.UpdateItem.Add(new AppConfigSet.Update.UpdateInfo { UpdateMiniVersion = 1f, UpdateMaxVersion = 1.5f, UpdateFile = "update/1.5.7z", IsClientBak = false, UpdateDescription = "新版本", Description = "dropped" });

        string xml = UpdateFile.Qt.Serialization.Serialization.XmlSerialization(list);
        // XmlDeSerialization takes the target type and returns an object, hence the cast.
        var back = (AppConfigSet.Update)UpdateFile.Qt.Serialization.Serialization.XmlDeSerialization(xml, typeof(AppConfigSet.Update));

        Assert.Equal("self/UpdateFile.7z", back.UpdateFileDownUrl);
        // Assert.Single also fails if zero rules or several rules come back.
        AppConfigSet.Update.UpdateInfo rule = Assert.Single(back.UpdateItem);
        Assert.Equal(1.5f, rule.UpdateMaxVersion);
        Assert.Equal("update/1.5.7z", rule.UpdateFile);
        Assert.False(rule.IsClientBak);
        Assert.Equal("新版本", rule.UpdateDescription);
        Assert.Equal("", rule.Description);
    }

    [Fact]
    public void DesRoundTripsWithTheDefaultKey()
    {
        // The one-argument overloads use the helper's own default key. The round trip must keep
        // the non-ASCII part of the text.
        Assert.Equal("http://127.0.0.1/更新", DES.Decode(DES.Encode("http://127.0.0.1/更新")));
    }

    [Fact]
    public void DesDecodesUrlEscapedText()
    {
        string secret = DES.Encode("abc", "12345678");
        // This makes sure at least one '=' is there, so the Replace below really changes the text.
        Assert.Contains("=", secret);
        // Decode must still give "abc" after each '=' is written as %3D and each '+' as '%'.
        Assert.Equal("abc", DES.Decode(secret.Replace("+", "%").Replace("=", "%3D"), "12345678"));
    }

    [Fact]
    public void XmlConfigStartsANewFileAndReadsItBack()
    {
        string file = dir + "Config.xml";
        // The file does not exist yet, so Write must create it.
        new Xml_Config(file).Write("UpdateToke", "abc");
        // A second, fresh instance reads the value back, which shows that Write saved it to disk.
        Assert.Equal("abc", new Xml_Config(file).Read("UpdateToke", ""));
        Assert.StartsWith("<?xml version=\"1.0\" encoding=\"utf-8\"?>", File.ReadAllText(file));
    }

    [Fact]
    public void XmlConfigPathsGoThroughDirectChildrenAndARemoveIsSaved()
    {
        string file = dir + "Config.xml";
        var config = new Xml_Config(file);
        // "Client/Version" and the top-level "Version" are different entries, so writing one must
        // not touch the other.
        config.Write("Client/Version", "1.0");
        config.Write("Client/Name", "a");
        config.Write("Version", "2.0");
        config.Remove("Client/Version");
        // A new instance sees the removal, so Remove saves the file without a later Write.
        var again = new Xml_Config(file);
        Assert.Equal("2.0", again.Read("Version"));
        // The one-argument Read gives "" for a key that no longer exists. The sibling key under
        // Client must survive the removal.
        Assert.Equal("", again.Read("Client/Version"));
        Assert.Equal("a", again.Read("Client/Name"));
    }
}
