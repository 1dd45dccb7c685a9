using System;
using System.Security.Cryptography;
using System.Text;
using Newtonsoft.Json;

namespace VideoTagCore
{
    /// <summary>
    /// What a block does to the chain. Oper_Create is the name the older chains used for Add.
    /// </summary>
    public enum BlockOperation
    {
        Delete = 0,
        Add = 1,
        Oper_Create = Add
    }

    public enum VideoTagType
    {
        None = 0,
        Injury = 1,
        Play = 2
    }

    /// <summary>
    /// One entry of a game's tag chain, in the JSON form the service and the peers exchange.
    /// </summary>
    public class TagBlock
    {
        [JsonProperty("Guid")]
        public Guid TagBlockGuid { get; set; }

        public string PreviousHash { get; set; }

        public BlockOperation Operation { get; set; }

        public VideoTagType TagType { get; set; }

        public DateTime TimeOfDay { get; set; }

        [JsonProperty("PTS")]
        public long PresentationTimeStamp { get; set; }

        [JsonProperty("Timecode")]
        public long SmpteTimecodeTicks { get; set; }

        /// <summary>
        /// The block a Delete block removes.
        /// </summary>
        public Guid? TargetGuid { get; set; }

        public string ClubCode { get; set; }

        public string JerseyNumber { get; set; }

        public string PlayerName { get; set; }

        public string BodyPart { get; set; }

        public string OriginatingIP { get; set; }

        public int? PlayID { get; set; }

        public int? BodyPartID { get; set; }

        public string GSISPlayerID { get; set; }

        /// <summary>
        /// True once the block is known to the database (or came from a peer); never sent.
        /// </summary>
        [JsonIgnore]
        public bool IsConfirmed { get; set; }

        /// <summary>
        /// SHA-1 (40 lower-case hex digits) of the block's fields. The play ID is left out, since it
        /// is updated after the block joined the chain.
        /// </summary>
        public string Hash()
        {
            string fields = string.Join("|", TagBlockGuid, PreviousHash, (int)Operation, (int)TagType, TimeOfDay.Ticks, PresentationTimeStamp, SmpteTimecodeTicks,
                TargetGuid, ClubCode, JerseyNumber, PlayerName, BodyPart, OriginatingIP, BodyPartID, GSISPlayerID);
            using (SHA1 sha1 = SHA1.Create())
            {
                return BitConverter.ToString(sha1.ComputeHash(Encoding.UTF8.GetBytes(fields))).Replace("-", "").ToLowerInvariant();
            }
        }
    }
}
