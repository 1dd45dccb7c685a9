using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using CloudDownloadService;
using Xunit;

namespace CloudDownloadService.Tests
{
    /// <summary>Runs against the HTTP stand-in (stubs/HttpStandIn/start.sh), which serves data/cloud/media/NFL/2023/REG/05.</summary>
    public class CloudDownloadServiceAPITests : IDisposable
    {
        /// <summary>
        /// Subfolder under the destination where the tests expect the week 05 game files; the
        /// trailing slash lets LocalFile append a file name by plain concatenation.
        /// </summary>
        private const string GameFolder = "NFL/2023/REG/05/KC vs DEN/";
        /// <summary>
        /// A new folder name per test instance, so tests never see each other's files; Dispose
        /// deletes it.
        /// </summary>
        private readonly string mDestination = Path.Combine(Path.GetTempPath(), "CloudDownloadServiceTests_" + Guid.NewGuid().ToString("N"));
        /// <summary>
        /// Filled from the event handler under a lock, because the event can be raised from a
        /// thread other than the test's.
        /// </summary>
        private readonly List<S3Request> mDownloaded = new List<S3Request>();

        /// <summary>
        /// Resets the shared static state first, since a service or queue left over from an earlier
        /// test would otherwise add its downloads to this test's list.
        /// </summary>
        public CloudDownloadServiceAPITests()
        {
            CloudDownloadServiceAPI.KillService();
            CloudDownloadServiceAPI.ClearDownloadQueues();
            CloudDownloadServiceAPI.ItemDownloadListChanged += OnListChanged;
        }

        /// <summary>
        /// Unsubscribes before killing the service, so a download still finishing during teardown
        /// is not recorded; then it resets like the constructor and removes the test's folder.
        /// </summary>
        public void Dispose()
        {
            CloudDownloadServiceAPI.ItemDownloadListChanged -= OnListChanged;
            CloudDownloadServiceAPI.KillService();
            CloudDownloadServiceAPI.ClearDownloadQueues();
            if (Directory.Exists(mDestination)) Directory.Delete(mDestination, true);
        }

        private void OnListChanged(object sender, CloudDownloadEventArgs e)
        {
            if (e.Request != null) lock (mDownloaded) mDownloaded.Add(e.Request);
        }

        /// <summary>
        /// Expected local path of a game file: destination, then GameFolder, then the name.
        /// LocalFile("x") gives a path whose folder is the game folder.
        /// </summary>
        private string LocalFile(string name) => Path.Combine(mDestination, GameFolder + name);

        /// <summary>
        /// Polls every 50 ms for up to 20 seconds; the final Assert turns a timeout into a failure
        /// that shows the remaining count, instead of later asserts failing on missing files.
        /// </summary>
        private static void WaitUntilQueueEmpty()
        {
            var tClock = Stopwatch.StartNew();
            while (CloudDownloadServiceAPI.DownloadQueueCount() > 0 && tClock.Elapsed < TimeSpan.FromSeconds(20)) Thread.Sleep(50);
            Assert.Equal(0, CloudDownloadServiceAPI.DownloadQueueCount());
        }

        [Fact]
        public void QueuedGameXmlAndVideo_AreDownloadedXmlFirst()
        {
            // The video is queued before the XML, yet the test expects the XML to arrive first, so
            // the service has to fetch the game XML ahead of videos whatever the queue order.
            CloudDownloadServiceAPI.QueueDownload("NFL", "2023", "REG", "05", 58001, 1234, mDestination, new[] { "_0003_000_04500" });
            CloudDownloadServiceAPI.QueueXmlDownload("NFL", "2023", "REG", "05", mDestination);
            // Play 1234 counts as queued until its video is downloaded; the check after the run
            // expects false.
            Assert.True(CloudDownloadServiceAPI.PlayIsQueued(1234));
            CloudDownloadServiceAPI.StartService();
            WaitUntilQueueEmpty();

            // Only the one clip suffix given to QueueDownload is fetched; the later File.Exists
            // check on a _0004 name confirms no other suffix was downloaded.
            Assert.Equal(new[] { "G58001_20231008_v3.xml", "G58001_P01234_0003_000_04500.mp4" }, mDownloaded.Select(r => r.FileName));
            Assert.All(mDownloaded, r => Assert.True(r.IsDownloaded && r.LastProgress == 100));
            // The XML request's source is an XmlLinkRequest whose ResultXmlFiles lists the single
            // local path written under GameFolder.
            Assert.Equal(LocalFile("G58001_20231008_v3.xml"), ((XmlLinkRequest)mDownloaded[0].SourceLinkRequest).ResultXmlFiles.Single());
            Assert.Contains("GameKey=\"58001\"", File.ReadAllText(LocalFile("G58001_20231008_v3.xml")));
            Assert.True(File.Exists(LocalFile("G58001_P01234_0003_000_04500.mp4")));
            Assert.False(File.Exists(LocalFile("G58001_P01234_0004_000_04500.mp4")));
            // The media request carries the visiting club, DEN for the "KC vs DEN" game folder.
            Assert.Equal("DEN", ((MediaLinkRequest)mDownloaded[1].SourceLinkRequest).VisitClubName);
            Assert.False(CloudDownloadServiceAPI.PlayIsQueued(1234));
            Assert.NotNull(CloudDownloadServiceAPI.GetLoginResult());
        }

        /// <summary>
        /// The local copy exists before the service starts, so no download is reported, and the
        /// text still reading "local copy" shows the file was not overwritten.
        /// </summary>
        [Fact]
        public void FilePresentLocally_IsNotDownloadedAgain()
        {
            Directory.CreateDirectory(Path.GetDirectoryName(LocalFile("x")));
            File.WriteAllText(LocalFile("G58001_20231008_v3.xml"), "local copy");
            CloudDownloadServiceAPI.StartService();
            // Unlike the other tests, this overload also names the game folder, and it queues onto
            // a service that is already running.
            CloudDownloadServiceAPI.QueueXmlDownload("NFL", "2023", "REG", "05", "KC vs DEN", mDestination);
            WaitUntilQueueEmpty();

            Assert.Empty(mDownloaded);
            Assert.Equal("local copy", File.ReadAllText(LocalFile("G58001_20231008_v3.xml")));
        }

        [Fact]
        public void SeasonXml_IsFiledUnderItsWeek()
        {
            // An empty week asks for the season's XML; the game file is still expected under week
            // 05's game folder.
            CloudDownloadServiceAPI.QueueXmlDownload("NFL", "2023", "REG", "", mDestination);
            CloudDownloadServiceAPI.StartService();
            WaitUntilQueueEmpty();

            Assert.True(File.Exists(LocalFile("G58001_20231008_v3.xml")));
        }

        [Fact]
        public void Cancel_RemovesOnePlayOrEverything()
        {
            CloudDownloadServiceAPI.QueueDownload("NFL", "2023", "REG", "05", 58001, 1234, mDestination, new[] { "_0003_000_04500" });
            CloudDownloadServiceAPI.QueueDownload("NFL", "2023", "REG", "05", 58001, 77, mDestination, new[] { "_0003_000_04500" });
            CloudDownloadServiceAPI.QueueXmlDownload("NFL", "2023", "REG", "05", mDestination);
            // Two plays and one XML request make three queue entries.
            Assert.Equal(3, CloudDownloadServiceAPI.DownloadQueueCount());

            // Cancelling play 1234 removes only its entry, leaving play 77 and the XML.
            CloudDownloadServiceAPI.CancelAllDownloads(1234);
            Assert.False(CloudDownloadServiceAPI.PlayIsQueued(1234));
            Assert.True(CloudDownloadServiceAPI.PlayIsQueued(77));
            Assert.Equal(2, CloudDownloadServiceAPI.DownloadQueueCount());

            // -1 cancels everything; ClearDownloadQueues then empties whatever remains, bringing
            // the count to 0.
            CloudDownloadServiceAPI.CancelAllDownloads(-1);
            CloudDownloadServiceAPI.ClearDownloadQueues();
            Assert.Equal(0, CloudDownloadServiceAPI.DownloadQueueCount());
            // The test never creates the destination folder itself, so its absence after 300 ms of
            // running shows nothing was downloaded.
            CloudDownloadServiceAPI.StartService();
            Thread.Sleep(300);
            Assert.False(Directory.Exists(mDestination));
        }

        [Fact]
        public void Status_FollowsStartKillAndSettings()
        {
            CloudDownloadServiceAPI.StartService();
            Assert.Equal(ServiceStatus.Running, CloudDownloadServiceAPI.GetServiceStatus());
            Assert.Equal(ApiGatewayStatus.OK, CloudDownloadServiceAPI.GetAPIGatewayStatus());
            CloudDownloadServiceAPI.KillService();
            Assert.Equal(ServiceStatus.Closed, CloudDownloadServiceAPI.GetServiceStatus());

            // StoreUrl is static and shared by all tests, so the original is saved here and
            // restored in finally even when an assert fails.
            var tStoreUrl = CloudDownloadServiceAPI.StoreUrl;
            try
            {
                // Port 1 on the loopback address is expected to have no listener, so the gateway
                // check gets no answer and reports NoResonse.
                CloudDownloadServiceAPI.StoreUrl = "http://127.0.0.1:1/cloud";
                Assert.Equal(ApiGatewayStatus.NoResonse, CloudDownloadServiceAPI.GetAPIGatewayStatus());
                // An empty StoreUrl leaves the service NotConfigured even after StartService.
                CloudDownloadServiceAPI.StoreUrl = "";
                CloudDownloadServiceAPI.StartService();
                Assert.Equal(ServiceStatus.NotConfigured, CloudDownloadServiceAPI.GetServiceStatus());
            }
            finally
            {
                CloudDownloadServiceAPI.StoreUrl = tStoreUrl;
            }
        }
    }
}
