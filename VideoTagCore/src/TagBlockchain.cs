using System.Collections.Generic;
using System.IO;
using System.Linq;
using Newtonsoft.Json;
using VideoTagCore.Util;

namespace VideoTagCore
{
    /// <summary>
    /// The append-only chain of tag blocks of one game. Its JSON form is the plain array of blocks.
    /// </summary>
    public class TagBlockchain : List<TagBlock>
    {
        public TagBlockchain()
        {
        }

        public TagBlockchain(IEnumerable<TagBlock> blocks) : base(blocks)
        {
        }

        [JsonIgnore]
        public int GameKey { get; set; }

        public static TagBlockchain FromJson(string json)
        {
            return JsonConvert.DeserializeObject<TagBlockchain>(json);
        }

        /// <summary>
        /// Loads the chain saved for the game under path, or an empty chain when none was saved.
        /// </summary>
        public static TagBlockchain GetLocalBlockchain(int gameKey, string path)
        {
            string file = FileSystemUtil.GetLocalInjuryBlockchainFile(gameKey.ToString(), path);
            TagBlockchain blockchain = File.Exists(file) ? FromJson(File.ReadAllText(file)) : new TagBlockchain();
            blockchain.GameKey = gameKey;
            return blockchain;
        }

        /// <summary>
        /// Merges this chain with another; see InjuryBlockchainHelpers.SyncBlockchains.
        /// </summary>
        public void SyncBlockchains(TagBlockchain other)
        {
            InjuryBlockchainHelpers.SyncBlockchains(this, other);
        }

        /// <summary>
        /// True when the first block starts the chain ("0") and every other block links to the
        /// hash of the block before it.
        /// </summary>
        public bool ValidateBlockchain()
        {
            for (int i = 0; i < Count; i++)
            {
                if (this[i].PreviousHash != (i == 0 ? "0" : this[i - 1].Hash()))
                {
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// The tags added, of one type (None: all types); those a Delete block removed are marked Deleted.
        /// </summary>
        public VideoTagCollection GetTagsByType(VideoTagType videoTagType)
        {
            var deleted = new HashSet<System.Guid>(this.Where(x => x.Operation == BlockOperation.Delete && x.TargetGuid.HasValue).Select(x => x.TargetGuid.Value));
            var tags = new VideoTagCollection();
            foreach (TagBlock block in this.Where(x => x.Operation == BlockOperation.Add))
            {
                if (videoTagType == VideoTagType.None || block.TagType == videoTagType)
                {
                    VideoTag tag = block.TagType == VideoTagType.Play ? (VideoTag)new PlayTag(block) : new InjuryTag(block);
                    tag.Deleted = deleted.Contains(block.TagBlockGuid);
                    tags.Add(tag);
                }
            }
            return tags;
        }
    }

    /// <summary>
    /// The chain as the database (the tag service) last held it.
    /// </summary>
    public class DatabaseTagBlockchain : TagBlockchain
    {
        public DatabaseTagBlockchain(TagBlockchain blockchain) : base(blockchain)
        {
            GameKey = blockchain.GameKey;
        }

        /// <summary>
        /// True when the chain holds blocks the database has not confirmed yet.
        /// </summary>
        public bool RequiresSyncTo
        {
            get { return this.Any(x => !x.IsConfirmed); }
        }
    }
}
