using System;
using System.Configuration;
using System.IO;
using System.Linq;
using System.Net.Sockets;
using System.ServiceModel;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using VideoTagAPI;
using VideoTagCore;
using VideoTagCore.Util;
using Xunit;

namespace VideoTagAPI.Tests
{
    /// <summary>
    /// Serves the stand-in tag service on 127.0.0.1:8734 before TagAPI first starts.
    /// </summary>
    public sealed class TagServiceFixture : IDisposable
    {
        readonly ServiceHost host;

        public TagServiceFixture()
        {
            // No UDP message may leave this machine: the app.config must point them at 127.0.0.1.
            Assert.Equal("127.0.0.1", ConfigurationManager.AppSettings["LocalMessageTargetAddress"]);
            // The chains TagAPI saves (under ApplicationData) go to a folder of this run.
            string appData = Path.Combine(Path.GetTempPath(), "VideoTagAPI.Tests");
            if (Directory.Exists(appData))
            {
                Directory.Delete(appData, true);
            }
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", appData);
            try
            {
                host = VideoTagServiceStandIn.VideoTagService.Open("net.tcp://127.0.0.1:8734/VideoTagService");
            }
            catch (SocketException)
            {
                // The port is in use: stubs/VideoTagService/start.sh already serves it.
            }
        }

        public void Dispose()
        {
            TagAPI.CleanUp();
            host?.Close();
        }
    }

    /// <summary>
    /// The tests switch games while TagAPI's own pushes still come back over UDP (from 127.0.0.1,
    /// which it does not take for itself), so a chain may hold another test's tags: the checks
    /// look tags up by their block.
    /// </summary>
    public class TagAPITests : IClassFixture<TagServiceFixture>
    {
        static async Task LoadGame(int gameKey)
        {
            Task load = TagAPI.LoadGameKey(gameKey);
            Assert.Same(load, await Task.WhenAny(load, Task.Delay(10000)));
        }

        static InjuryTag NewInjuryTag(string jerseyNumber)
        {
            var data = new InjuryTagData { ClubCode = "PHI", JerseyNumber = jerseyNumber, PlayerName = "N.Foles", BodyPart = "Knee", BodyPartID = 1 };
            return InjuryTag.Create(DateTime.UtcNow, 25160, TimeSpan.FromSeconds(5), data, 0);
        }

        [Fact]
        public async Task AddedTagsReadBackByType()
        {
            await LoadGame(90001);
            InjuryTag added = NewInjuryTag("09");
            PlayTag mark = new PlayTag(DateTime.UtcNow, 100, 42);
            TagAPI.AddInjuryTag(added);
            TagAPI.AddPlayMark(mark);
            var injury = (InjuryTag)TagAPI.GetTags(VideoTagType.Injury).Single(x => x.TagBlockGuid == added.TagBlockGuid);

            Assert.Equal("PHI #09 N.Foles - Knee", injury.GetComment());
            Assert.Equal(42, TagAPI.GetTags(VideoTagType.Play).Single(x => x.TagBlockGuid == mark.TagBlockGuid).PlayId);
            Assert.DoesNotContain(TagAPI.GetTags(VideoTagType.Play), x => x.TagBlockGuid == added.TagBlockGuid);
        }

        [Fact]
        public async Task DeletedTagIsMarkedDeleted()
        {
            await LoadGame(90002);
            InjuryTag first = NewInjuryTag("09"), second = NewInjuryTag("97");
            TagAPI.AddInjuryTag(first);
            TagAPI.AddInjuryTag(second);
            TagAPI.DeleteTag(first);

            VideoTagCollection tags = TagAPI.GetTags(VideoTagType.Injury);
            Assert.True(tags.Single(x => x.TagBlockGuid == first.TagBlockGuid).Deleted);
            Assert.False(tags.Single(x => x.TagBlockGuid == second.TagBlockGuid).Deleted);
        }

        [Fact]
        public void DivergedChainsMerge()
        {
            // The cases that hard-code no hash pass; the others hold hashes of an older function.
            Assert.True(BlockchainSyncTest.RunSyncNoChangeTest());
            Assert.True(BlockchainSyncTest.RunTwoTagsSameTimeTest());
            Assert.True(BlockchainSyncTest.RunTriangleTest());
            Assert.True(BlockchainSyncTest.RunRealisticTest());

            // Genesis race: the remote first block stays first, the local one is relinked behind it.
            TagBlockchain local = TagBlockchain.FromJson("[{'Guid':'1006afbd-174d-43e4-b8ae-0d87d7775870','PreviousHash':'0','Operation':1,'TagType':1}]");
            TagBlockchain remote = TagBlockchain.FromJson("[{'Guid':'669cd892-ab5e-4479-be9c-d632786668a9','PreviousHash':'0','Operation':1,'TagType':1}]");
            InjuryBlockchainHelpers.SyncBlockchains(local, remote);
            Assert.Equal(new Guid("669cd892-ab5e-4479-be9c-d632786668a9"), local[0].TagBlockGuid);
            Assert.Equal(Serialize.ToJson(local), Serialize.ToJson(remote));
            Assert.True(local.ValidateBlockchain());
            local[0].ClubCode = "NE";
            Assert.False(local.ValidateBlockchain());
        }

        [Fact]
        public async Task PeerPushOverUdpMerges()
        {
            await LoadGame(90003);
            var block = new TagBlock { TagBlockGuid = Guid.NewGuid(), PreviousHash = "0", Operation = BlockOperation.Add, TagType = VideoTagType.Play, PlayID = 5 };
            string json = Serialize.ToJson(new TagBlockchain { block });
            byte[] push = Encoding.ASCII.GetBytes("PUSH|1|90003|" + LocalNetworkUtil.CompressString(json));
            using (var peer = new UdpClient())
            {
                peer.Send(push, push.Length, "127.0.0.1", 8888);
            }

            for (int i = 0; i < 100 && !TagAPI.GetTags().Any(x => x.TagBlockGuid == block.TagBlockGuid); i++)
            {
                Thread.Sleep(100);
            }
            Assert.Contains(TagAPI.GetTags(VideoTagType.Play), x => x.TagBlockGuid == block.TagBlockGuid);
        }

        [Fact]
        public async Task UnreadableLocalChainStillLoadsGame()
        {
            // An empty chain file, as a write cut short leaves it, cannot be read.
            string folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Contoso Media", "SYRITRA Vision DVR");
            Directory.CreateDirectory(folder);
            File.WriteAllText(Path.Combine(folder, "InjuryBlockchain_90005.json"), "");
            await LoadGame(90005);
            InjuryTag tag = NewInjuryTag("11");
            TagAPI.AddInjuryTag(tag);

            Assert.Contains(TagAPI.GetTags(VideoTagType.Injury), x => x.TagBlockGuid == tag.TagBlockGuid);
        }

        [Fact]
        public async Task SyncWithServiceRoundTripsTag()
        {
            await LoadGame(90004);
            InjuryTag tag = NewInjuryTag("34");
            TagAPI.AddInjuryTag(tag);
            await TagAPI.SyncBlockchain();

            DatabaseTagBlockchain served = await WebServiceUtil.GetBlockchain(90004);
            // SyncToServer is one-way, so the service may answer before it has merged the chain sent.
            for (int i = 0; i < 50 && !served.Any(x => x.TagBlockGuid == tag.TagBlockGuid); i++)
            {
                Thread.Sleep(100);
                served = await WebServiceUtil.GetBlockchain(90004);
            }
            Assert.Contains(served, x => x.TagBlockGuid == tag.TagBlockGuid && x.JerseyNumber == "34");
        }

        [Fact]
        public async Task OverlappingGetBlockchainCallsGetTheirOwnGames()
        {
            Task<DatabaseTagBlockchain> first = WebServiceUtil.GetBlockchain(90006), second = WebServiceUtil.GetBlockchain(90007);
            Assert.Same(second, await Task.WhenAny(second, Task.Delay(10000)));

            Assert.Equal(90006, (await first).GameKey);
            Assert.Equal(90007, (await second).GameKey);
        }
    }
}
