using System;
using System.Collections.Generic;

namespace VideoTagCore
{
    /// <summary>
    /// A tag on a game's video, as the callers see one block of the chain.
    /// </summary>
    public abstract class VideoTag
    {
        protected VideoTag(DateTime timeOfDay, long presentationTimeStamp, int playId)
        {
            TimeOfDay = timeOfDay;
            PresentationTimeStamp = presentationTimeStamp;
            PlayId = playId;
        }

        /// <summary>
        /// The block of the chain that holds this tag (empty until the tag is added).
        /// </summary>
        public Guid TagBlockGuid { get; set; }

        /// <summary>
        /// True when a Delete block of the chain removed this tag.
        /// </summary>
        public bool Deleted { get; set; }

        public DateTime TimeOfDay { get; private set; }

        public long PresentationTimeStamp { get; private set; }

        public int PlayId { get; private set; }

        public void UpdatePlayId(int playId)
        {
            PlayId = playId;
        }
    }

    public class InjuryTag : VideoTag
    {
        InjuryTag(DateTime timeOfDay, long presentationTimeStamp, TimeSpan smpteTimecode, int playId) : base(timeOfDay, presentationTimeStamp, playId)
        {
            SmpteTimecode = smpteTimecode;
        }

        internal InjuryTag(TagBlock block) : this(block.TimeOfDay, block.PresentationTimeStamp, new TimeSpan(block.SmpteTimecodeTicks), block.PlayID ?? 0)
        {
            TagBlockGuid = block.TagBlockGuid;
            ClubCode = block.ClubCode;
            JerseyNumber = block.JerseyNumber;
            PlayerName = block.PlayerName;
            BodyPart = block.BodyPart;
            BodyPartID = block.BodyPartID ?? 0;
            GSISPlayerID = block.GSISPlayerID;
        }

        public TimeSpan SmpteTimecode { get; private set; }

        public string ClubCode { get; private set; }

        public string JerseyNumber { get; private set; }

        public string PlayerName { get; private set; }

        public string BodyPart { get; private set; }

        public int BodyPartID { get; private set; }

        public string GSISPlayerID { get; private set; }

        public static InjuryTag Create(DateTime timeOfDay, long presentationTimeStamp, TimeSpan smpteTimecode, InjuryTagData injuryTagData, int playId)
        {
            return new InjuryTag(timeOfDay, presentationTimeStamp, smpteTimecode, playId)
            {
                ClubCode = injuryTagData.ClubCode,
                JerseyNumber = injuryTagData.JerseyNumber,
                PlayerName = injuryTagData.PlayerName,
                BodyPart = injuryTagData.BodyPart,
                BodyPartID = injuryTagData.BodyPartID,
                GSISPlayerID = injuryTagData.GSISPlayerID
            };
        }

        /// <summary>
        /// The tag's name, in the form the tag editor shows (InjuryTagData.ToString).
        /// </summary>
        public string GetComment()
        {
            return new InjuryTagData { ClubCode = ClubCode, JerseyNumber = JerseyNumber, PlayerName = PlayerName, BodyPart = BodyPart }.ToString();
        }
    }

    /// <summary>
    /// A mark of a play on the video.
    /// </summary>
    public class PlayTag : VideoTag
    {
        public PlayTag(DateTime timeOfDay, long presentationTimeStamp, int playId) : base(timeOfDay, presentationTimeStamp, playId)
        {
        }

        internal PlayTag(TagBlock block) : this(block.TimeOfDay, block.PresentationTimeStamp, block.PlayID ?? 0)
        {
            TagBlockGuid = block.TagBlockGuid;
        }
    }

    public class VideoTagCollection : List<VideoTag>
    {
    }

    /// <summary>
    /// What the tag editor read from the typed text: club, jersey, player and body part.
    /// </summary>
    public class InjuryTagData
    {
        const string BodyPartSeparator = " - ";

        public string ClubCode { get; set; }

        public string JerseyNumber { get; set; }

        public string PlayerName { get; set; }

        public string GSISPlayerID { get; set; }

        public string BodyPart { get; set; }

        public int BodyPartID { get; set; }

        /// <summary>
        /// For example "PHI #09 N.Foles - Knee"; parts not known yet are left out.
        /// </summary>
        public override string ToString()
        {
            string text = ClubCode;
            if (!string.IsNullOrEmpty(JerseyNumber))
            {
                text += " #" + JerseyNumber;
            }
            if (!string.IsNullOrEmpty(PlayerName))
            {
                text += " " + PlayerName;
            }
            if (!string.IsNullOrEmpty(BodyPart))
            {
                text += BodyPartSeparator + BodyPart;
            }
            return text;
        }

        /// <summary>
        /// Turns a tag name made by ToString back into the short form typed in the tag editor
        /// (club, jersey, first letter of the body part): "PHI #09 N.Foles - Knee" gives "PHI09K".
        /// Any other text is returned as it is.
        /// </summary>
        public static string ShortTextFromText(string text)
        {
            string[] words = text.Split(' ');
            if (words.Length < 2 || !words[1].StartsWith("#"))
            {
                return text;
            }
            int bodyPartIndex = text.IndexOf(BodyPartSeparator);
            string bodyPart = bodyPartIndex < 0 ? "" : text.Substring(bodyPartIndex + BodyPartSeparator.Length, 1);
            return words[0] + words[1].Substring(1) + bodyPart;
        }
    }
}
