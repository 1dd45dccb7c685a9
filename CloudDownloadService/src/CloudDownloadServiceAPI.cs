/*
 * Runs the downloads on one background worker thread fed by two queues of link requests. Queue
 * adds a request and signals mWake. Work takes game XML requests before video requests, lists the
 * matching object keys through FindObjects, and turns each key into an S3Request that Download
 * fetches one at a time. Callers and the worker share the queues, the pending downloads and the
 * current request under mLock, and each change raises ItemDownloadListChanged with the remaining
 * count. StartService starts the worker and KillService ends it, while StartCleanupThread runs a
 * second thread that deletes old files from every folder a request has named.
 */
using CloudDownloadService.AWS;
using CloudDownloadService.Util;
using IdentityModel.OidcClient;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Configuration;
using System.IO;
using System.Linq;
using System.Net;
using System.Threading;
using System.Xml.Linq;

[assembly: System.Runtime.CompilerServices.InternalsVisibleTo("CloudDownloadService.Tests")]

namespace CloudDownloadService
{
    /// <summary>
    /// The cloud download service: signs in, keeps the queues of link requests (game XML first, then video),
    /// lists each request's objects in the cloud store (S3 path-style addressing: store URL / bucket / key) and
    /// downloads them one at a time to their local paths, skipping what is already there or queued.
    /// </summary>
    public static class CloudDownloadServiceAPI
    {
        /// <summary>The cloud store (appSettings CloudStoreURL and CloudBucketName); the default is the HTTP stand-in.</summary>
        internal static string StoreUrl = ConfigurationManager.AppSettings["CloudStoreURL"] ?? "http://127.0.0.1:8089/cloud";
        internal static string BucketName = ConfigurationManager.AppSettings["CloudBucketName"] ?? "media";
        /// <summary>
        /// Cleanup deletes a file only when its last write is more than CleanupFileAge ago, and it
        /// rescans every CleanupInterval unless woken sooner.
        /// </summary>
        internal static TimeSpan CleanupFileAge = TimeSpan.FromDays(7);
        internal static TimeSpan CleanupInterval = TimeSpan.FromMinutes(10);

        /// <summary>Set to the main form, so that download progress is reported on its thread.</summary>
        public static ISynchronizeInvoke syncObject;

        public static event EventHandler<CloudDownloadEventArgs> ItemDownloadListChanged;
        public static event EventHandler<string> LoggingIntoOKTA;
        public static event EventHandler CloseOKTAWindow;

        /// <summary>
        /// Guards the queues, mDownloads, mDownloadFolders, mCurrent, mCurrentLink and the two
        /// thread fields between callers, the worker and the cleanup thread.
        /// </summary>
        private static readonly object mLock = new object();
        private static readonly List<CloudLinkRequest> mXmlQueue = new List<CloudLinkRequest>();
        private static readonly List<CloudLinkRequest> mMediaQueue = new List<CloudLinkRequest>();
        private static readonly List<S3Request> mDownloads = new List<S3Request>();
        /// <summary>
        /// Holds every DestinationBasePath that has been queued; no method here removes entries, so
        /// Cleanup keeps scanning them.
        /// </summary>
        private static readonly HashSet<string> mDownloadFolders = new HashSet<string>();
        /// <summary>
        /// mCurrent is the download in progress and mCurrentLink the request being listed; while
        /// set, each counts as queued, and Work clears both after every step.
        /// </summary>
        private static S3Request mCurrent;
        private static CloudLinkRequest mCurrentLink;
        private static ServiceStatus mStatus = ServiceStatus.NotStarted;
        private static Func<List<string>> mProtectedFilesFunction;
        private static Thread mWorker;
        private static Thread mCleanupThread;
        /// <summary>
        /// One Set releases one WaitOne, and a Set with no waiter is kept until the next wait, so a
        /// request queued while the worker is busy is not missed.
        /// </summary>
        private static readonly AutoResetEvent mWake = new AutoResetEvent(false);
        private static readonly AutoResetEvent mCleanupWake = new AutoResetEvent(false);

        public static void StartService()
        {
            lock (mLock)
            {
                // Without a store URL and bucket no worker is started and the status stays
                // NotConfigured.
                if (string.IsNullOrEmpty(StoreUrl) || string.IsNullOrEmpty(BucketName))
                {
                    mStatus = ServiceStatus.NotConfigured;
                    return;
                }
                mStatus = ServiceStatus.Running;
                // A second StartService while the worker runs only sets the status; once
                // KillService has cleared mWorker, a new thread is started.
                if (mWorker == null)
                {
                    mWorker = new Thread(Work) { IsBackground = true, Name = "CloudDownloadService" };
                    mWorker.Start();
                }
            }
            SYRITRALogging.Info("Cloud download service started");
        }

        public static void KillService()
        {
            lock (mLock)
            {
                if (mStatus == ServiceStatus.Running) mStatus = ServiceStatus.Closed;
                // Work leaves its loop once mWorker no longer names its own thread, and it checks
                // this only between steps, so the cancel below shortens a running download.
                mWorker = null;
                mCurrent?.Cancel();
            }
            // Wakes a worker parked in WaitOne so it sees the cleared mWorker and exits.
            mWake.Set();
            SYRITRALogging.Info("Cloud download service stopped");
        }

        public static ServiceStatus GetServiceStatus()
        {
            return mStatus;
        }

        public static ApiGatewayStatus GetAPIGatewayStatus()
        {
            try
            {
                // Asks for a listing of zero keys, so the call only tests whether the store
                // replies.
                var tRequest = WebRequest.Create(ObjectUrl("") + "?list-type=2&max-keys=0");
                tRequest.Timeout = 5000;
                tRequest.GetResponse().Close();
            }
            catch (WebException ex) when (ex.Response != null)
            {
                // An HTTP error status still means the store answered, so it counts as OK; only
                // failures without a response, such as the 5000 ms timeout, give NoResonse.
                ex.Response.Close();
            }
            catch (Exception ex)
            {
                SYRITRALogging.Warn("Cloud store does not answer", ex);
                return ApiGatewayStatus.NoResonse;
            }
            return ApiGatewayStatus.OK;
        }

        public static LoginResult GetLoginResult()
        {
            return AmazonAuthentication.LastLoginResult;
        }

        public static void UserClosedOKTAWindow()
        {
            AmazonAuthentication.mUserClosedOKTAWindow = true;
        }

        public static void SetProtectedFilesFunction(Func<List<string>> protectedFilesFunction)
        {
            mProtectedFilesFunction = protectedFilesFunction;
        }

        public static void QueueXmlDownload(string league, string season, string seasonType, string week, string destinationBasePath)
        {
            QueueXmlDownload(league, season, seasonType, week, "", destinationBasePath);
        }

        public static void QueueXmlDownload(string league, string season, string seasonType, string week, string game, string destinationBasePath)
        {
            Queue(mXmlQueue, new XmlLinkRequest { League = league, Season = season, SeasonType = seasonType, Week = week, Game = game, DestinationBasePath = destinationBasePath });
        }

        public static void QueueDownload(string league, string season, string seasonType, string week, int gameKey, int playId, string destinationBasePath, string[] items)
        {
            Queue(mMediaQueue, new MediaLinkRequest
            {
                League = league, Season = season, SeasonType = seasonType, Week = week, GameKey = gameKey, PlayID = playId,
                Items = items, DestinationBasePath = destinationBasePath
            });
        }

        private static void Queue(List<CloudLinkRequest> queue, CloudLinkRequest request)
        {
            lock (mLock)
            {
                queue.Add(request);
                // The destination stays registered for Cleanup even if the request is later
                // cancelled.
                mDownloadFolders.Add(request.DestinationBasePath);
            }
            mWake.Set();
        }

        public static bool PlayIsQueued(int playId)
        {
            lock (mLock)
            {
                // Checks the media queue, the request being listed and the source of every pending
                // and current download; OfType drops the null entries and the XML requests.
                return mMediaQueue.Concat(new[] { mCurrentLink }).Concat(mDownloads.Concat(new[] { mCurrent }).Where(r => r != null).Select(r => r.SourceLinkRequest))
                                  .OfType<MediaLinkRequest>().Any(r => r.PlayID == playId);
            }
        }

        public static int DownloadQueueCount()
        {
            lock (mLock)
            {
                // mCurrent and mCurrentLink count as one item each; a listed request's objects
                // count separately once they reach mDownloads.
                return mXmlQueue.Count + mMediaQueue.Count + mDownloads.Count + (mCurrent != null ? 1 : 0) + (mCurrentLink != null ? 1 : 0);
            }
        }

        /// <summary>Cancels the downloads of one play, or of all plays and game XML when playId is -1.</summary>
        public static void CancelAllDownloads(int playId)
        {
            // An XML request has no PlayID, so it matches only when playId is -1. For example,
            // playId 42 removes the media requests for play 42 and leaves every XML request.
            Func<CloudLinkRequest, bool> tMatches = r => playId == -1 || (r as MediaLinkRequest)?.PlayID == playId;
            lock (mLock)
            {
                mXmlQueue.RemoveAll(r => tMatches(r));
                mMediaQueue.RemoveAll(r => tMatches(r));
                // ToList copies the matches first, so removing from mDownloads does not disturb
                // the enumeration.
                foreach (var tRequest in mDownloads.Where(r => tMatches(r.SourceLinkRequest)).ToList())
                {
                    tRequest.Cancel();
                    mDownloads.Remove(tRequest);
                }
                // The current download is only cancelled, not removed; Work clears mCurrent when
                // Download returns.
                if (mCurrent != null && tMatches(mCurrent.SourceLinkRequest)) mCurrent.Cancel();
            }
            RaiseListChanged(null);
        }

        public static void ClearDownloadQueues()
        {
            lock (mLock)
            {
                mXmlQueue.Clear();
                mMediaQueue.Clear();
                // Nothing is cancelled here, so the current download and the request being listed
                // run to their end.
                mDownloads.Clear();
            }
            RaiseListChanged(null);
        }

        private static void RaiseListChanged(S3Request request)
        {
            // DownloadQueueCount takes mLock itself; handlers run on whichever thread made the
            // change.
            ItemDownloadListChanged?.Invoke(null, new CloudDownloadEventArgs(request, DownloadQueueCount()));
        }

        private static string ObjectUrl(string objectKey)
        {
            // Each key segment is escaped on its own, so the slashes remain path separators. For
            // example, key "a/b c.xml" becomes store/bucket/a/b%20c.xml, and an empty key gives
            // the bucket URL ending in a slash.
            return StoreUrl.TrimEnd('/') + "/" + BucketName + "/" + string.Join("/", objectKey.Split('/').Select(Uri.EscapeDataString));
        }

        private static void Work()
        {
            var tThread = Thread.CurrentThread;
            while (mWorker == tThread)
            {
                CloudLinkRequest tLink = null;
                lock (mLock)
                {
                    // Video requests are listed only when the XML queue is empty.
                    var tQueue = mXmlQueue.Count > 0 ? mXmlQueue : mMediaQueue;
                    if (tQueue.Count > 0)
                    {
                        // Setting mCurrentLink under the lock keeps the request visible to
                        // PlayIsQueued and DownloadQueueCount while it is out of both queues.
                        tLink = mCurrentLink = tQueue[0];
                        tQueue.RemoveAt(0);
                    }
                    else
                    {
                        // Downloads start only when no link request waits, and those for XML
                        // requests go first; with an empty list mCurrent is null and Remove does
                        // nothing.
                        mCurrent = mDownloads.FirstOrDefault(r => r.SourceLinkRequest is XmlLinkRequest) ?? mDownloads.FirstOrDefault();
                        mDownloads.Remove(mCurrent);
                    }
                }
                try
                {
                    // With no link and no download, the worker sleeps until Queue or KillService
                    // signals mWake.
                    if (tLink != null)
                        FindObjects(tLink);
                    else if (mCurrent != null)
                        Download(mCurrent);
                    else
                        mWake.WaitOne();
                }
                catch (Exception ex)
                {
                    // The failure is logged and the loop moves on; the failed request is not
                    // retried.
                    SYRITRALogging.Error("Cloud download failed", ex);
                }
                lock (mLock)
                {
                    // Clearing here also covers a step that threw before clearing its own field.
                    mCurrent = null;
                    mCurrentLink = null;
                }
            }
        }

        /// <summary>Lists the objects under the request's path and queues those it selects that are not there or queued.</summary>
        private static void FindObjects(CloudLinkRequest request)
        {
            // Sign-in runs before a listing only while no login result exists.
            if (AmazonAuthentication.LastLoginResult == null) AmazonAuthentication.SignIn();

            var tList = new WebClient().DownloadString(ObjectUrl("") + "?list-type=2&prefix=" + Uri.EscapeDataString(request.GetUriPath()));
            // Keys are taken from every element named Key, whatever its namespace, then filtered
            // by the request's Selects.
            var tKeys = XDocument.Parse(tList).Descendants().Where(e => e.Name.LocalName == "Key").Select(e => e.Value).Where(request.Selects);
            lock (mLock)
            {
                foreach (var tKey in tKeys)
                {
                    var tRequest = new S3Request(request, tKey);
                    // A file already on disk is not fetched again, and an XML request records it
                    // as a result; a location that is already pending or current is skipped, so no
                    // file is queued twice.
                    if (File.Exists(tRequest.DownloadLocation))
                        (request as XmlLinkRequest)?.ResultXmlFiles.Add(tRequest.DownloadLocation);
                    else if (!mDownloads.Concat(new[] { mCurrent }).Any(r => r?.DownloadLocation == tRequest.DownloadLocation))
                        mDownloads.Add(tRequest);
                }
                mCurrentLink = null;
            }
            RaiseListChanged(null);
        }

        private static void Download(S3Request request)
        {
            // Blocks until the downloader reports completion; progress events go through
            // syncObject.
            request.Download(ObjectUrl(request.ObjectKey), syncObject);
            // Only a download that ended without error or cancel is added to the XML results.
            if (request.IsDownloaded) (request.SourceLinkRequest as XmlLinkRequest)?.ResultXmlFiles.Add(request.DownloadLocation);
            lock (mLock) mCurrent = null;
            RaiseListChanged(request);
        }

        public static void StartCleanupThread()
        {
            lock (mLock)
            {
                // At most one cleanup thread runs; a second call does nothing while one is set.
                if (mCleanupThread != null) return;
                mCleanupThread = new Thread(Cleanup) { IsBackground = true, Name = "CloudDownloadService cleanup" };
                mCleanupThread.Start();
            }
        }

        public static void KillCleanupThread()
        {
            lock (mLock) mCleanupThread = null;
            // Wakes the waiting thread at once, so it sees the cleared field instead of sleeping
            // out the interval.
            mCleanupWake.Set();
        }

        /// <summary>Removes downloaded files older than CleanupFileAge, except the protected files and those being downloaded.</summary>
        private static void Cleanup()
        {
            var tThread = Thread.CurrentThread;
            while (mCleanupThread == tThread)
            {
                try
                {
                    // The protected list holds file names, which are compared with each file's
                    // name without its folder.
                    var tProtected = mProtectedFilesFunction?.Invoke() ?? new List<string>();
                    string[] tFolders;
                    // The folder list is copied under the lock, so the disk scan runs without
                    // holding it.
                    lock (mLock) tFolders = mDownloadFolders.Where(Directory.Exists).ToArray();
                    foreach (var tFolder in tFolders)
                    {
                        foreach (var tFile in Directory.GetFiles(tFolder, "*", SearchOption.AllDirectories))
                        {
                            // With the 7-day age, a file last written 8 days ago is deleted and
                            // one written 6 days ago stays, unless it is protected or a pending or
                            // current download targets it.
                            if (DateTime.Now - File.GetLastWriteTime(tFile) > CleanupFileAge && !tProtected.Contains(Path.GetFileName(tFile)) && !IsQueued(tFile))
                                File.Delete(tFile);
                        }
                        SYRITRALogging.Debug($"Cleanup: {IOHelpers.GetTotalSpaceInFolder(tFolder)} bytes in {tFolder}");
                    }
                }
                catch (Exception ex)
                {
                    // A failure in one folder ends the whole pass, and the folders after it wait
                    // for the next one.
                    SYRITRALogging.Error("Cleanup failed", ex);
                }
                mCleanupWake.WaitOne(CleanupInterval);
            }
        }

        private static bool IsQueued(string file)
        {
            // Full paths are compared so a relative and an absolute form of the same file match.
            lock (mLock) return mDownloads.Concat(new[] { mCurrent }).Any(r => r != null && Path.GetFullPath(r.DownloadLocation) == Path.GetFullPath(file));
        }
    }
}
