using System;
using System.IO;

namespace CloudDownloadService
{
    /// <summary>
    /// A request for the cloud objects under one key prefix (GetUriPath), each downloaded to GetLocalPath under
    /// DestinationBasePath.
    /// </summary>
    public abstract class CloudLinkRequest
    {
        public string DestinationBasePath;

        internal abstract string GetUriPath();

        internal virtual string GetLocalPath(string objectKey)
        {
            return Path.Combine(DestinationBasePath ?? "", objectKey ?? "");
        }

        /// <summary>Whether the listed object belongs to this request: the game XML files by default.</summary>
        internal virtual bool Selects(string objectKey)
        {
            return objectKey.EndsWith(".xml", StringComparison.OrdinalIgnoreCase);
        }
    }
}
