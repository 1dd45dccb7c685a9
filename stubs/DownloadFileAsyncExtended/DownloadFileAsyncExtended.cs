// Stands in for the DownloadFileAsyncExtended library (namespace NFLDownloadFileAsync; CalmeTia also imports it as
// SYRITRADownloadFileAsync): downloads a URL to a file on a background thread, reports progress at the update
// frequency and raises completion with the error or the cancellation.
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Threading;

namespace NFLDownloadFileAsync
{
    /// <summary>
    /// Downloads a URL to a local file on a background thread that DowloadFileAsync starts, copying
    /// the response in 64 KB blocks until the stream ends or CancelAsync sets the shared volatile
    /// flag. Progress is raised at most once per update-frequency interval, plus once after a
    /// finished, uncancelled copy; completion carries the exception message or the cancel flag.
    /// After an error or a cancellation an existing file at the path is deleted. Events go through
    /// SynchronizingObject's BeginInvoke when it requires invoking, otherwise they run on the
    /// download thread.
    /// </summary>
    public class DownloadFileAsyncExtended
    {
        public enum UpdateFrequency
        {
            Seconds_2 = 2000
        }

        public event EventHandler<FileDownloadProgressChangedEventArgs> DownloadProgressChanged;
        public event EventHandler<FileDownloadCompletedEventArgs> DownloadCompleted;

        /// <summary>Events are raised through this object (a form) when it is set.</summary>
        public ISynchronizeInvoke SynchronizingObject { get; set; }
        public UpdateFrequency ProgressUpdateFrequency { get; set; } = UpdateFrequency.Seconds_2;

        private volatile bool mCancel;

        /// <summary>
        /// Starts the download and returns at once. Without overwrite an existing file counts as downloaded.
        /// A failed or cancelled download leaves no partial file.
        /// </summary>
        public void DowloadFileAsync(string url, string localFilePath, object userToken, bool overwrite = false)
        {
            new Thread(() => Download(url, localFilePath, userToken, overwrite)) { IsBackground = true }.Start();
        }

        public void CancelAsync()
        {
            mCancel = true;
        }

        private void Download(string url, string localFilePath, object userToken, bool overwrite)
        {
            string error = null;
            var clock = Stopwatch.StartNew();
            try
            {
                if (overwrite || !File.Exists(localFilePath))
                {
                    var dir = Path.GetDirectoryName(localFilePath);
                    if (!string.IsNullOrEmpty(dir)) Directory.CreateDirectory(dir);
                    using (var response = WebRequest.Create(url).GetResponse())
                    using (var input = response.GetResponseStream())
                    using (var output = File.Create(localFilePath))
                    {
                        long total = response.ContentLength, received = 0;
                        long lastReport = 0;
                        var buffer = new byte[65536];
                        int read;
                        while (!mCancel && (read = input.Read(buffer, 0, buffer.Length)) > 0)
                        {
                            output.Write(buffer, 0, read);
                            received += read;
                            if (clock.ElapsedMilliseconds - lastReport >= (int)ProgressUpdateFrequency)
                            {
                                lastReport = clock.ElapsedMilliseconds;
                                Raise(DownloadProgressChanged, new FileDownloadProgressChangedEventArgs(userToken, total, received, clock.Elapsed.TotalSeconds));
                            }
                        }
                        if (!mCancel) Raise(DownloadProgressChanged, new FileDownloadProgressChangedEventArgs(userToken, received, received, clock.Elapsed.TotalSeconds));
                    }
                }
            }
            catch (Exception ex)
            {
                error = ex.Message;
            }
            if ((error != null || mCancel) && File.Exists(localFilePath))
            {
                try { File.Delete(localFilePath); } catch (IOException) { }
            }
            Raise(DownloadCompleted, new FileDownloadCompletedEventArgs(userToken, error, mCancel && error == null));
        }

        private void Raise<T>(EventHandler<T> handler, T e) where T : EventArgs
        {
            if (handler == null) return;
            var sync = SynchronizingObject;
            if (sync != null && sync.InvokeRequired)
                sync.BeginInvoke(handler, new object[] { this, e });
            else
                handler(this, e);
        }
    }

    public class FileDownloadProgressChangedEventArgs : EventArgs
    {
        public object userToken { get; }
        public long TotalBytesToReceive { get; }
        public long BytesReceived { get; }
        public int ProgressPercentage { get; }
        public long DownloadSpeedBytesPerSec { get; }
        public int DownloadTimeSeconds { get; }
        public int RemainingTimeSeconds { get; }

        internal FileDownloadProgressChangedEventArgs(object token, long total, long received, double seconds)
        {
            userToken = token;
            TotalBytesToReceive = total;
            BytesReceived = received;
            ProgressPercentage = total > 0 ? (int)(received * 100 / total) : 0;
            DownloadSpeedBytesPerSec = seconds > 0 ? (long)(received / seconds) : 0;
            DownloadTimeSeconds = (int)seconds;
            RemainingTimeSeconds = DownloadSpeedBytesPerSec > 0 && total > received ? (int)((total - received) / DownloadSpeedBytesPerSec) : 0;
        }
    }

    public class FileDownloadCompletedEventArgs : EventArgs
    {
        public object userToken { get; }
        /// <summary>The error text, or null when the download did not fail (frmMain reads it as a String).</summary>
        public string ErrorMessage { get; }
        public bool Cancelled { get; }

        internal FileDownloadCompletedEventArgs(object token, string errorMessage, bool cancelled)
        {
            userToken = token;
            ErrorMessage = errorMessage;
            Cancelled = cancelled;
        }
    }
}
