// Stands in for the CalmeTiaAnywhere REST API that CalmeTia reads (CalmeTiaAnywhere/API.vb):
// GET /CalmeTiaAnywhere/api/GameVideo/<method>?league=...&..., answered in the XML that API.vb parses (data contract
// namespaces, arrays of string/int for GetSeasons and GetWeeks), from the tab-separated tables under
// data/anywhere/<league>/: clubs, games, plays (with the players on the field), stats (one row per statistic of a
// play) and players. The current-week XML is the plain file data/anywhere/currentweek.xml.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using System.Xml.Linq;

namespace HttpStandIn
{
    static partial class Server
    {
        /// <summary>
        /// Answers GameVideo requests by the method name after the path prefix, rereading the
        /// league's tab-separated tables on each request and replying with unformatted XML in the
        /// models or arrays namespace; an unknown method returns false. A league name that is not
        /// only letters and digits becomes empty, which leaves every table empty. AnywhereQuery
        /// parses the raw URL itself, and AnywhereData joins each play to its game's fields.
        /// AnywhereSearch walks the plays in date, start time, game key and sequence order, skips a
        /// play at the first criterion it fails, and gives one result per matching statistic.
        /// </summary>
        static readonly XNamespace AnywhereModels = "http://schemas.datacontract.org/2004/07/CalmeTiaAnywhereAPI.Models";
        static readonly XNamespace AnywhereArrays = "http://schemas.microsoft.com/2003/10/Serialization/Arrays";

        [PathPrefix("CalmeTiaAnywhere/api/GameVideo/")]
        static bool AnywhereGameVideo(HttpListenerContext context, string path)
        {
            var query = AnywhereQuery(context.Request.RawUrl);
            Func<string, string> q = name => query.TryGetValue(name, out var value) ? value : "";
            var league = q("league");
            if (!Regex.IsMatch(league, "^[A-Za-z0-9]+$")) league = "";
            var data = new AnywhereData(league);
            XElement reply;
            switch (path.Substring("CalmeTiaAnywhere/api/GameVideo/".Length).ToLowerInvariant())
            {
                case "getclubs":
                    reply = AnywhereArray("Club", data.Clubs.Select(c => AnywhereElement("Club",
                        "Club_Id", c["Club_Id"], "Club_Name", c["City"] + " " + c["Name"], "Conference", c["Conference"], "Division", c["Division"])));
                    break;
                case "getgames":
                    var clubCode = data.Clubs.Where(c => c["Club_Id"] == q("clubId")).Select(c => c["Code"]).FirstOrDefault();
                    reply = AnywhereArray("Game", data.Games
                        .Where(g => g["Season"] == q("season") && (clubCode == null || g["HomeClubCode"] == clubCode || g["VisitClubCode"] == clubCode))
                        .Select(g => AnywhereElement("Game", "Gamekey", g["Gamekey"], "Season", g["Season"], "Season_Type", g["Season_Type"], "Week", g["Week"],
                            "Game_Date", g["Game_Date"] + "T00:00:00", "HomeClubCityName", g["HomeClubCityName"], "VisitClubCityName", g["VisitClubCityName"],
                            "HomeClubName", g["HomeClubName"], "VisitClubName", g["VisitClubName"], "HomeClubCode", g["HomeClubCode"], "VisitClubCode", g["VisitClubCode"],
                            "HomeScore", g["HomeScore"], "VisitScore", g["VisitScore"], "StartTime", g["StartTime"], "StartTimeET", g["StartTimeET"])));
                    break;
                case "getgameroster":
                    reply = AnywhereArray("GameRoster", data.Games.Where(g => g["Gamekey"] == q("gameKey")).Select(g =>
                    {
                        var onField = data.Plays.Where(p => p["Gamekey"] == g["Gamekey"] && p["PlayId"] == q("playId"))
                            .SelectMany(p => p["OnField"].Split(',')).ToList();
                        var roster = data.Players.Where(p => p["ClubCode"] == g["HomeClubCode"] || p["ClubCode"] == g["VisitClubCode"]).ToList();
                        var gameRoster = AnywhereElement("GameRoster", "HomeClubCode", g["HomeClubCode"], "HomeClub", g["HomeClubCityName"],
                            "VisitClubCode", g["VisitClubCode"], "VisitClub", g["VisitClubCityName"]);
                        // The players sit in wrapper elements, which GameRoster.FromXml reads in a second pass.
                        gameRoster.Add(new XElement(AnywhereModels + "RosterPlayers", roster.Select(p => AnywhereElement("RosterPlayer", "GameKey", g["Gamekey"],
                                "ClubCityName", data.Club(p["ClubCode"])["City"], "Name", p["Name"], "JerseyNumber", p["JerseyNumber"], "Position", p["Position"], "Status", p["Status"]))),
                            new XElement(AnywhereModels + "PlayerParticipationPlayers", roster.Where(p => onField.Contains(p["PlayerId"])).Select(p =>
                                AnywhereElement("PlayerParticipationPlayer", "GameKey", g["Gamekey"], "ClubCode", p["ClubCode"], "UniformNumber", p["JerseyNumber"]))));
                        return gameRoster;
                    }));
                    break;
                case "selectplays":
                    reply = AnywhereArray("Play", data.Plays.Where(p => p["Gamekey"] == q("gameKey") && (q("playId") == "-1" || q("playId") == "" || p["PlayId"] == q("playId")))
                        .Select(AnywherePlay));
                    break;
                case "selectplaysmultiplegames":
                    // The two lists pair up: the n-th game key goes with the n-th play id.
                    var gameKeys = q("gameKey").Split(',');
                    var playIds = q("playId").Split(',');
                    reply = AnywhereArray("Play", gameKeys.Zip(playIds, (gameKey, playId) => data.Plays.FirstOrDefault(p => p["Gamekey"] == gameKey && p["PlayId"] == playId))
                        .Where(p => p != null).Select(AnywherePlay));
                    break;
                case "getseasons":
                    reply = new XElement(AnywhereArrays + "ArrayOfstring",
                        data.Games.Select(g => g["Season"]).Distinct().OrderByDescending(s => s).Select(s => new XElement(AnywhereArrays + "string", s)));
                    break;
                case "getweeks":
                    reply = new XElement(AnywhereArrays + "ArrayOfint", data.Games
                        .Where(g => g["Season"] == q("season") && string.Equals(g["Season_Type"], q("seasonType"), StringComparison.OrdinalIgnoreCase))
                        .Select(g => int.Parse(g["Week"])).Distinct().OrderBy(w => w).Select(w => new XElement(AnywhereArrays + "int", w)));
                    break;
                case "getplayerbyname":
                    reply = AnywhereArray("Player", data.Players
                        .Where(p => p["Nickname"].StartsWith(q("nickname"), StringComparison.OrdinalIgnoreCase) && p["Lastname"].StartsWith(q("lastname"), StringComparison.OrdinalIgnoreCase))
                        .Select(p => AnywhereElement("Player", "Nickname", p["Nickname"], "Lastname", p["Lastname"], "SchoolName", p["SchoolName"],
                            "Birthdate", p["Birthdate"] + "T00:00:00", "gsisPlayer_id", p["PlayerId"])));
                    break;
                case "getplaysearch":
                case "getplaysbyplayer":
                    reply = AnywhereArray("PlaySearchResult", AnywhereSearch(data, q));
                    break;
                default:
                    return false;
            }
            Reply(context, 200, "application/xml", reply.ToString(SaveOptions.DisableFormatting));
            return true;
        }

        /// <summary>The plays that match every criterion of GetPlaySearch / GetPlaysByPlayer, one row per statistic of the play
        /// that fits the statistic criteria (one row with no statistic when none is asked for and the play has none), in game and
        /// play order. A list criterion holding "0" (ALL) and a range whose From is -1 (or left out) do not filter; a range
        /// may run either way (the red-zone yard lines 20 to 0).</summary>
        static IEnumerable<XElement> AnywhereSearch(AnywhereData data, Func<string, string> q)
        {
            Func<string, List<string>> list = name => q(name) == "" || q(name).Split(',').Contains("0") ? null : q(name).Split(',').ToList();
            Func<string, int?> bound = name => int.TryParse(q(name), out var value) && value != -1 ? value : (int?)null;
            Func<string, string, int, bool> inRange = (from, to, value) =>
            {
                int? low = bound(from), high = bound(to);
                if (low == null) return true;
                if (high == null) return value >= low;
                return value >= Math.Min(low.Value, high.Value) && value <= Math.Max(low.Value, high.Value);
            };
            Func<string, int> number = text => int.TryParse(text, out var value) ? value : 0;
            Func<string, int> seconds = clock => clock.Contains(':') ? number(clock.Split(':')[0]) * 60 + number(clock.Split(':')[1]) : int.MaxValue;

            var seasons = list("season");
            var weeks = list("week");
            var quarters = list("quarter");
            var downs = list("down");
            var statIds = list("statId");
            var ppPlayers = list("playerIdPP");
            var seasonType = q("seasonType") == "0" ? "" : q("seasonType");
            var clubId = bound("clubId") ?? 0;
            // The clubs the play is about: the one club asked for, or those of the conference and division asked for.
            var clubs = data.Clubs.Where(c => (clubId <= 0 || c["Club_Id"] == clubId.ToString())
                && (q("conference") == "" || string.Equals(c["Conference"], q("conference"), StringComparison.OrdinalIgnoreCase))
                && (q("division") == "" || string.Equals(c["Division"], q("division"), StringComparison.OrdinalIgnoreCase)))
                .Select(c => c["Code"]).ToList();
            // The description is a LIKE pattern: '%' stands for any text, '_' for one character.
            var description = new Regex(Regex.Escape(q("playDescription")).Replace("%", ".*").Replace("_", "."), RegexOptions.IgnoreCase);
            var statFilter = statIds != null || q("playerId") != "";
            var kicks = new[] { "Kickoff", "KickoffReturn", "Punt", "PuntReturn", "PAT", "PATRush", "FieldGoal", "FieldGoalRush" };

            var results = new List<XElement>();
            var playCount = 0;
            foreach (var play in data.Plays.OrderBy(p => p["Game_Date"]).ThenBy(p => p["StartTime"]).ThenBy(p => number(p["Gamekey"])).ThenBy(p => number(p["Sequence"])))
            {
                var defense = play["PossessionTeam"] == play["HomeClubCode"] ? play["VisitClubCode"] : play["HomeClubCode"];
                var isKick = kicks.Contains(play["PlayTypeHome"]);
                // The play type (videoType): 1 the clubs on offense, 2 the clubs on defense, 3 kicks.
                var videoType = isKick ? 3 : q("videoType") == "2" ? 2 : 1;
                var onField = play["OnField"].Split(',');
                var yardLine = play["YardLine"].Split(' ');
                // The yard line as the distance to the goal line the offense is heading for: "RVH 25" for RVH is 75.
                var toGoal = yardLine.Length < 2 ? number(yardLine[0]) : yardLine[0] == play["PossessionTeam"] ? 100 - number(yardLine[1]) : number(yardLine[1]);
                if (!(seasons == null || seasons.Contains(play["Season"]))
                    || !(seasonType == "" || string.Equals(play["Season_Type"], seasonType, StringComparison.OrdinalIgnoreCase))
                    || !(weeks == null || weeks.Select(number).Contains(number(play["Week"])))
                    || !(quarters == null || quarters.Contains(play["Quarter"]))
                    || !(downs == null || downs.Contains(number(play["Down"]).ToString()))
                    || !(q("videoType") == "1" ? !isKick && clubs.Contains(play["PossessionTeam"])
                        : q("videoType") == "2" ? !isKick && clubs.Contains(defense)
                        : q("videoType") == "3" ? isKick && (clubs.Contains(play["HomeClubCode"]) || clubs.Contains(play["VisitClubCode"]))
                        : clubs.Contains(play["HomeClubCode"]) || clubs.Contains(play["VisitClubCode"]))
                    || !inRange("yardsToGoFrom", "yardsToGoTo", number(play["YardsToGo"]))
                    || !inRange("yardlineFrom", "yardlineTo", toGoal)
                    || seconds(play["ClockTime"]) > seconds(q("timeRemaining"))
                    || !description.IsMatch(play["PlayDescription"])
                    || !(ppPlayers == null
                        || (q("doNotPPSearch") == "True" ? !ppPlayers.Any(onField.Contains)
                            : q("doOrPPSearch") == "True" ? ppPlayers.Any(onField.Contains) : ppPlayers.All(onField.Contains))))
                    continue;

                var stats = data.Stats.Where(s => s["Gamekey"] == play["Gamekey"] && s["PlayId"] == play["PlayId"]
                    && (!statFilter || ((statIds == null || statIds.Contains(s["StatId"])) && (q("playerId") == "" || s["PlayerId"] == q("playerId"))
                        && inRange("statYardsFrom", "statYardsTo", number(s["Yards"]))))).ToList();
                if (statFilter && stats.Count == 0) continue;
                if (bound("numberOfItems") > 0 && playCount == bound("numberOfItems")) break;
                playCount++;

                foreach (var stat in stats.Count > 0 ? stats : new List<Dictionary<string, string>> { null })
                {
                    var player = stat == null ? null : data.Players.FirstOrDefault(p => p["PlayerId"] == stat["PlayerId"]);
                    results.Add(AnywhereElement("PlaySearchResult", "Gamekey", play["Gamekey"], "Playid", play["PlayId"], "Sequence", play["Sequence"],
                        "playdescription", play["PlayDescription"], "videotype", videoType, "stplaytypedescription", stat?["Description"] ?? "",
                        "orderby", results.Count + 1, "club_city_name", data.Club(stat?["ClubCode"] ?? play["PossessionTeam"])["City"],
                        "name", player?["Name"] ?? "", "playerid", stat?["PlayerId"] ?? "", "position", player?["Position"] ?? "",
                        "yards", stat?["Yards"] ?? "0", "statid", stat?["StatId"] ?? "0", "Season", play["Season"], "Season_Type", play["Season_Type"],
                        "Week", play["Week"], "ClockTime", play["ClockTime"], "PrePlayByPlay", play["PrePlayByPlay"], "PossessionTeam", play["PossessionTeam"],
                        "Down", play["Down"], "YardsToGo", play["YardsToGo"], "YardLine", play["YardLine"], "Quarter", play["Quarter"],
                        "HomeClub", play["HomeClubCode"], "VisitClub", play["VisitClubCode"], "HomeClubName", play["HomeClubName"], "VisitClubName", play["VisitClubName"],
                        "TimeOfDay", play["TimeOfDay"], "GameDate", play["Game_Date"], "GameStartTime", play["StartTime"], "GameStartTimeET", play["StartTimeET"]));
                }
            }
            return results;
        }

        static XElement AnywherePlay(Dictionary<string, string> p)
        {
            return AnywhereElement("Play", "GameKey", p["Gamekey"], "Season", p["Season"], "Season_Type", p["Season_Type"], "Week", p["Week"],
                "PlayId", p["PlayId"], "Sequence", p["Sequence"], "ClockTime", p["ClockTime"], "PrePlayByPlay", p["PrePlayByPlay"],
                "PossessionTeam", p["PossessionTeam"], "Down", p["Down"], "YardsToGo", p["YardsToGo"], "YardLine", p["YardLine"], "Quarter", p["Quarter"],
                "PlayDescription", p["PlayDescription"], "HomeClub", p["HomeClubCode"], "VisitClub", p["VisitClubCode"], "HomeClubName", p["HomeClubName"],
                "VisitClubName", p["VisitClubName"], "TimeOfDay", p["TimeOfDay"], "GameStartTime", p["StartTime"], "GameStartTimeET", p["StartTimeET"],
                "GameDate", p["Game_Date"]);
        }

        static XElement AnywhereArray(string name, IEnumerable<XElement> items)
        {
            return new XElement(AnywhereModels + ("ArrayOf" + name), new XAttribute(XNamespace.Xmlns + "i", "http://www.w3.org/2001/XMLSchema-instance"), items);
        }

        /// <summary>An element of the models namespace with one child element per name/value pair.</summary>
        static XElement AnywhereElement(string name, params object[] namesAndValues)
        {
            var element = new XElement(AnywhereModels + name);
            for (var i = 0; i < namesAndValues.Length; i += 2)
                element.Add(new XElement(AnywhereModels + (string)namesAndValues[i], namesAndValues[i + 1]));
            return element;
        }

        /// <summary>The query of a request. API.vb puts the values in unescaped (String.Format), so a '%' wildcard of a play
        /// description arrives as it was typed ("run%deep"): only the escapes that the URI itself adds for characters it cannot
        /// carry (spaces, quotes, '%' before non-hex text) are decoded, and a '%' before letters or digits stays as it is.</summary>
        static Dictionary<string, string> AnywhereQuery(string rawUrl)
        {
            var result = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            var start = rawUrl.IndexOf('?');
            if (start < 0) return result;
            foreach (var pair in rawUrl.Substring(start + 1).Split('&'))
            {
                var equals = pair.IndexOf('=');
                var value = equals < 0 ? "" : Regex.Replace(pair.Substring(equals + 1), "%([0-9A-Fa-f]{2})", m =>
                {
                    var c = (char)Convert.ToInt32(m.Groups[1].Value, 16);
                    return c < 0x80 && !char.IsLetterOrDigit(c) ? c.ToString() : m.Value;
                });
                result[equals < 0 ? pair : pair.Substring(0, equals)] = value;
            }
            return result;
        }

        /// <summary>The tables of one league, read on each request; plays carry the fields of their game, games and players the
        /// names of their clubs.</summary>
        class AnywhereData
        {
            public readonly List<Dictionary<string, string>> Clubs, Games, Plays, Stats, Players;

            public AnywhereData(string league)
            {
                Clubs = Table(league, "clubs");
                Games = Table(league, "games");
                Stats = Table(league, "stats");
                Players = Table(league, "players");
                foreach (var game in Games)
                    foreach (var side in new[] { "Home", "Visit" })
                    {
                        game[side + "ClubCityName"] = Club(game[side + "ClubCode"])["City"];
                        game[side + "ClubName"] = Club(game[side + "ClubCode"])["Name"];
                    }
                foreach (var player in Players)
                    player["Name"] = player["Nickname"].Substring(0, 1) + "." + player["Lastname"];
                Plays = Table(league, "plays").Join(Games, p => p["Gamekey"], g => g["Gamekey"],
                    (p, g) => g.Concat(p).GroupBy(kv => kv.Key).ToDictionary(kv => kv.Key, kv => kv.Last().Value)).ToList();
            }

            public Dictionary<string, string> Club(string code)
            {
                return Clubs.FirstOrDefault(c => c["Code"] == code) ?? new Dictionary<string, string> { ["City"] = "", ["Name"] = "" };
            }

            static List<Dictionary<string, string>> Table(string league, string name)
            {
                var file = LocalPath($"anywhere/{league}/{name}.tsv");
                if (league == "" || !File.Exists(file)) return new List<Dictionary<string, string>>();
                var lines = File.ReadAllLines(file, Encoding.UTF8).Where(l => l.Length > 0).Select(l => l.Split('\t')).ToList();
                return lines.Skip(1).Select(cells => lines[0].Select((column, i) => new { column, value = i < cells.Length ? cells[i] : "" })
                    .ToDictionary(c => c.column, c => c.value)).ToList();
            }
        }
    }
}
