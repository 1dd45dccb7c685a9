using System;
using System.Linq;

namespace CloudDownloadService
{
    /// <summary>
    /// The video files of one play: in the week's folder, the files of game GameKey whose names hold the play
    /// id (characters 9 to 13, five digits) and one of Items (characters 14 to 28, "_camera_chunk_bitrate",
    /// e.g. "_0003_000_04500"), as the callers read FileName.
    /// </summary>
    public class MediaLinkRequest : CloudLinkRequest
    {
        public string League;
        public string Season;
        public string SeasonType;
        public string Week;
        public int GameKey;
        public int PlayID;
        public string[] Items = new string[0];
        /// <summary>Taken from the game folder ("Home vs Visit") of the files found.</summary>
        public string HomeClubName;
        public string VisitClubName;

        internal override string GetUriPath()
        {
            return $"{League}/{Season}/{SeasonType}/{Week}/";
        }

        internal override bool Selects(string objectKey)
        {
            var tFileName = objectKey.Substring(objectKey.LastIndexOf('/') + 1);
            return tFileName.Length >= 28 && tFileName.StartsWith("G" + GameKey) &&
                   tFileName.Substring(8, 5) == PlayID.ToString("00000") && Items.Contains(tFileName.Substring(13, 15));
        }

        internal override string GetLocalPath(string objectKey)
        {
            var tParts = objectKey.Split('/');
            var tGameFolder = tParts[tParts.Length - 2];
            var tClubs = tGameFolder.Split(new[] { " vs " }, StringSplitOptions.None);
            if (tClubs.Length == 2)
            {
                HomeClubName = tClubs[0];
                VisitClubName = tClubs[1];
            }
            return $"{DestinationBasePath}/{League}/{Season}/{SeasonType}/{Week}/{tGameFolder}/{tParts[tParts.Length - 1]}";
        }
    }
}
