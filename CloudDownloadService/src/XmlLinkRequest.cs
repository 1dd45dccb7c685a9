/*
 * Cloud request for XML files addressed by league, season, season type and optional week and game,
 * building the remote prefix and local file paths from those fields.
 */
using System.Collections.Generic;

namespace CloudDownloadService
{
    public class XmlLinkRequest : CloudLinkRequest
    {
        public string League;
        public string Season;
        public string SeasonType;
        public string Week;
        public string Game;
        public List<string> ResultXmlFiles = new List<string>();

        internal override string GetUriPath()
        {
            // The most specific path wins: Game set gives five segments, else Week gives four,
            // else three; e.g. League L, Season S, SeasonType T, Week 3 and no Game give L/S/T/3.
            return !string.IsNullOrEmpty(Game) ? $"{League}/{Season}/{SeasonType}/{Week}/{Game}" :
                                               !string.IsNullOrEmpty(Week) ? $"{League}/{Season}/{SeasonType}/{Week}" :
                                                                          $"{League}/{Season}/{SeasonType}";
        }

        internal override string GetLocalPath(string objectKey)
        {
            // Empty keys fall back to the base class mapping.
            if (string.IsNullOrEmpty(objectKey)) return base.GetLocalPath(objectKey);

            var tParts = objectKey.Split('/');
            var tFileName = tParts[tParts.Length - 1];
            var tGameFolder = tParts[tParts.Length - 2];
            // Key "a/b/c/f.xml" with Week empty gives week folder b, game folder c and file f.xml.
            var tWeekFolder = !string.IsNullOrEmpty(Week) || tParts.Length < 3 ? Week : tParts[tParts.Length - 3];

            // The last two key segments are used, plus the week segment before them when Week is
            // empty; the other folders come from this request's fields.
            return $"{DestinationBasePath}/{League}/{Season}/{SeasonType}/{tWeekFolder}/{tGameFolder}/{tFileName}";
        }
    }
}
