using System.Collections.Generic;
using System.Linq;

namespace VideoTagCore.Util
{
    public static class InjuryBlockchainHelpers
    {
        /// <summary>
        /// Merges two chains of one game; both end up holding the same blocks. The remote chain's
        /// blocks keep their order and links; the local blocks it lacks follow in their own order,
        /// each relinked to the hash of the block now in front of it.
        /// </summary>
        public static void SyncBlockchains(TagBlockchain localBlockchain, TagBlockchain remoteBlockchain)
        {
            var merged = new List<TagBlock>(remoteBlockchain);
            foreach (TagBlock block in localBlockchain)
            {
                if (!merged.Any(x => x.TagBlockGuid == block.TagBlockGuid))
                {
                    block.PreviousHash = merged.Count > 0 ? merged.Last().Hash() : "0";
                    merged.Add(block);
                }
            }

            localBlockchain.Clear();
            localBlockchain.AddRange(merged);
            remoteBlockchain.Clear();
            remoteBlockchain.AddRange(merged);
        }
    }
}
