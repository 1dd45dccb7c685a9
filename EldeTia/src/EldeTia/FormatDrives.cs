/*
 * Copies a directory tree to several destination roots with progress reporting and cancellation.
 * It also formats drives chosen in a ListView, through WMI or format.exe. DirCopy.CopySubDirs
 * walks subfolders recursively and mirrors each one into every destination root in args[1..]. It
 * hands each visible file to CopyFiles, which streams the file in 1 MB chunks to every destination
 * that lacks a same-length copy and raises updateProgressEvent after each chunk. Nothing here
 * assigns _size, so the caller must set it before copying. abortCopy is polled between chunks,
 * files and folders. DriveUtil.FormatDrives formats each selected drive in turn, reports volumes
 * through UpdateFormatDriveStatus, raises FormatDriveComplete and then throws the last error
 * message.
 */
using System;

using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Management;
using System.Diagnostics;
using System.Text.RegularExpressions;

namespace EldeTia
{
    public class DirCopy
    {
        /// <summary>
        /// Running count of source bytes accounted for so far. CopyFiles adds each chunk it reads,
        /// or the whole file length when every destination is skipped, and nothing here resets it.
        /// </summary>
        public long _currentSize;
        /// <summary>
        /// Total used as the 100% mark in progress percentages.
        /// </summary>
        public long _size;
        public ProgressBar _progressBar;
        /// <summary>
        /// Once this is true, CopyFiles stops writing after the current chunk and CopySubDirs
        /// returns without visiting further entries.
        /// </summary>
        public bool abortCopy = false;
        public delegate void UpdateProgressEventHandler(object sender, UpdateProgressEventArgs e);
        public class UpdateProgressEventArgs : EventArgs {
            /// <summary>
            /// Whole percentage from 0 to 100, truncated from the computed double.
            /// </summary>
            public int percent;
        }

        public event UpdateProgressEventHandler updateProgressEvent;
        /// <summary>
        /// Handlers run synchronously on whatever thread is doing the copy, so UI work in a handler
        /// happens on that thread.
        /// </summary>
        public virtual void OnupdateProgressEvent(UpdateProgressEventArgs e) {
            if (updateProgressEvent != null)
                updateProgressEvent(this, e);
        }

        /// <summary>
        /// Copies one file to each destination root args[1]..args[n] at args[j] + relativepath +
        /// filename, and args[0] is skipped. relativepath must end with its own separator, because
        /// the parts are joined by plain concatenation.
        /// </summary>
        public void CopyFiles(string file,string relativepath,string[] args) 
        {
            try
            {
                
       
                string filename = System.IO.Path.GetFileName(file);
                List<System.IO.BinaryWriter> destWriters = new List<System.IO.BinaryWriter>();
                System.IO.FileInfo srcFileInfo = new System.IO.FileInfo(file);

                for (int j = 1; j < args.Length; j++)
                {
                    if (System.IO.File.Exists(args[j] + relativepath + filename))
                    {
                        System.IO.FileInfo dstFileInfo = new System.IO.FileInfo(args[j] + relativepath + filename);
                        // A destination that already holds a file of the same byte length counts
                        // as up to date and gets no writer. The file contents are not compared.
                        if (srcFileInfo.Length == dstFileInfo.Length) continue;
                    }

                    // File.Create truncates an existing file of a different length and writes it
                    // from scratch. Its 1 MB stream buffer matches the chunk size.
                    System.IO.FileStream dstStream = System.IO.File.Create(args[j] + relativepath + filename, 1024 * 1024,System.IO.FileOptions.SequentialScan);
                    System.IO.BinaryWriter dstWriter = new System.IO.BinaryWriter(dstStream);
                    destWriters.Add(dstWriter);
                }
                // Every destination was skipped, so progress advances by the whole file length
                // without reading the file. Example: with _size 500 MB and _currentSize 100 MB, a
                // skipped 50 MB file gives 150/500*100 = 30%.
                if (destWriters.Count == 0)
                {
                    _currentSize += srcFileInfo.Length;
                    double percentage = ((double)_currentSize/ (double)_size) * 100;
                    if (percentage > 100) percentage = 100;
                    UpdateProgressEventArgs ue = new UpdateProgressEventArgs();
                    ue.percent = (int)(percentage);
                    this.OnupdateProgressEvent(ue);
                    return;
                }
                System.IO.FileStream reader = System.IO.File.OpenRead(file);
                System.IO.BinaryReader br = new System.IO.BinaryReader(reader);

                int read = 0;
                int BUFSIZE = 1024 * 1024;  // 1 MB buffer

                byte[] buffer = new byte[BUFSIZE];
                // Each pass reads up to 1 MB and writes that chunk to every destination before the
                // next read, so one buffer is reused for the whole file.
                while ((read = br.Read(buffer, 0, BUFSIZE)) > 0)
                {
                    // With three or more destinations the writes run in parallel. Parallel.ForEach
                    // returns only after all started writes finish, so the buffer is not refilled
                    // mid-write, and loopState.Break stops new iterations once abortCopy is set.
                    if (destWriters.Count > 2)
                    {
                        System.Threading.Tasks.Parallel.ForEach(destWriters, (bw, loopState) => { bw.Write(buffer, 0, read); bw.Flush(); if (abortCopy) loopState.Break(); });
                        if (abortCopy) break;
                    }
                    else
                    {
                        foreach (System.IO.BinaryWriter bw in destWriters) { 
                            bw.Write(buffer, 0, read); 
                            bw.Flush();
                            if (abortCopy) break;
                        }
                    }
                    if (abortCopy) break;
                    // Each source chunk counts once, not once per destination, so the percentage
                    // tracks source bytes read. The value is clamped to 100 in case _currentSize
                    // passes _size.
                    _currentSize += read;
                     double percentage = ((double)_currentSize /(double)_size) * 100;
                    if (percentage > 100) percentage = 100;
                    UpdateProgressEventArgs ue = new UpdateProgressEventArgs();
                    ue.percent = (int)(percentage);
                    this.OnupdateProgressEvent(ue);
                    if (abortCopy) break;
                }
                    // Writers are closed after an abort as well, so partly written files stay at
                    // the destinations.
                    foreach (System.IO.BinaryWriter bw in destWriters)
                    {
                        bw.Flush();
                        bw.Close();
                        bw.Dispose();
                    }
                br.Close();
                br = null;
                reader.Close();
                reader.Dispose();
            
            }
            catch (Exception ex)
            {
                throw ex;
            }

        }

        /// <summary>
        /// Mirrors every subfolder below directory into each destination root and copies the files
        /// inside those subfolders. Files sitting directly in the starting directory are not copied
        /// here. Example: root C:\src and subfolder C:\src\a give relativepath \a, so a.txt inside
        /// it goes to args[j] + \a\a.txt.
        /// </summary>
        public void CopySubDirs(String root, String directory, string[] args)
        {
            try
            {
                String[] sSubDir = System.IO.Directory.GetDirectories(directory);
                for (int i = 0; i < sSubDir.Length; i++)
                {
                    if (abortCopy) return;
                    String relativepath = sSubDir[i].Substring(root.Length);

                    for (int j = 1; j < args.Length; j++)
                    {
                        if (abortCopy) return;
                        // The destination folder is created before the hidden/system check on this
                        // subfolder, so a matching folder exists for every subfolder found.
                        if (!System.IO.Directory.Exists(args[j] + relativepath)) System.IO.Directory.CreateDirectory(args[j] + relativepath);
                    }
       
                    String[] files = System.IO.Directory.GetFiles(sSubDir[i]);
                    foreach (String file in files)
                    {
                        if (abortCopy) return;
                        //Check attributes
                        System.IO.FileInfo fileInfo = new System.IO.FileInfo(file);
                        // Files with the Hidden or System attribute are skipped and add nothing to
                        // progress.
                        if ((fileInfo.Attributes & System.IO.FileAttributes.Hidden) == 0 && (fileInfo.Attributes & System.IO.FileAttributes.System) == 0)
                        {
                            CopyFiles(file,relativepath +"\\",args);
                        }
                    
                    }
                    if (abortCopy) return;
                    System.IO.DirectoryInfo subDirInfo = new System.IO.DirectoryInfo(sSubDir[i]);
                    // Recursion enters only subfolders that are neither hidden nor system. root
                    // stays fixed, so relative paths keep growing from it.
                    if ((subDirInfo.Attributes & System.IO.FileAttributes.Hidden) == 0 && (subDirInfo.Attributes & System.IO.FileAttributes.System) == 0)
                    {
                        CopySubDirs(root, sSubDir[i],args);
                    }

                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
    }


    public class DriveEventArgs : EventArgs
    {
        /// <summary>
        /// When raised by DriveUtil, this holds the Name property of the WMI Win32_Volume being
        /// formatted.
        /// </summary>
        public string Drive { get; set; }
    }


    public static class DriveUtil
    {
        #region Public Events

        /// <summary>
        /// Raised once per matched volume just before it is formatted, with a null sender.
        /// </summary>
        public static event EventHandler<DriveEventArgs> UpdateFormatDriveStatus;

        public static event EventHandler FormatDriveComplete;
        #endregion
        #region Format Drives

        /// <summary>
        /// Each element must be a ListViewItem whose Tag holds the drive letter and which has at
        /// least four subitems, because SubItems[3] is read on failure. Drives are formatted one
        /// after another on the calling thread, and a failure does not stop the remaining drives.
        /// </summary>
        public static void FormatDrives(System.Collections.IEnumerable drives)
        {
         
                string err = "";
                foreach (ListViewItem item in drives)
                {
                    try
                    {
                        FormatDriveNoAccess(item.Tag.ToString());

                    }
                    catch (UnauthorizedAccessException)
                    {
                        // err is overwritten on each failure, so only the last failing drive's
                        // message reaches the thrown exception.
                        err = "Unauthorized Access" + Environment.NewLine + Environment.NewLine + "Drive " + item.Tag.ToString() + " (" + item.SubItems[3].Text + ") ";
                    }
                    catch (Exception ex)
                    {

                        err = ex.Message + Environment.NewLine + Environment.NewLine + "Drive " + item.Tag.ToString() + " (" + item.SubItems[3].Text + ") ";
                    }
                }
                // Completion is signalled before any error is thrown, so listeners see it whether
                // or not a drive failed.
                OnFormatDriveComplete();
                if (!string.IsNullOrEmpty(err))
                {

                    throw new Exception(err);

                }

          
        }

        private static void OnFormatDriveComplete()
        {
            if (FormatDriveComplete != null)
            {
                FormatDriveComplete(null, null);
            }

        }

        /// <summary>
        /// Calls the WMI Win32_Volume Format method with file system, quick flag, cluster size, the
        /// volume's current label and compression flag, in that order. A result of "0" means
        /// success. Codes 1 to 17 map to the messages below, and any other code becomes "Unknown
        /// error".
        /// </summary>
        private static void FormatDrive(string driveLetter, string fileSystem = "NTFS", bool quickFormat = true, int clusterSize = 4096, bool enableCompression = false)
        {
            var searcher = new ManagementObjectSearcher(
                "select * from Win32_Volume WHERE DriveLetter = '" + EscapeWql(driveLetter) + "'");

            // Call-level authentication with impersonation and EnablePrivileges makes the query
            // and method run under the caller's identity with its privileges enabled.
            searcher.Scope = new ManagementScope
            {
                Options =
                    new ConnectionOptions
                    {
                        Authentication = AuthenticationLevel.Call,
                        Impersonation = ImpersonationLevel.Impersonate,
                        EnablePrivileges = true
                    }
            };

            // Every volume matching the letter is formatted, and no match returns without error.
            foreach (ManagementObject vi in searcher.Get())
            {
                OnUpdateDriveStatus(vi["Name"].ToString());

                var args = new object[] { fileSystem, quickFormat, clusterSize, vi["Label"], enableCompression };
                var result = vi.InvokeMethod("Format", args).ToString();
                if (result != "0")
                {
                    string message;

                    switch (result)
                    {
                        case "1":
                            message = "Unsupported file system";
                            break;
                        case "2":
                            message = "Incompatible media in drive";
                            break;
                        case "3":
                            message = "Access Denied";
                            break;
                        case "4":
                            message = "Call canceled";
                            break;
                        case "5":
                            message = "Call cancellation request too late";
                            break;
                        case "6":
                            message = "Volume write protected";
                            break;
                        case "7":
                            message = "Volume lock failed";
                            break;
                        case "8":
                            message = "Unable to quick format";
                            break;
                        case "9":
                            message = "Input/Output (I/O) error";
                            break;
                        case "10":
                            message = "Invalid volume label";
                            break;
                        case "11":
                            message = "No media in drive";
                            break;
                        case "12":
                            message = "Volume is too small";
                            break;
                        case "13":
                            message = "Volume is too large";
                            break;
                        case "14":
                            message = "Volume is not mounted";
                            break;
                        case "15":
                            message = "Cluster size is too small";
                            break;
                        case "16":
                            message = "Cluster size is too large";
                            break;
                        case "17":
                            message = "Cluster size is beyond 32 bits";
                            break;
                        default:
                            message = "Unknown error";
                            break;
                    }

                    throw new Exception(message);
                }
            }
        }

        /// <summary>
        /// Formats through format.exe instead of WMI, as NTFS with a quick format and 64K clusters,
        /// keeping the current label. A nonzero exit code from format raises an
        /// error here.
        /// </summary>
        private static void FormatDriveNoAccess(string driveLetter)
        {
            var searcher = new ManagementObjectSearcher(
                "select * from Win32_Volume WHERE DriveLetter = '" + EscapeWql(driveLetter) + "'");

            searcher.Scope = new ManagementScope
            {
                Options =
                    new ConnectionOptions
                    {
                        Authentication = AuthenticationLevel.Call,
                        Impersonation = ImpersonationLevel.Impersonate,
                        EnablePrivileges = true
                    }
            };

            // As in FormatDrive, no matching volume means nothing is done, and each match is
            // formatted in turn.
            foreach (ManagementObject vi in searcher.Get())
            {
                OnUpdateDriveStatus(vi["Name"].ToString());

                Process process = new Process();
                // Letter and label pass through StripShellChars because cmd.exe parses the whole
                // argument string. A null label becomes an empty /V:"" value through
                // Convert.ToString.
                process.StartInfo = new ProcessStartInfo()
                {
                    FileName = "cmd.exe",
                    Arguments = string.Format("/c format {0} /FS:NTFS /Q /A:64K /V:\"{1}\" /Y", StripShellChars(driveLetter), StripShellChars(Convert.ToString(vi["Label"]))),
                    UseShellExecute = false,
                    CreateNoWindow = true


                };
                process.Start();
                // Blocks the caller until cmd exits. With /c, cmd's exit code is that of the
                // format command.
                process.WaitForExit();
                if (process.ExitCode != 0)
                    throw new Exception("Format failed with exit code " + process.ExitCode);
            }
        }

        #endregion
        #region Private Methods

        /// <summary>
        /// Sender is null because DriveUtil is static.
        /// </summary>
        private static void OnUpdateDriveStatus(string drive)
        {
            if (UpdateFormatDriveStatus != null)
            {
                UpdateFormatDriveStatus(null, new DriveEventArgs() { Drive = drive });
            }
        }

        /// <summary>
        /// Backslashes are doubled before quotes are escaped, so the backslash added before a quote
        /// is not doubled again. Example: a'b becomes a\'b, and null becomes an empty string.
        /// </summary>
        private static string EscapeWql(string value)
        {
            return (value ?? string.Empty).Replace("\\", "\\\\").Replace("'", "\\'");
        }

        /// <summary>
        /// Deletes each of &amp; | &lt; &gt; ^ " % ( ) ! rather than escaping it. Example: My
        /// (Disk)! becomes My Disk, and null gives an empty string.
        /// </summary>
        private static string StripShellChars(string value)
        {
            return Regex.Replace(value ?? string.Empty, "[&|<>^\"%()!]", string.Empty);
        }
        #endregion
    }
}
