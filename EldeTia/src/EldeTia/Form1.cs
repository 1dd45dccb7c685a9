/*
 * Lists the recordings to copy from the DVR media folder and the ready USB drives side by side,
 * then copies every listed file to each drive's DCIM folder on a background thread through
 * DirCopy. The recordings come from yesterday's and today's yyyyMMdd day folders, plus
 * Recordings.xml and two XML files from a sibling application-data folder. Progress and completion
 * are raised on that thread and marshalled onto the UI thread with BeginInvoke. loadUSBDrives
 * rebuilds the drive list when WndProc sees a device arrival or removal, when the polling thread
 * sees a drive's format change, and after a copy, wipe or format. _size is computed when the
 * sources load and feeds both the free-space check and DirCopy's percentage, while
 * oDirCopy.abortCopy is the cancel signal. The polling thread also reads timerRefresh.Enabled and
 * pauses while the timer is off during a copy.
 */
using System;
using System.Collections;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Runtime.InteropServices;
using System.Threading;
using System.Windows.Forms;
using System.Management.Automation;
using System.Management.Automation.Runspaces;
using System.Configuration;
using System.Security.Principal;

namespace EldeTia
{
    public partial class Form1 : Form
    {
        /// <summary>
        /// Sequential layout mirrors the leading four 32-bit fields of the Windows volume broadcast
        /// header, so the int at byte offset 4 is the device type read in WndProc.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct DEV_BROADCAST_VOLUME
        {
            /// <summary>
            /// Total byte size of the broadcast structure, filled in by Windows.
            /// </summary>
            public int dbcv_size;
            /// <summary>
            /// Device type of the broadcast; compared with DBT_DEVTYP_VOLUME to recognise a new
            /// volume.
            /// </summary>
            public int dbcv_devicetype;
            public int dbcv_reserved;
            /// <summary>
            /// Bitmask of the affected drive letters, bit 0 standing for A:.
            /// </summary>
            public int dbcv_unitmask;
        }

        /// <summary>
        /// Message Windows sends to top-level windows on hardware changes; its wParam carries one
        /// of the DBT_ event codes below.
        /// </summary>
        private const int WM_DEVICECHANGE = 0x0219;
        private const int DBT_DEVICEARRIVAL = 0x8000;
        private const int DBT_DEVICEREMOVECOMPLETE = 0x8004;
        /// <summary>
        /// Device-type value meaning the broadcast describes a logical volume rather than another
        /// device class.
        /// </summary>
        private const int DBT_DEVTYP_VOLUME = 0x00000002;

        /// <summary>
        /// Total bytes of the copyable source files, rebuilt by loadSourceFiles; in-use (red)
        /// recordings are left out. It is compared with each drive's free space and handed to
        /// DirCopy for the progress percentage.
        /// </summary>
        protected long _size;
        /// <summary>
        /// Reset and recounted by loadSourceFiles for the non-red recordings; GetDirectorySize also
        /// increments this same counter.
        /// </summary>
        protected long _nfiles = 0;
        /// <summary>
        /// Number of source items shown in red because they could not be opened for writing;
        /// subtracted from the item count in the files label.
        /// </summary>
        protected long _nfilesInUse = 0;
        /// <summary>
        /// Incremented only by GetDirectorySize, once per subdirectory at any depth.
        /// </summary>
        protected long _nfolders = 0;
        protected long _xfertotal = 0;
        protected long _xferfiles = 0;
        /// <summary>
        /// Non-null while a copy has been started and not cancelled. Cancel sets it to null so that
        /// late progress events are dropped.
        /// </summary>
        private Thread _copyDataThread;
        /// <summary>
        /// Copier for the current run; its abortCopy flag is what copyData and its catch block read
        /// to stop quietly.
        /// </summary>
        private DirCopy oDirCopy;
        /// <summary>
        /// File search pattern from app config; .mpg files in a day folder that also match it are
        /// left off the list.
        /// </summary>
        private String mExcludeFilesPattern;
        /// <summary>
        /// Default DVR root, replaced by the MediaPathDVR setting when present. Day folders named
        /// yyyyMMdd sit below it, and copyData uses this prefix to build each file's relative
        /// destination folder.
        /// </summary>
        private String mMediaPathDVR = @"C:\Media\NFLDVR";
        /// <summary>
        /// Polling thread started in Form1_Load that watches for drives whose format changed
        /// outside this program.
        /// </summary>
        private Thread _checkDriveFormatThread;
        /// <summary>
        /// Set on close to end the polling loop, which only checks it while the refresh timer is
        /// enabled.
        /// </summary>
        private Boolean _abortDriveFormatThread = false;
        /// <summary>
        /// Copy start time, set on the copy thread and passed to allDone to report the elapsed
        /// time.
        /// </summary>
        private DateTime start;
      
        /// <summary>
        /// Maps each listed drive's DriveInfo.Name (for example "E:\") to the format string seen at
        /// the last loadUSBDrives. The polling thread compares live formats against it.
        /// </summary>
        private Hashtable driveFormats = new Hashtable();
        // used to track files that are on USB drive 
        private ArrayList arrDrives = new ArrayList();

        /// <summary>
        /// Lets the helper thread run loadUSBDrives on the UI thread through Invoke.
        /// </summary>
        private delegate void delegateLoadUSBDrives();
        /// <summary>
        /// Only builds the controls; config, file and drive lists, threads and event hooks are set
        /// up in Form1_Load.
        /// </summary>
        public Form1()
        {
            InitializeComponent();
        }

        //This function will fianlly receive USB events.
        protected override void WndProc(ref Message m)
        {
            int devType;

            // If it's from the OS (broadcast) and it's related to hardware changes process it.
            if (m.Msg == WM_DEVICECHANGE)
            {
                // wParam holds the DBT_ event code; other device-change codes fall through with no
                // action.
                switch (m.WParam.ToInt32())
                {
                    //1. Any new device (USB) has Plugged
                    case DBT_DEVICEARRIVAL:
                        // Offset 4 skips dbcv_size, so this reads dbcv_devicetype without
                        // marshalling the whole structure first. Only volume arrivals trigger a
                        // reload.
                        devType = Marshal.ReadInt32(m.LParam, 4);
                        if (devType == DBT_DEVTYP_VOLUME)
                        {
                            DEV_BROADCAST_VOLUME vol = (DEV_BROADCAST_VOLUME)Marshal.PtrToStructure(m.LParam, typeof(DEV_BROADCAST_VOLUME));

                            // Reload runs through a new thread that Invokes back to the UI thread,
                            // so WndProc returns without rebuilding the list itself.
                            driveChangeDetected();
                        }

                        break;

                    //2. Any USB has been Removed
                    case DBT_DEVICEREMOVECOMPLETE:
                        // Removals trigger a reload whatever the device type, since the header is
                        // not inspected here.
                        driveChangeDetected();
                        break;

                }
            }

            // Always passed on so the form still handles this and every other message normally.
            base.WndProc(ref m);
        }

        /// <summary>
        /// Signature used to re-post allDone from the copy thread to the UI thread.
        /// </summary>
        private delegate void allDoneDelegate(DateTime start, bool showMessage);
        /// <summary>
        /// Resets the copy UI, checks every drive present at copy start is still listed, optionally
        /// opens each drive for inspection, and offers to eject. showMessage is false on the error
        /// path, which skips the summary and the Explorer windows but still does the drive check
        /// and the eject question.
        /// </summary>
        public void allDone(DateTime start, bool showMessage = true)
        {
            // Called from copyData on the copy thread; BeginInvoke queues the call and returns at
            // once, so the copy thread can finish without waiting for the dialogs.
            if(this.InvokeRequired)
            {
                this.BeginInvoke(new allDoneDelegate(allDone), start, showMessage);
                return;
            } 

            btnStartCopy.Text = "Start Copy";
            progressBar1.Value = 0;
            lblPercent.Visible = false;

            DateTime end = DateTime.Now;

            if (showMessage == true)
            {
                MessageBox.Show(this, "Copy completed." + Environment.NewLine 
                                    + Environment.NewLine 
                                    + "Copy Time: " + end.Subtract(start).ToString() + Environment.NewLine
                                    + Environment.NewLine 
                                    + "1. After you click 'OK' all drives will be opened. "
                                        + "Confirm that all files from the 'Files to be copied' list are copied to all the drives." + Environment.NewLine 
                                        + Environment.NewLine
                                    + "2. After you've confirmed all the drives, click 'Yes' on the next dialog to safely eject the drives.", "SYRITRA Drive Creator", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }

            // The drive list is rebuilt first so the comparison below sees which drives are still
            // attached after the copy.
            loadUSBDrives();

            // check USB drives for disappered files
            // for some reason when the copy is done some files have in file length of 0
            // check that all drives match the before/after list of drives
            var chkDriveList = "";
            // arrDrives is the snapshot taken when the copy started. Drive names like "E:\" lose
            // their trailing separator to match the list text ("E:"). Any drive missing from the
            // reloaded list is reported.
            foreach (DriveInfo drive in arrDrives)
            {
                var found = false;
                foreach (ListViewItem li in lvwUSBDrives.Items)
                {
                    if (li.Text == drive.Name.TrimEnd(Path.DirectorySeparatorChar))
                    {
                        found = true;
                        break;
                    }
                }

                if (!found)
                    chkDriveList += drive.Name.TrimEnd(Path.DirectorySeparatorChar) + " ";
            }

            // Any drive name collected above, such as "E: F: ", produces one warning naming all of
            // them.
            if (chkDriveList != "")
            {
                MessageBox.Show("Error validating drives, the following drives dissapeared during the copy process and may be blank: " 
                                + Environment.NewLine + Environment.NewLine + chkDriveList + Environment.NewLine + Environment.NewLine
                                + "YOU MUST LOCATE THE DRIVE(S) LISTED ABOVE AND COPY THE FILES AGAIN TO THEM",
                "SYRITRA Drive Creator", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }

            // Re-enabling the timer also lets checkDriveFormatThread resume polling after its
            // pause during the copy.
            timerRefresh.Enabled = true;
            wipeUSBDrivesToolStripMenuItem.Enabled = true;
            formatUSBDrivesToolStripMenuItem.Enabled = true;

            try
            {
                // open all the drives one by one for validation
                if (showMessage == true)
                {
                    // List text is a drive like "E:", so li.Text + "\\" combined with "DCIM" gives
                    // "E:\DCIM"; a window opens only where that folder exists. The first failure
                    // stops the loop and is reported below.
                    foreach (ListViewItem li in lvwUSBDrives.Items)
                    {
                        if (Directory.Exists(Path.Combine(li.Text + "\\", "DCIM")))
                        {
                            System.Diagnostics.Process.Start("explorer.exe", Path.Combine(li.Text + "\\", "DCIM"));
                        }
                    }
                }
            }
            catch (Exception exp)
            {
                MessageBox.Show("Unable to open all drives for file copy confirmation." + Environment.NewLine 
                                + Environment.NewLine + exp.Message,
                    "SYRITRA Drive Creator", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }

            // Asked on both the success and the error path, since it sits outside the showMessage
            // check; only Yes ejects.
            if (MessageBox.Show(this, "Did you validate that all files copied to all drives successfully?" 
                                + Environment.NewLine + "" 
                                + Environment.NewLine + "Click 'Yes' to safely eject the drives."
                                + Environment.NewLine + "Click 'No' if there are issues that you need to resolve.", 
                                "Safely Eject Drives", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk) == DialogResult.Yes)
            {
                EjectDrives();
            }
        }


        /// <summary>
        /// Signature used to re-post a progress event from the copy thread to the UI thread.
        /// </summary>
        private delegate void clientUpdateProgressEventHandlerDelegate(object sender, DirCopy.UpdateProgressEventArgs e);
        public void clientUpdateProgressEventHandler(object sender, DirCopy.UpdateProgressEventArgs e)
        {
            // After a cancel the thread field is null, so progress still arriving from the
            // stopping copy leaves the reset bar at 0.
            if (_copyDataThread == null) return;

            // DirCopy raises progress on the copy thread, and the controls may only be touched on
            // the UI thread.
            if (this.InvokeRequired)
            {
                this.BeginInvoke(new clientUpdateProgressEventHandlerDelegate(clientUpdateProgressEventHandler), sender, e);
            }
            else
            {
                // Assigned directly, so e.percent must stay within the bar's default 0–100 range;
                // a value outside it makes ProgressBar throw.
                progressBar1.Value = e.percent;
                lblPercent.Text = progressBar1.Value + "%";
            }
        }

        /// <summary>
        /// The same button starts a copy or, while the copy thread is running or sleeping, asks to
        /// cancel it.
        /// </summary>
        private void btnStartCopy_Click(object sender, EventArgs e)
        {
            // if the copy is already started and pressing this button again means we should cancel the process.
            if (_copyDataThread != null)
            {
                if ((_copyDataThread.ThreadState == System.Threading.ThreadState.Running) || (_copyDataThread.ThreadState == System.Threading.ThreadState.WaitSleepJoin))
                {
                    if (MessageBox.Show("Are you sure? This will cancel the copy and will have to be re-started.", "SYRITRA Drive Creator",
                                        MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) == DialogResult.No)
                        return;

                    // The copy thread checks this flag between files. Dropping the thread
                    // reference stops the UI from treating the run as active.
                    oDirCopy.abortCopy = true;
                    _copyDataThread = null;

                    progressBar1.Value = 0;
                    lblPercent.Visible = false;
                    btnStartCopy.Text = "Start Copy";
                    timerRefresh.Enabled = true;
                    wipeUSBDrivesToolStripMenuItem.Enabled = true;
                    formatUSBDrivesToolStripMenuItem.Enabled = true;
                    // Left disabled with "Canceling..." text. timerRefresh_Tick will not re-enable
                    // it in this state; the next loadUSBDrives resets both the text and Enabled.
                    btnStartCopy.Enabled = false;
                    btnStartCopy.Text = "Canceling...";

                    return;
                }
            }

            // arrDrives is rebuilt as the snapshot of destination drives that allDone later
            // compares with the reloaded list.
            arrDrives.Clear();

            // validate that drives have enough free space
            try
            {
                // Stops at the first drive that is too small. An exception ends the checks and the
                // copy goes ahead, and any drives after the failing one are not added to
                // arrDrives, so allDone does not check them.
                foreach (ListViewItem liDrive in lvwUSBDrives.Items)
                {
                    DriveInfo drive = new DriveInfo(liDrive.Text);
                    arrDrives.Add(drive);

                    // Both sides are rounded to 0.1 GB before comparing. For example, 7.46 GB free
                    // becomes 7.5 and a 7.54 GB source becomes 7.5, so that drive passes.
                    var aDriveFreeSpace = Math.Round((drive.AvailableFreeSpace / 1024.0 / 1024.0 / 1024.0), 1);
                    var aSourceSize = Math.Round((_size / 1024.0 / 1024.0 / 1024.0), 1);

                    if (aDriveFreeSpace < aSourceSize)
                    {
                        MessageBox.Show("Drive " + liDrive.Text + " does not have enough free space to copy the video." + Environment.NewLine
                                    + Environment.NewLine + "Try the following steps:" + Environment.NewLine
                                    + "1. Click Tools->Wipe USB Drives" + Environment.NewLine
                                    + "2. Try to Format the drive",
                            "SYRITRA Drive Creator", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);

                        return;
                    }
                }
            }
            catch (Exception)
            {
                // don't break here because something was causing an exception that was causing a failed prompt for users 
            }

            // disable refresh while on wipe and copy
            timerRefresh.Enabled = false;
            // Wipe and format stay off for the whole copy; allDone or a cancel turns them back on.
            wipeUSBDrivesToolStripMenuItem.Enabled = false;
            formatUSBDrivesToolStripMenuItem.Enabled = false;


            // start file copy process
            oDirCopy = new DirCopy();
            // Progress from this run goes to clientUpdateProgressEventHandler, which marshals it
            // to the UI thread.
            oDirCopy.updateProgressEvent += new DirCopy.UpdateProgressEventHandler(clientUpdateProgressEventHandler);

            // Every source item, red in-use recordings and the XML files included, carries its
            // FileInfo in Tag and is copied.
            ArrayList srcFiles = new ArrayList();
            foreach (ListViewItem li in lvwSourceFiles.Items)
            {
                srcFiles.Add((FileInfo)li.Tag);
            }

            // DirCopy gets the same byte total as the free-space check for its percentage, which
            // excludes the red items.
            oDirCopy._size = _size;
            progressBar1.Value = 0;
            lblPercent.Text = "0%";
            lblPercent.Visible = true;
            btnStartCopy.Text = "Cancel Copy";

            // Parameter layout: element 0 is the source file list and each later element is a
            // destination such as "E:\DCIM" built from list text "E:".
            ArrayList arrParams = new ArrayList();
            arrParams.Add(srcFiles);
            foreach (ListViewItem li in lvwUSBDrives.Items)
            {
                arrParams.Add(Path.Combine(li.Text + Path.DirectorySeparatorChar, "DCIM"));
            }

            // Thread.Start takes a single object, so the list is flattened into an object array.
            object[] oParams = (object[])arrParams.ToArray(typeof(object));
            _copyDataThread = new Thread(copyData);
            // potential performance improvement by setting thread priority.. not too worried about this yet
            _copyDataThread.Priority = ThreadPriority.Highest;
            _copyDataThread.Start(oParams);
        }

        /// <summary>
        /// The copy thread: element 0 of the parameter array is the list of source files, each
        /// later element a destination folder. Each file is written to all destinations at once
        /// by DirCopy, under its folder below the DVR folder (the day folder) so the copied
        /// Recordings.xml finds it. A cancel ends the thread without allDone.
        /// </summary>
        private void copyData(object oParams)
        {
            // Recorded on the copy thread so the elapsed time covers only the copy itself.
            start = DateTime.Now;
            // A local reference keeps this run's abort flag even if a later Start Copy replaces
            // oDirCopy.
            DirCopy dirCopy = oDirCopy;
            object[] arrParams = (object[])oParams;
            // Same layout for DirCopy, which skips args[0].
            string[] args = new string[arrParams.Length];
            // Element 0 is left null; destinations are converted to strings from index 1 on.
            for (int j = 1; j < arrParams.Length; j++)
                args[j] = arrParams[j].ToString();

            try
            {
                foreach (FileInfo fi in (ArrayList)arrParams[0])
                {
                    // A cancel therefore takes effect between files, and the thread returns
                    // without calling allDone.
                    if (dirCopy.abortCopy) return;

                    // Files under the DVR root keep their subfolder, so "<root>\<day>" gives
                    // "\<day>\" and lands in "E:\DCIM\<day>\". Files directly in the root or
                    // elsewhere give "\" and land in DCIM itself. The prefix test is
                    // case-sensitive.
                    String relativepath = Path.DirectorySeparatorChar.ToString();
                    if (fi.DirectoryName.StartsWith(mMediaPathDVR))
                        relativepath = fi.DirectoryName.Substring(mMediaPathDVR.Length) + Path.DirectorySeparatorChar;

                    // Every destination folder is created before CopyFiles writes the file to all
                    // of them; CreateDirectory also makes DCIM and leaves existing folders alone.
                    for (int j = 1; j < args.Length; j++)
                        Directory.CreateDirectory(args[j] + relativepath);

                    dirCopy.CopyFiles(fi.FullName, relativepath, args);
                }
            }
            catch (Exception exp)
            {
                // Errors raised after a cancel are ignored so no message appears for a run the
                // user stopped.
                if (dirCopy.abortCopy) return;
                MessageBox.Show("Unable to copy the recordings to all drives." + Environment.NewLine + Environment.NewLine + exp.Message,
                    "SYRITRA Drive Creator", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                // The error path still resets the UI, checks the drives and offers eject, but
                // skips the summary and the Explorer windows.
                allDone(start, false);
                return;
            }

            if (dirCopy.abortCopy) return;
            allDone(start);
        }

        /// <summary>
        /// Sums file lengths under a folder recursively, skipping Thumbs.db. It also increments
        /// _nfiles per file and _nfolders per subdirectory, so those counters grow across calls. A
        /// missing folder gives 0.
        /// </summary>
        private long GetDirectorySize(string directory)
        {
            long total = 0; // Will contain our total size count
            if (Directory.Exists(directory))
            {
                // First we sum the size of the current directory children
                foreach (string file in Directory.GetFiles(directory))
                { 
                    // EndsWith is a plain suffix test, so any name ending in Thumbs.db is skipped
                    // too.
                    if (file.EndsWith("Thumbs.db")) continue;

                    FileInfo fi = new FileInfo(file);
                    total += fi.Length;
                    _nfiles++;
                }

                // And then, we use recursion to get the sizes of subdirectories
                foreach (string subDirectory in Directory.GetDirectories(directory))
                {
                    total += GetDirectorySize(subDirectory);
                    _nfolders++;
                }
            }
            return total;
        }
        private void Form1_Load(object sender, EventArgs e)
        {
            // Get app config values
            mExcludeFilesPattern = ConfigurationManager.AppSettings["ExcludeFilesPattern"].ToString();
            // A missing MediaPathDVR key keeps the built-in default path.
            mMediaPathDVR = ConfigurationManager.AppSettings["MediaPathDVR"] ?? mMediaPathDVR;

            // Sources load before drives, and loadUSBDrives always enables the button, so the
            // empty-list check has to come after both.
            loadSourceFiles();
            loadUSBDrives();

            if (lvwSourceFiles.Items.Count == 0 || lvwUSBDrives.Items.Count == 0)
            {
                btnStartCopy.Enabled = false;
            }

            //Start refresh timer
            timerRefresh.Enabled = true;

            // Created as a foreground thread by default, so Form1_FormClosing has to stop it for
            // the process to exit.
            _checkDriveFormatThread = new Thread(checkDriveFormatThread);
            _checkDriveFormatThread.Priority = ThreadPriority.Normal;
            _checkDriveFormatThread.Start();

            // DriveUtil can raise these from another thread, which is why both handlers marshal to
            // the UI thread.
            DriveUtil.UpdateFormatDriveStatus += DriveUtil_UpdateDriveStatus;
            DriveUtil.FormatDriveComplete += DriveUtil_FormatDriveComplete;

            // turn off power management for the USB hubs
            var sPSCode = @"$hubs = Get-WmiObject Win32_USBHub
                        $powerMgmt = Get-WmiObject MSPower_DeviceEnable -Namespace root\wmi
                        foreach ($p in $powerMgmt)
                        {
                            $IN = $p.InstanceName.ToUpper() 
                            foreach ($h in $hubs)
                            { 
                                $PNPDI = $h.PNPDeviceID
                                if ($IN -like ""*$PNPDI*"")
                                {
                                    $p.enable = $False
                                    $p.psbase.put()
                                }
                            }
                        }";

            try
            {
                // The script matches each power-management instance whose upper-cased InstanceName
                // contains a hub's PNPDeviceID and saves it with enable set to false. It runs
                // synchronously during Load, and any failure is ignored so the form still opens.
                var PowerShellInstance = PowerShell.Create();
                PowerShellInstance.AddScript(sPSCode);
                PowerShellInstance.Invoke();
                PowerShellInstance.Dispose();
            }
            catch (Exception)
            {
                // ignore
            }
        }

        private void DriveUtil_FormatDriveComplete(object sender, EventArgs e)
        {
            if (this.InvokeRequired)
            {
                // BeginInvoke on the label posts the update to the UI thread without blocking the
                // formatting code.
                lblStatus.BeginInvoke((Action)(() =>
                {
                    lblStatus.Text = "";
                }));
                return;
            }

            lblStatus.Text = "";
        }

        private void DriveUtil_UpdateDriveStatus(object sender, DriveEventArgs e)
        {
            if (this.InvokeRequired)
            {
                lblStatus.BeginInvoke((Action)(() =>
                {
                    // The closing parenthesis is appended to the argument, so a Drive of "E:"
                    // shows "(Formatting E:)...".
                    lblStatus.Text = string.Format("(Formatting {0}...", e.Drive + ")");
                }));
                return;
            }

            lblStatus.Text = string.Format("(Formatting {0}...", e.Drive + ")");
        }

        /// <summary>
        /// Rebuilds the source list and totals. Recordings.xml supplies durations and excludes
        /// recordings that ended before the current game started. Then .mpg files from yesterday's
        /// and today's day folders are listed, red where they cannot be opened for writing,
        /// followed by Recordings.xml and the two app-data XML files.
        /// </summary>
        private void loadSourceFiles()
        {
            try
            {
                lvwSourceFiles.Items.Clear();
                _size = 0;
                _nfiles = 0;
                _nfilesInUse = 0;

                // Capture paths that end before the current game's start; those files are left off
                // the list.
                ArrayList arrExcludeRecording = new ArrayList();
                // Capture path to duration in seconds, used to show " [hh:mm:ss]" after each
                // listed file.
                Hashtable foundMap = new Hashtable();

                // check for updated recording file
                try
                {

                    // Any failure in this block, such as a missing or unreadable Recordings.xml,
                    // is swallowed and leaves both maps as filled so far. With empty maps, every
                    // .mpg is listed without a duration.
                    RecordingsClass recs = new RecordingsClass(Path.Combine(mMediaPathDVR, "Recordings.xml"));
                    RecordingsClass.Game currentGame = null;
                    // The current game is the Game of the first recording, in the order Sort
                    // leaves, that has one.
                    recs.Sort();

                    foreach (RecordingsClass.Recording r in recs.Recordings)
                    {
                        if (r.Game != null)
                        {
                            currentGame = r.Game;
                            break;
                        }
                    }

                    foreach (RecordingsClass.Recording r in recs.Recordings)
                    {
                        String recordingEndDateTime = r.EndDateTime;
                        String recordingStartDateTime = r.StartDateTime;
                        // Durations are recorded before the in-progress filter, so unfinished
                        // recordings still show one. A repeated capture path makes Add throw, and
                        // the catch then ends the scan for the remaining recordings.
                        foundMap.Add(r.CaptureFilePath, r.DurationSeconds);

                        // ignore recordings still in progress or don't have an end time (null).
                        if (recordingEndDateTime == null || recordingEndDateTime == "" || recordingEndDateTime.Equals(""))
                            continue;

                        // .. or recorded up to a day before today up until current date/time
                        DateTime end = DateTime.Parse(recordingEndDateTime);
                        // The parsed time has no zone, so ConvertTimeToUtc treats it as local
                        // time.
                        var recordingEndDateTimeUTC = TimeZoneInfo.ConvertTimeToUtc(end);
                        // An empty StartDateTime keeps the start at now, so such recordings always
                        // pass the day test below.
                        DateTime start = DateTime.Now;

                        if (recordingStartDateTime != "")
                        {
                            start = DateTime.Parse(recordingStartDateTime);
                        }

                        // Only recordings that started today or yesterday, by local date, go on to
                        // the game-start check.
                        if ((DateTime.Compare(start.Date, DateTime.Now.Date) != 0) && (DateTime.Compare(start.Date, DateTime.Now.Date.AddDays(-1)) != 0))
                            continue;

                        if (currentGame != null)
                        {
                            // StartTimeET is parsed, read as Eastern time and converted to local
                            // time, then to UTC. A 1:00 PM ET start on a machine in Central time
                            // becomes 12:00 PM local before the UTC step.
                            var currentGameStartTimeUTC = TimeZoneInfo.ConvertTimeToUtc(
                                                                                TimeZoneInfo.ConvertTime(
                                                                                    DateTime.Parse(currentGame.StartTimeET), 
                                                                                        TimeZoneInfo.FindSystemTimeZoneById("Eastern Standard Time"), 
                                                                                        TimeZoneInfo.Local));

                            // Recordings ending before kickoff are excluded; those ending at or
                            // after it stay listed.
                            if (DateTime.Compare(recordingEndDateTimeUTC, currentGameStartTimeUTC) < 0)
                            {
                                arrExcludeRecording.Add(r.CaptureFilePath);
                            }
                        }
                    }
                }
                catch (Exception)
                {
                    // ignore
                }


                // Add following DVR files
                // c:\media\nfldvr\YYYYMMDD\*.mpg
                // c:\media\nfldvr\recordings.xml
                string dir = "";
                // Shared by both day-folder loops; every file sets it in one of the branches below
                // before it is used.
                var duration = "";

                // first get yesterday's recordings
                dir = Path.Combine(mMediaPathDVR, DateTime.Now.AddDays(-1).ToString("yyyyMMdd"));

                // A missing day folder simply adds nothing.
                if (Directory.Exists(dir))
                {
                    DirectoryInfo di = new DirectoryInfo(dir);
                    FileInfo[] fiArray = di.GetFiles("*.mpg");
                    // Exclusions are matched by file name against files in the same folder that
                    // fit the configured pattern.
                    FileInfo[] ignoreFiles = di.GetFiles(mExcludeFilesPattern);

                    foreach (FileInfo fi in fiArray)
                    {
                        if (foundMap[fi.FullName] != null)
                        {
                            // 3725 seconds becomes " [01:02:05]"; a zero duration is dropped
                            // rather than shown.
                            duration = " [" + FormatTimeString(Convert.ToDouble(foundMap[fi.FullName])) + "]";

                            if (duration.Equals(" [00:00:00]")) duration = "";
                        }
                        else
                        {
                            duration = "";
                        }

                        // Pre-game recordings found above are not listed at all, not even in red.
                        if (arrExcludeRecording.IndexOf(fi.FullName) != -1) continue;


                        bool bIgnore = false;
                        foreach (FileInfo origfi in ignoreFiles)
                        {
                            if (origfi.Name == fi.Name)
                            {
                                bIgnore = true;
                                break;
                            }
                        }
                        if (!bIgnore)
                        {
                            try
                            {
                                // OpenWrite opens an existing file without truncating it, so this
                                // only tests whether another process holds it. Failure adds the
                                // file in red and skips the black entry below.
                                var stream = fi.OpenWrite();
                                stream.Close(); 
                                stream.Dispose();
                            }
                            catch (Exception)
                            {
                                // Red items still carry their FileInfo and are passed to the copy
                                // with the others; only the totals below skip them.
                                var inUseItem = lvwSourceFiles.Items.Add(fi.FullName + duration);
                                inUseItem.Tag = fi;
                                inUseItem.ForeColor = Color.Red;

                                continue;
                            }

                            ListViewItem li = lvwSourceFiles.Items.Add(fi.FullName + duration);
                            li.Tag = fi;
                        }
                    }
                }

                // repeat for today's recordings
                dir = Path.Combine(mMediaPathDVR, DateTime.Now.ToString("yyyyMMdd"));

                // Same listing steps as for yesterday's folder, applied to today's.
                if (Directory.Exists(dir))
                {
                    DirectoryInfo di = new DirectoryInfo(dir);
                    FileInfo[] fiArray = di.GetFiles("*.mpg");
                    FileInfo[] ignoreFiles = di.GetFiles(mExcludeFilesPattern);

                    foreach (FileInfo fi in fiArray)
                    {
                        if (foundMap[fi.FullName] != null)
                        {
                            duration = " [" + FormatTimeString(Convert.ToDouble(foundMap[fi.FullName])) + "]";

                            if (duration.Equals(" [00:00:00]")) duration = "";
                        }
                        else
                        {
                            duration = "";
                        }

                        if (arrExcludeRecording.IndexOf(fi.FullName) != -1) continue;


                        bool bIgnore = false;
                        foreach (FileInfo origfi in ignoreFiles)
                        {
                            if (origfi.Name == fi.Name)
                            {
                                bIgnore = true;
                                break;
                            }
                        }
                        if (!bIgnore)
                        {
                            try
                            {
                                FileStream streamTest = fi.OpenWrite();
                                streamTest.Close();
                                streamTest.Dispose();
                            }
                            catch (Exception)
                            {
                                var inUseItem = lvwSourceFiles.Items.Add(fi.FullName + duration);
                                inUseItem.Tag = fi;
                                inUseItem.ForeColor = Color.Red;

                                continue;
                            }

                            ListViewItem li = lvwSourceFiles.Items.Add(fi.FullName + duration);
                            li.Tag = fi;
                        }
                    }
                }

                // Runs before the XML files are added, so _nfiles counts recordings only while
                // _size later includes the XML files too.
                foreach (ListViewItem li in lvwSourceFiles.Items)
                {
                    if (li.ForeColor == Color.Red)
                    {
                        _nfilesInUse++;
                        continue;
                    }

                    FileInfo fi = (FileInfo)li.Tag;
                    _size += fi.Length;
                    _nfiles++;
                }
            }
            catch (Exception exp)
            {
                MessageBox.Show("Unable to load list of recordings to copy."
                                    + Environment.NewLine + Environment.NewLine + exp.Message,
                    "SYRITRA Drive Creator", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }


            // Add recordings.xml file
            var recordingsXmlPath = Path.Combine(mMediaPathDVR, "Recordings.xml");

            // Added outside the try, so it is listed even when loading recordings failed. It sits
            // in the DVR root, so copyData puts it directly in DCIM.
            if (File.Exists(recordingsXmlPath))
            {
                FileInfo fi = new FileInfo(recordingsXmlPath);
                ListViewItem li = lvwSourceFiles.Items.Add(recordingsXmlPath);
                li.Tag = fi;
                _size += fi.Length;
            }

            // Add scores.xml filter to be used by other tools
            var scoresXmlPath = Path.Combine(Directory.GetParent(Application.UserAppDataPath).ToString(), "scores.xml")
                                    .Replace("SYRITRA Drive Creator", "SYRITRA Vision DVR");

            // The path is the parent of this application's user data folder with this program's
            // name swapped for the other tool's name. The file is listed only if it exists there.
            if (File.Exists(scoresXmlPath))
            {
                FileInfo fi = new FileInfo(scoresXmlPath);
                ListViewItem li = lvwSourceFiles.Items.Add(Path.GetFileName(scoresXmlPath) + "   (User App Data Path)");
                li.Tag = fi;
                _size += fi.Length;
            }

            // Add the gsisplaybyplay.xml filter to be used by other tools
            var playsXmlPath = Path.Combine(Directory.GetParent(Application.UserAppDataPath).ToString(), "gsisplaybyplay.xml")
                                    .Replace("SYRITRA Drive Creator", "SYRITRA Vision DVR");

            if (File.Exists(playsXmlPath))
            {
                FileInfo fi = new FileInfo(playsXmlPath);
                ListViewItem li = lvwSourceFiles.Items.Add(Path.GetFileName(playsXmlPath) + "   (User App Data Path)");
                li.Tag = fi;
                _size += fi.Length;
            }

            // Sizes that round to 0.00 GB (below about 5 MB) are shown in MB instead; 3 MB shows
            // "... 3 MB". The count excludes in-use files.
            if (Math.Round(_size / 1024.0 / 1024.0 / 1024.0, 2) <= 0)
                lblFilesInfo.Text = (lvwSourceFiles.Items.Count - _nfilesInUse) + (lvwSourceFiles.Items.Count == 1 ? " File " : " Files ") + Math.Round(_size / 1024.0 / 1024.0, 2) + " MB";
            else
                lblFilesInfo.Text = (lvwSourceFiles.Items.Count - _nfilesInUse) + (lvwSourceFiles.Items.Count == 1 ? " File " : " Files ") + Math.Round(_size / 1024.0 / 1024.0 / 1024.0, 2) + " GB";

            // Any red item shows the marker label and a warning dialog during the load.
            if (_nfilesInUse > 0)
            {
                lblFileInUse.Visible = true;
                MessageBox.Show("Recording file(s) in red are in use and can't be copied until recording is stopped! Close down Vision DVR and re-start the SYRITRA Drive Creator tool.", "SYRITRA Drive Creator", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
            else
            {
                lblFileInUse.Visible = false;
            }
        }

        /// <summary>
        /// Turns seconds into "hh:mm:ss". Convert.ToInt32 rounds to the nearest second, and the day
        /// part is dropped, so 90000 seconds (25 h) gives "01:00:00". A value too large for an int
        /// returns "".
        /// </summary>
        private string FormatTimeString(double dSeconds)
        {
            TimeSpan t;
            string response;

            try
            {
                t = new TimeSpan(0, 0, Convert.ToInt32(dSeconds));
                response = String.Format("{0}:{1}:{2}", t.Hours.ToString("00"), t.Minutes.ToString("00"), t.Seconds.ToString("00"));

            }
            catch (Exception)
            {
                response = "";
            }

            return response;
        }


        /// <summary>
        /// Each event gets its own short thread that Invokes loadUSBDrives on the UI thread, so
        /// several quick events each cause a full reload.
        /// </summary>
        void driveChangeDetected()
        {
            Thread t = new Thread(loadUSBDrivesThread);
            t.Priority = ThreadPriority.Normal;
            t.Start();
        }

        void checkDriveFormatThread()
        {
            // Runs until the abort flag is seen or Abort is called from Form1_FormClosing;
            // exceptions inside a pass are ignored and the loop continues.
            while (true)
            {
                try
                {
                    // if refresh timer is not enabled then just sleep
                    if (timerRefresh.Enabled == false)
                    {
                        // While the timer is off, during a copy, the loop only sleeps and does not
                        // check the abort flag.
                        Thread.Sleep(10000);
                        continue;
                    }

                    if (_abortDriveFormatThread)
                        break;

                    // otherwise check if USB drives were formatted from another program
                    DriveInfo[] arrInfo = DriveInfo.GetDrives();
                    // Drives missing from driveFormats (a null entry) are ignored; only listed
                    // drives whose live format differs from the recorded one trigger a reload.
                    foreach (DriveInfo oInfo in arrInfo)
                    {
                        if ((driveFormats[oInfo.Name] != null) && (driveFormats[oInfo.Name].ToString() != oInfo.DriveFormat))
                        {
                            // One reload per mismatched drive; the mismatch clears once that
                            // reload records the new format.
                            driveChangeDetected();
                        }
                    }

                    Thread.Sleep(10000);
                }
                catch(Exception)
                {
                    // do nothing
                }
            }
        }

        /// <summary>
        /// Entry point for reload threads; Invoke blocks this thread until loadUSBDrives has
        /// finished on the UI thread.
        /// </summary>
        void loadUSBDrivesThread()
        {
            if (lvwUSBDrives.InvokeRequired == true)
            {
                delegateLoadUSBDrives oLoadUSBDrives = new delegateLoadUSBDrives(loadUSBDrives);
                this.Invoke(oLoadUSBDrives);
            }
            else
            {
                loadUSBDrives();
            }
        }

        /// <summary>
        /// Rebuilds the drive list from cp.mDrives, showing only entries that match a ready
        /// DriveInfo, and records each format in driveFormats. Any exception shows a message and
        /// leaves the list as built so far.
        /// </summary>
        void loadUSBDrives()
        {
            try
            {
                // Re-enables the button and restores its text, which also ends the "Canceling..."
                // state after a cancel.
                btnStartCopy.Enabled = true;
                btnStartCopy.Text = "Start Copy";

                String currentDriveLetter = "";
                USBDevicesList.CPaths cp = new USBDevicesList.CPaths();
                var oDrives = DriveInfo.GetDrives();

                lvwUSBDrives.Items.Clear();
                driveFormats.Clear();
                lblFAT32Warning.Visible = false;

                foreach (string d in cp.mDrives)
                {
                    var format = "";
                    var availableFreeSpace = "";
                    var volumeLabel = "";
                    double availableFreeSpaceNumber = 0;
                    double totalSizeNumber = 0;

                    foreach (DriveInfo driveInfo in oDrives)
                    {
                        // A substring test, so an entry "E:" matches the DriveInfo named "E:\".
                        // Drives that are not ready are skipped, and when several match the last
                        // one wins.
                        if (driveInfo.Name.IndexOf(d) != -1 && driveInfo.IsReady)
                        {
                            format = driveInfo.DriveFormat;
                            availableFreeSpaceNumber = Math.Round((driveInfo.AvailableFreeSpace / 1024.0 / 1024.0 / 1024.0), 1);
                            availableFreeSpace =  availableFreeSpaceNumber + " GB";
                            totalSizeNumber = Math.Round((driveInfo.TotalSize / 1024.0 / 1024.0 / 1024.0), 1);
                            currentDriveLetter = driveInfo.Name;
                            volumeLabel = driveInfo.VolumeLabel;
                        }
                    }

                    // An entry with no ready matching drive is left out of the list.
                    if (format == "") continue;

                    ListViewItem li = lvwUSBDrives.Items.Add(d);
                    li.SubItems.Add(format);

                    // Black only when free and total space share the same whole GB. Free 14.3 and
                    // total 14.9 give 14 and 14, shown black; free 12.0 and total 14.9 are shown
                    // red.
                    if (Math.Floor(availableFreeSpaceNumber) == Math.Floor(totalSizeNumber))
                    {
                        li.SubItems.Add(availableFreeSpace);
                        li.ForeColor = Color.Black;
                    }
                    else
                    {
                        li.SubItems.Add(availableFreeSpace);
                        li.ForeColor = Color.Red;
                    }

                    li.SubItems.Add(volumeLabel);
                    li.Tag = d;
                    // Keyed by the DriveInfo name such as "E:\", matching what the polling thread
                    // reads from GetDrives. A duplicate key throws and ends the load through the
                    // catch.
                    driveFormats.Add(currentDriveLetter, format);

                    // FAT32 overrides the colour to red and shows the warning label for the whole
                    // list.
                    if (format == "FAT32")
                    {
                        li.ForeColor = Color.Red;
                        lblFAT32Warning.Visible = true;
                    }
                }

                // Counts only the drives that made it into the list.
                lblDrivesInfo.Text = lvwUSBDrives.Items.Count + (lvwUSBDrives.Items.Count == 1 ? " Drive" : " Drives");
            }
            catch (Exception exp)
            {
                MessageBox.Show("Unable to load list of USB drives." + Environment.NewLine + Environment.NewLine + exp.Message, "SYRITRA Drive Creator", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        /// <summary>
        /// Empties every listed drive, then writes and deletes Test.txt on each to confirm it is
        /// writable, and reloads the list. Each phase shows at most one message, carrying the last
        /// error.
        /// </summary>
        private void wipeUSBDrives()
        {
            var PreambleMsg = "Unable to wipe all USB drives. ";

            // delete all files from the drives
            bool bDeleteError = false;
            string ErrorMsg = "";
            Cursor = Cursors.WaitCursor;
            foreach (ListViewItem li in lvwUSBDrives.Items)
            {
                try
                {
                    Empty(new DirectoryInfo(li.Tag.ToString()));
                }
                catch (Exception exp)
                {
                    bDeleteError = true;
                    // Only the last failing drive's error and label (column 3) are kept; earlier
                    // failures are overwritten.
                    ErrorMsg = exp.Message + Environment.NewLine + Environment.NewLine + "Drive " + li.Tag.ToString() + " (" + li.SubItems[3].Text + ") ";
                }
            }
            Cursor = Cursors.Arrow;
            if (bDeleteError)
            {
                MessageBox.Show(PreambleMsg + ErrorMsg,
                                    "SYRITRA Drive Creator", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }

            // test for write permissions
            bDeleteError = false;
            foreach (ListViewItem li in lvwUSBDrives.Items)
            {
                try
                {
                    // The test file is created and deleted inside the using block; a failure on
                    // any drive marks the write test as failed.
                    using (var sw = File.CreateText(Path.Combine(li.Tag.ToString(), "Test.txt")))
                    {
                        sw.WriteLine("Test");
                        sw.Flush();
                        sw.Close();
                        sw.Dispose();
                        File.Delete(Path.Combine(li.Tag.ToString(), "Test.txt"));
                    }
                }
                catch (Exception exp)
                {
                    bDeleteError = true;
                    ErrorMsg = exp.Message + Environment.NewLine + Environment.NewLine + "Drive " + li.Tag.ToString() + " (" + li.SubItems[3].Text + ") ";
                }
            }
            Cursor = Cursors.Arrow;
            if (bDeleteError)
            {
                MessageBox.Show(PreambleMsg + ErrorMsg,
                                    "SYRITRA Drive Creator", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }

            // The reload picks up the new free space, colours and any drive that disappeared.
            loadUSBDrives();
        }

        /// <summary>
        /// Deletes every file at the top level and every non-hidden subfolder with its contents.
        /// Hidden folders such as System Volume Information are kept, and the first failure throws
        /// to the caller.
        /// </summary>
        public void Empty(DirectoryInfo directory)
        {
            foreach (FileInfo file in directory.GetFiles()) file.Delete();
            foreach (DirectoryInfo subDirectory in directory.GetDirectories())
            {
                if ((subDirectory.Attributes & FileAttributes.Hidden) != FileAttributes.Hidden)
                    subDirectory.Delete(true);
            }
        }

        private void exitToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void wipeUSBDrivesToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // No is the default button, so pressing Enter does not wipe.
            if (MessageBox.Show("Are you sure? This will delete all files from the USB drives.", "SYRITRA Drive Creator",
                                        MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) == DialogResult.Yes)
            {
                wipeUSBDrives();
            }
        }

        /// <summary>
        /// Asks to confirm, then signals the copy thread to stop and ends the polling thread.
        /// </summary>
        private void Form1_FormClosing(object sender, FormClosingEventArgs e)
        {
            // check if we're canceling and copy and reset buttons
            if (MessageBox.Show("Are you sure you want to exit SYRITRA Drive Creator?", "SYRITRA Drive Creator",
                                        MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) == DialogResult.No)
            {
                // Setting Cancel keeps the form open and leaves both threads running.
                e.Cancel = true;
                return;
            }

            if (_copyDataThread != null)
            {
                if ((_copyDataThread.ThreadState == System.Threading.ThreadState.Running) || (_copyDataThread.ThreadState == System.Threading.ThreadState.WaitSleepJoin))
                {
                    // The copy thread is a foreground thread, so the process stays alive until it
                    // sees this flag and returns.
                    oDirCopy.abortCopy = true;
                    _copyDataThread = null;
                }
            }

            if (_checkDriveFormatThread != null)
            {
                if ((_checkDriveFormatThread.ThreadState == System.Threading.ThreadState.Running) || (_checkDriveFormatThread.ThreadState == System.Threading.ThreadState.WaitSleepJoin))
                {
                    _abortDriveFormatThread = true;
                    // Abort is needed as well because the loop does not check the flag while the
                    // refresh timer is off.
                    _checkDriveFormatThread.Abort();
                    _checkDriveFormatThread = null;
                }
            }
        }

        /// <summary>
        /// Fires every 10 seconds and keeps the button in step with the lists. It stays disabled
        /// while either list is empty or a cancel is pending.
        /// </summary>
        private void timerRefresh_Tick(object sender, EventArgs e)
        {
            timerRefresh.Enabled = false;
            if (lvwSourceFiles.Items.Count == 0 || lvwUSBDrives.Items.Count == 0)
                btnStartCopy.Enabled = false;
            else
                if (btnStartCopy.Text != "Canceling...")
                    btnStartCopy.Enabled = true;

            timerRefresh.Enabled = true;
        }

        private void aboutToolStripMenuItem_Click(object sender, EventArgs e)
        {
            MessageBox.Show("Version: " + Application.ProductVersion, "About SYRITRA Drive Creator", MessageBoxButtons.OK, MessageBoxIcon.Information);
        }

        private void formatUSBDrivesToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // USB format using windows api
            if (MessageBox.Show("Are you sure? This will delete all files from the USB drives.", "SYRITRA Drive Creator",
                                        MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) == DialogResult.Yes)
            {
                Cursor = Cursors.WaitCursor;

                try
                {
                    // DriveUtil works through the drive list items and reports progress through
                    // the status events hooked in Form1_Load. An exception is shown, and the list
                    // is reloaded either way.
                    DriveUtil.FormatDrives(lvwUSBDrives.Items);
                }
                catch (Exception exp)
                {
                    MessageBox.Show(exp.Message, "SYRITRA Drive Creator", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }

                loadUSBDrives();
                Cursor = Cursors.Arrow;
            }
        }

        /// <summary>
        /// Ejects every eject-library volume whose logical drive equals a listed drive's text, such
        /// as "E:". Each volume is tried twice, one second apart, before an error is shown.
        /// </summary>
        private void EjectDrives()
        {
            try
            {
                lblStatus.Text = "Ejecting Drives...";
                Cursor = Cursors.WaitCursor;

                UsbEject.Library.VolumeDeviceClass volumeDevices = new UsbEject.Library.VolumeDeviceClass();
                foreach (UsbEject.Library.Volume volume in volumeDevices.Devices)
                {
                    foreach (ListViewItem li in lvwUSBDrives.Items)
                    {
                        // A match ends the inner loop after one eject attempt, or after the retry,
                        // so each volume is ejected at most once.
                        if (volume.LogicalDrive.Equals(li.Text))
                        {
                            try
                            {
                                volume.Eject(false);

                                break;
                            }
                            catch (Exception exp)
                            {
                                try
                                {
                                    // After a one-second wait the eject is retried once. A second
                                    // failure reports the first attempt's exception message.
                                    Thread.Sleep(1000);
                                    volume.Eject(false);
                                }
                                catch (Exception)
                                {
                                    MessageBox.Show("Unable to safely eject USB drives."
                                                    + Environment.NewLine + Environment.NewLine + exp.Message,
                                    "SYRITRA Drive Creator", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                                }

                                break;
                            }
                        }
                    }
                }
            }
            catch (Exception)
            {
                // ignore
            }
            finally
            {
                // Runs on success, failure and ignored errors alike, so the cursor and status text
                // always reset.
                Cursor = Cursors.Arrow;
                lblStatus.Text = "";
            }
        }

        private void ejectDrivesToolStripMenuItem_Click(object sender, EventArgs e)
        {
            EjectDrives();
        }

    }
}
