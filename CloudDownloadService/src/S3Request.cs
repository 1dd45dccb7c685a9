using NFLDownloadFileAsync;
using System;
using System.IO;
using System.Threading;

namespace CloudDownloadService
{
    /// <summary>
    /// One object of the cloud store (ObjectKey in the bucket) to download to DownloadLocation for the link request
    /// that found it. ProgressUpdated passes the downloader's progress and completion event args.
    /// </summary>
    public class S3Request
    {
        public CloudLinkRequest SourceLinkRequest { get; }
        public string ObjectKey { get; }
        public string DownloadLocation { get; }
        public string FileName => Path.GetFileName(DownloadLocation);
        /// <summary>The camera id in a video file name ("0003" in "G58001_P01234_0003_000_04500.mp4").</summary>
        public string AngleName => FileName.Length >= 18 ? FileName.Substring(14, 4) : "";
        public bool IsCancelled { get; internal set; }
        public bool IsDownloaded { get; internal set; }
        public int LastProgress { get; internal set; }

        public event EventHandler ProgressUpdated;

        private DownloadFileAsyncExtended mDownloader;

        internal S3Request(CloudLinkRequest sourceLinkRequest, string objectKey)
        {
            SourceLinkRequest = sourceLinkRequest;
            ObjectKey = objectKey;
            DownloadLocation = sourceLinkRequest.GetLocalPath(objectKey);
        }

        /// <summary>Downloads the object from url and returns when the download has ended.</summary>
        internal void Download(string url, System.ComponentModel.ISynchronizeInvoke syncObject)
        {
            using (var tDone = new ManualResetEvent(false))
            {
                mDownloader = new DownloadFileAsyncExtended { SynchronizingObject = syncObject };
                mDownloader.DownloadProgressChanged += (s, e) =>
                {
                    LastProgress = e.ProgressPercentage;
                    ProgressUpdated?.Invoke(this, e);
                };
                mDownloader.DownloadCompleted += (s, e) =>
                {
                    IsCancelled |= e.Cancelled;
                    IsDownloaded = e.ErrorMessage == null && !e.Cancelled;
                    if (IsDownloaded) LastProgress = 100;
                    ProgressUpdated?.Invoke(this, e);
                    tDone.Set();
                };
                if (IsCancelled) return;
                mDownloader.DowloadFileAsync(url, DownloadLocation, this, true);
                tDone.WaitOne();
            }
        }

        internal void Cancel()
        {
            IsCancelled = true;
            mDownloader?.CancelAsync();
        }
    }
}
