/*
 * Drives EldeTia's Form1 through reflection on its private fields and methods. FormOnDvr builds a
 * DVR folder for today holding three recordings and a Recordings.xml, points the form at it and
 * loads the source list. The tests check which files that list keeps, run the copy to two
 * folder-backed drives while a timer closes and records each dialog, and abort a DirCopy from its
 * progress event.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using EldeTia;
using Xunit;

public class DriveCreatorTests
{
    /// <summary>
    /// Form1's fields and handlers are private instance members, so every lookup uses these flags.
    /// </summary>
    const BindingFlags Private = BindingFlags.NonPublic | BindingFlags.Instance;
    /// <summary>
    /// The DVR keeps one folder per day, named yyyyMMdd, and the copy is expected to keep that name
    /// under DCIM.
    /// </summary>
    static readonly string Today = DateTime.Now.ToString("yyyyMMdd");
    /// <summary>
    /// Each test instance gets its own root, so tests do not share files.
    /// </summary>
    readonly string root = Path.Combine(Path.GetTempPath(), "eldetia-" + Guid.NewGuid().ToString("N"));

    /// <summary>
    /// GetField and GetMethod return null for an unknown name, so a renamed member shows up here as
    /// a NullReferenceException.
    /// </summary>
    static object Field(Form1 f, string name) => typeof(Form1).GetField(name, Private).GetValue(f);
    static void Field(Form1 f, string name, object value) => typeof(Form1).GetField(name, Private).SetValue(f, value);
    static void Call(Form1 f, string name, params object[] args) => typeof(Form1).GetMethod(name, Private).Invoke(f, args);

    /// <summary>
    /// A DVR folder for today: AAA ended before the game that BBB records, CCC matches the exclude
    /// pattern. The game's "Eastern Standard Time" is found through TZDIR, since Linux names the zone
    /// America/New_York.
    /// </summary>
    Form1 FormOnDvr()
    {
        // Files are named by start time and call letters; each holds 1000 bytes so the copy test
        // can check the copied length.
        var dvr = Path.Combine(root, "NFLDVR");
        Directory.CreateDirectory(Path.Combine(dvr, Today));
        foreach (var name in new[] { "003000_AAA.mpg", "150000_BBB.mpg", "160000_CCC.mpg" })
            File.WriteAllBytes(Path.Combine(dvr, Today, name), new byte[1000]);
        var d = DateTime.Now.ToString("yyyy-MM-dd");
        // AAA runs 00:30–00:40, before the 14:00 ET start in BBB's Game element, so the form drops
        // it; BBB starts at 15:00.
        File.WriteAllText(Path.Combine(dvr, "Recordings.xml"), $@"<Recordings>
<Recording CallLetters=""AAA"" StartDateTime=""{d} 00:30:00"" EndDateTime=""{d} 00:40:00""><Tags /></Recording>
<Recording CallLetters=""BBB"" StartDateTime=""{d} 15:00:00"" EndDateTime=""{d} 23:59:00""><Game StartTimeET=""{d} 14:00:00"" /><Tags /></Recording>
</Recordings>");
        // The zone file is copied under the Windows id and TZDIR points there, so a lookup of
        // "Eastern Standard Time" finds it; the variable is process-wide and stays set after the
        // test.
        if (Environment.OSVersion.Platform == PlatformID.Unix)
        {
            var tz = Path.Combine(root, "tz");
            Directory.CreateDirectory(tz);
            File.Copy("/usr/share/zoneinfo/America/New_York", Path.Combine(tz, "Eastern Standard Time"));
            Environment.SetEnvironmentVariable("TZDIR", tz);
        }

        var form = new Form1();
        // loadSourceFiles is called only after both fields are set, so it lists this DVR with this
        // pattern.
        Field(form, "mMediaPathDVR", dvr);
        Field(form, "mExcludeFilesPattern", "*_CCC.mpg");
        Call(form, "loadSourceFiles");
        return form;
    }

    /// <summary>
    /// Reads a private ListView field and returns each item's Text.
    /// </summary>
    static List<string> Items(Form1 form, string list) =>
        ((ListView)Field(form, list)).Items.Cast<ListViewItem>().Select(li => li.Text).ToList();

    [Fact]
    public void RecordingsListLeavesOffExcludedFilesAndRecordingsBeforeTheGame()
    {
        var form = FormOnDvr();
        var dvr = Path.Combine(root, "NFLDVR");
        // Only items under the test's DVR are compared; the two expected are BBB's file and
        // Recordings.xml, in that order, with AAA and CCC left off.
        Assert.Equal(new[] { Path.Combine(dvr, Today, "150000_BBB.mpg"), Path.Combine(dvr, "Recordings.xml") },
            Items(form, "lvwSourceFiles").Where(item => item.StartsWith(dvr)));
    }

    [Fact]
    public void CopyJobCopiesEveryFileToEveryDriveAndReportsCompletion()
    {
        var form = FormOnDvr();
        // Reading Handle creates the form's window, so calls marshalled back to this thread have a
        // target.
        var handle = form.Handle;
        var drives = new[] { Path.Combine(root, "E"), Path.Combine(root, "F") };
        var lvwUSBDrives = (ListView)Field(form, "lvwUSBDrives");
        foreach (var drive in drives)
        {
            Directory.CreateDirectory(drive);
            // The drives are plain folders; adding their paths as items makes them the copy
            // targets.
            lvwUSBDrives.Items.Add(drive);
        }

        // Closes each dialog (none with Yes, so nothing is ejected) and keeps its caption and text.
        var dialogs = new List<string>();
        var closer = new Timer { Interval = 100 };
        closer.Tick += (s, e) =>
        {
            foreach (var dialog in Application.OpenForms.Cast<Form>().Where(f => f != form).ToList())
            {
                // msgbox_text is read by reflection only if the dialog type has such a field;
                // otherwise ?. leaves just the caption.
                dialogs.Add(dialog.Text + ": " + dialog.GetType().GetField("msgbox_text", Private)?.GetValue(dialog));
                dialog.Close();
            }
        };
        closer.Start();

        // The click handler is called directly with a null sender.
        Call(form, "btnStartCopy_Click", null, EventArgs.Empty);
        // allDone comes back to this thread and runs inside DoEvents up to its last dialog.
        var until = DateTime.Now.AddSeconds(30);
        // Stops at the first recorded dialog or after 30 seconds; on timeout FirstOrDefault gives
        // null and StartsWith fails.
        while (dialogs.Count == 0 && DateTime.Now < until)
            Application.DoEvents();
        closer.Stop();

        // Each drive must get the day folder under DCIM with the full 1000 bytes, and
        // Recordings.xml directly under DCIM.
        Assert.StartsWith("SYRITRA Drive Creator: Copy completed.", dialogs.FirstOrDefault());
        foreach (var drive in drives)
        {
            Assert.Equal(1000, new FileInfo(Path.Combine(drive, "DCIM", Today, "150000_BBB.mpg")).Length);
            Assert.True(File.Exists(Path.Combine(drive, "DCIM", "Recordings.xml")));
        }
    }

    [Fact]
    public void DirCopyAbortStopsTheCopy()
    {
        var drive = Path.Combine(root, "E");
        Directory.CreateDirectory(drive);
        var source = Path.Combine(root, "150000_BBB.mpg");
        File.WriteAllBytes(source, new byte[3 * 1024 * 1024]);

        // _size is set by hand to the file's length, 3 MiB.
        var dirCopy = new DirCopy { _size = 3 * 1024 * 1024 };
        // Aborting from the first progress event is expected to leave just 1 MiB at the target,
        // the part copied before the abort is seen.
        dirCopy.updateProgressEvent += (s, e) => dirCopy.abortCopy = true;
        // The targets array has null first; only the second entry names a drive.
        dirCopy.CopyFiles(source, Path.DirectorySeparatorChar.ToString(), new[] { null, drive });

        Assert.Equal(1024 * 1024, new FileInfo(Path.Combine(drive, "150000_BBB.mpg")).Length);
    }
}
