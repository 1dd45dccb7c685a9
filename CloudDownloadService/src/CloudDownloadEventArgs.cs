using System;

namespace CloudDownloadService
{
    /// <summary>Raised when the download list changes: Request is the download that changed, if one did.</summary>
    public class CloudDownloadEventArgs : EventArgs
    {
        public S3Request Request { get; }
        public int RemainingDownloads { get; }

        public CloudDownloadEventArgs(S3Request request, int remainingDownloads)
        {
            Request = request;
            RemainingDownloads = remainingDownloads;
        }
    }
}
