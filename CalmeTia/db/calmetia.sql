-- CalmeTia's own databases for PostgreSQL: the league database (connections named after the
-- league, "NFL" or "SYRITRA") and the officiating database ("OfficialDB"), with the procedures
-- that CalmeTia calls (Form1's Team, Search and Officiating tabs, frmRoster), each a function
-- of the same name. Served to SqlClient by stubs/SqlServerStandIn: result sets are the rows of a
-- table function. Loaded after JalnoTra/db/jalnotra.sql, whose users and leagues it extends.
-- List parameters are comma lists as the lists send them; "0" is the list's ALL entry.

CREATE TABLE clubs (club_id int PRIMARY KEY, club_code text NOT NULL, club_name text NOT NULL, club_city_name text NOT NULL);

CREATE TABLE games (
	gamekey int PRIMARY KEY, season int NOT NULL, season_type text NOT NULL, week int NOT NULL,
	home_club_id int NOT NULL REFERENCES clubs, visit_club_id int NOT NULL REFERENCES clubs, game_date date NOT NULL);

-- 2 Field Goal, 3 Free Kick, 4 Kickoff, 5 Pass, 6 Punt, 7 Run, 8/9/10 Extra Point Kick/Pass/Run.
CREATE TABLE play_types (play_type_id int PRIMARY KEY, name text NOT NULL, is_kick boolean NOT NULL);

-- yardline_number is signed from the team in possession: own side negative, opponent's side positive.
CREATE TABLE plays (
	gamekey int NOT NULL REFERENCES games, playid int NOT NULL, sequence numeric(12,6) NOT NULL, quarter int,
	clock_time text, possession_club_id int REFERENCES clubs, down int, yards_to_go int, yardline text,
	yardline_number int, play_type_id int REFERENCES play_types, pre_play_by_play text, play_description text,
	PRIMARY KEY (gamekey, playid));

CREATE TABLE players (player_id text PRIMARY KEY, name text NOT NULL, position text NOT NULL, jersey_number text);

CREATE TABLE play_stats (
	gamekey int NOT NULL, playid int NOT NULL, stat_id int NOT NULL, player_id text REFERENCES players,
	club_id int REFERENCES clubs, yards int NOT NULL DEFAULT 0, FOREIGN KEY (gamekey, playid) REFERENCES plays);

CREATE TABLE officials (official_id int PRIMARY KEY, name text NOT NULL, position text NOT NULL);

CREATE TABLE game_officials (gamekey int NOT NULL REFERENCES games, official_id int NOT NULL REFERENCES officials);

-- One official's grade of one play: a foul (or none) and the grade CC, PC, NC, IC, IJ or IM.
CREATE TABLE graded_plays (
	gamekey int NOT NULL, playid int NOT NULL, official_id int NOT NULL REFERENCES officials, foul_code text,
	foul_club_id int REFERENCES clubs, player_id text REFERENCES players, grade text NOT NULL, play_remarks text,
	FOREIGN KEY (gamekey, playid) REFERENCES plays);

-- True when the list is empty or ALL ("0"), or holds the value.
CREATE FUNCTION in_list(list text, value text) RETURNS boolean LANGUAGE sql IMMUTABLE AS
$$ SELECT coalesce(list, '') IN ('', '0') OR value = ANY (string_to_array(replace(list, ' ', ''), ',')) $$;

-- A signed yard line as a distance from the own goal line (own 20 is 20, opponent's 20 is 80).
CREATE FUNCTION field_position(yardline int) RETURNS int LANGUAGE sql IMMUTABLE AS
$$ SELECT CASE WHEN yardline < 0 THEN -yardline ELSE 100 - yardline END $$;

CREATE VIEW v_plays AS
	SELECT p.*, g.season, g.season_type, g.week, g.game_date, g.home_club_id, g.visit_club_id,
		h.club_code AS home_code, h.club_name AS home_name, h.club_city_name AS home_city,
		v.club_code AS visit_code, v.club_name AS visit_name, v.club_city_name AS visit_city,
		pc.club_code AS possession_code, t.name AS play_type_name, coalesce(t.is_kick, false) AS is_kick
	FROM plays p JOIN games g USING (gamekey) JOIN clubs h ON h.club_id = g.home_club_id
		JOIN clubs v ON v.club_id = g.visit_club_id LEFT JOIN clubs pc ON pc.club_id = p.possession_club_id
		LEFT JOIN play_types t USING (play_type_id);

-- League database

CREATE FUNCTION p_getseason() RETURNS TABLE ("Season" int) LANGUAGE sql AS
$$ SELECT DISTINCT g.season FROM games g ORDER BY 1 DESC $$;

CREATE FUNCTION p_getclub() RETURNS TABLE ("Club_Id" int, "Club_Name" text) LANGUAGE sql AS
$$ SELECT c.club_id, c.club_name FROM clubs c ORDER BY c.club_name $$;

-- The season's games of one club, home or away, in date order.
CREATE FUNCTION p_getgames(season text, clubid int) RETURNS TABLE ("Gamekey" int, "Season" int, "Season_Type" text,
	"Week" int, "HomeClubName" text, "VisitClubName" text, "HomeClubCityName" text, "VisitClubCityName" text, "Game_Date" text)
LANGUAGE sql AS $$
	SELECT g.gamekey, g.season, g.season_type, g.week, h.club_name, v.club_name, h.club_city_name, v.club_city_name,
		to_char(g.game_date, 'MM/DD/YYYY')
	FROM games g JOIN clubs h ON h.club_id = g.home_club_id JOIN clubs v ON v.club_id = g.visit_club_id
	WHERE g.season::text = p_getgames.season AND clubid IN (g.home_club_id, g.visit_club_id)
	ORDER BY g.game_date, g.gamekey $$;

-- One play with its game.
CREATE FUNCTION p_selectplays(gamekey int, playid int) RETURNS TABLE ("Gamekey" int, "PlayId" int, "Season" int,
	"Season_Type" text, "Week" int, "HomeClub" text, "VisitClub" text, "HomeClubName" text, "VisitClubName" text,
	"Quarter" int, "ClockTime" text, "PossessionTeam" text, "Down" int, "YardsToGo" int, "YardLine" text,
	"PlayDescription" text, "PrePlayByPlay" text, "Sequence" numeric)
LANGUAGE sql AS $$
	SELECT p.gamekey, p.playid, p.season, p.season_type, p.week, p.home_code, p.visit_code, p.home_name, p.visit_name,
		p.quarter, p.clock_time, p.possession_code, p.down, p.yards_to_go, p.yardline, p.play_description,
		p.pre_play_by_play, p.sequence
	FROM v_plays p WHERE p.gamekey = p_selectplays.gamekey AND p.playid = p_selectplays.playid $$;

-- The Search tab: plays matching every criterion, one row per matching statistic of the play (a
-- play matched without statistics gives one row with empty statistic columns), in game order.
-- VideoType 1 is the club's offense, 2 its defense, 3 kicks. A statistic or a player makes the
-- play need a statistic of that kind, by that player, with yards in the range. Players in play
-- (p_getPlaysByPlayer) must all be in the play, or with doOrPPSearch any of them, or with
-- doNOTPPSearch none of them.
CREATE FUNCTION p_getplaysearch(season text, seasontype text, week text, quarter text, playerid text, clubid int,
	videotype text, down text, yardstogo_from int, yardstogo_to int, yardline_from int, yardline_to int,
	statyards_from int, statyards_to int, statid text, numberofitems int, playdescription text,
	timeremaining text DEFAULT NULL, playeridpp text DEFAULT NULL, doorppsearch boolean DEFAULT false,
	donotppsearch boolean DEFAULT false)
RETURNS TABLE ("GameKey" int, "PlayId" int, "Season" int, "Season_Type" text, "Week" int, "HomeClub" text,
	"VisitClub" text, "HomeClubName" text, "VisitClubName" text, "Quarter" int, "ClockTime" text, "PossessionTeam" text,
	"Down" int, "YardsToGo" int, "YardLine" text, "PlayDescription" text, "PrePlayByPlay" text, "Sequence" numeric,
	"Yards" int, "PlayerID" text, "Name" text, "Position" text, "Club_City_Name" text)
LANGUAGE sql AS $$
	WITH found AS (
		SELECT p.* FROM v_plays p
		WHERE in_list(p_getplaysearch.season, p.season::text) AND in_list(seasontype, p.season_type)
			AND in_list(p_getplaysearch.week, p.week::text) AND in_list(p_getplaysearch.quarter, p.quarter::text)
			AND in_list(p_getplaysearch.down, p.down::text)
			AND (coalesce(clubid, 0) = 0 OR clubid IN (p.home_club_id, p.visit_club_id))
			AND (coalesce(videotype, '0') IN ('', '0')
				OR videotype = '1' AND NOT p.is_kick AND p.possession_club_id = clubid
				OR videotype = '2' AND NOT p.is_kick AND p.possession_club_id <> clubid
				OR videotype = '3' AND p.is_kick)
			AND coalesce(p.yards_to_go, 0) BETWEEN yardstogo_from AND yardstogo_to
			AND (p.yardline_number IS NULL OR field_position(p.yardline_number) BETWEEN field_position(yardline_from) AND field_position(yardline_to))
			AND (coalesce(playdescription, '') = '' OR p.play_description ILIKE '%' || playdescription || '%')
			AND (coalesce(timeremaining, '') = '' OR p.clock_time <= lpad(timeremaining, 5, '0'))
			AND (coalesce(statid, '0') IN ('', '0') AND playerid IS NULL OR EXISTS (SELECT 1 FROM play_stats s
				WHERE s.gamekey = p.gamekey AND s.playid = p.playid AND in_list(statid, s.stat_id::text)
					AND (playerid IS NULL OR s.player_id = playerid) AND s.yards BETWEEN statyards_from AND statyards_to))
			AND (playeridpp IS NULL OR (SELECT CASE WHEN donotppsearch THEN count(*) = 0 WHEN doorppsearch THEN count(*) > 0
					ELSE count(*) = cardinality(string_to_array(playeridpp, ',')) END
				FROM (SELECT DISTINCT s.player_id FROM play_stats s WHERE s.gamekey = p.gamekey AND s.playid = p.playid
					AND s.player_id = ANY (string_to_array(playeridpp, ','))) pp))
		ORDER BY p.season, p.gamekey, p.sequence
		LIMIT nullif(numberofitems, 0))
	SELECT f.gamekey, f.playid, f.season, f.season_type, f.week, f.home_code, f.visit_code, f.home_name, f.visit_name,
		f.quarter, f.clock_time, f.possession_code, f.down, f.yards_to_go, f.yardline, f.play_description,
		f.pre_play_by_play, f.sequence, s.yards, s.player_id, pl.name, pl.position, c.club_city_name
	FROM found f LEFT JOIN play_stats s ON s.gamekey = f.gamekey AND s.playid = f.playid AND in_list(statid, s.stat_id::text)
			AND (playerid IS NULL OR s.player_id = playerid)
		LEFT JOIN players pl ON pl.player_id = s.player_id LEFT JOIN clubs c ON c.club_id = s.club_id
	ORDER BY f.season, f.gamekey, f.sequence $$;

CREATE FUNCTION p_getplaysbyplayer(season text, seasontype text, week text, quarter text, playerid text, clubid int,
	videotype text, down text, yardstogo_from int, yardstogo_to int, yardline_from int, yardline_to int,
	statyards_from int, statyards_to int, statid text, numberofitems int, playdescription text,
	timeremaining text DEFAULT NULL, playeridpp text DEFAULT NULL, doorppsearch boolean DEFAULT false,
	donotppsearch boolean DEFAULT false)
RETURNS TABLE ("GameKey" int, "PlayId" int, "Season" int, "Season_Type" text, "Week" int, "HomeClub" text,
	"VisitClub" text, "HomeClubName" text, "VisitClubName" text, "Quarter" int, "ClockTime" text, "PossessionTeam" text,
	"Down" int, "YardsToGo" int, "YardLine" text, "PlayDescription" text, "PrePlayByPlay" text, "Sequence" numeric,
	"Yards" int, "PlayerID" text, "Name" text, "Position" text, "Club_City_Name" text)
LANGUAGE sql AS $$
	SELECT * FROM p_getplaysearch(season, seasontype, week, quarter, playerid, clubid, videotype, down, yardstogo_from,
		yardstogo_to, yardline_from, yardline_to, statyards_from, statyards_to, statid, numberofitems, playdescription,
		timeremaining, playeridpp, doorppsearch, donotppsearch) $$;

-- Officiating database

-- The game's officials as "R - Name", in position order.
CREATE FUNCTION p_getofficialsforgame(intgamekey int) RETURNS TABLE ("OfficialWithPosition" text) LANGUAGE sql AS
$$ SELECT o.position || ' - ' || o.name FROM game_officials gof JOIN officials o USING (official_id)
	WHERE gof.gamekey = intgamekey ORDER BY o.position, o.name $$;

-- The Officiating tab: one row per grade matching every criterion and at least one checked grade,
-- grouped by play in game order.
CREATE FUNCTION p_searchgradedplays(season text, seasontype text, week text, playtype text, quarter text, down text,
	clubid int, officialposition text, official text, foulcode text, cc text, pc text, nc text, ic text, ij text, im text)
RETURNS TABLE ("Gamekey" int, "PlayId" int, "Season" int, "Season_Type" text, "Week" int, "HomeClub" text,
	"VisitClub" text, "HomeClubName" text, "VisitClubName" text, "Quarter" int, "ClockTime" text, "PossessionTeam" text,
	"Down" int, "YardsToGo" int, "YardLine" text, "PlayDescription" text, "Sequence" numeric, "PlayType" text,
	"Foul_Code" text, "FoulClub" text, "Playerid" text, "Player" text, "PlayerPosition" text, "jerseynumber" text,
	"Position" text, "Official" text, "CC" text, "PC" text, "NC" text, "IC" text, "IJ" text, "IM" text, "Play_Remarks" text)
LANGUAGE sql AS $$
	SELECT p.gamekey, p.playid, p.season, p.season_type, p.week, p.home_code, p.visit_code, p.home_name, p.visit_name,
		p.quarter, p.clock_time, p.possession_code, p.down, p.yards_to_go, p.yardline, p.play_description, p.sequence,
		p.play_type_name, gp.foul_code, fc.club_code, gp.player_id, pl.name, pl.position, pl.jersey_number,
		o.position, o.name, CASE WHEN gp.grade = 'CC' THEN 'Y' ELSE 'N' END, CASE WHEN gp.grade = 'PC' THEN 'Y' ELSE 'N' END,
		CASE WHEN gp.grade = 'NC' THEN 'Y' ELSE 'N' END, CASE WHEN gp.grade = 'IC' THEN 'Y' ELSE 'N' END,
		CASE WHEN gp.grade = 'IJ' THEN 'Y' ELSE 'N' END, CASE WHEN gp.grade = 'IM' THEN 'Y' ELSE 'N' END, gp.play_remarks
	FROM graded_plays gp JOIN v_plays p USING (gamekey, playid) JOIN officials o USING (official_id)
		LEFT JOIN clubs fc ON fc.club_id = gp.foul_club_id LEFT JOIN players pl ON pl.player_id = gp.player_id
	WHERE in_list(p_searchgradedplays.season, p.season::text) AND in_list(seasontype, p.season_type)
		AND in_list(p_searchgradedplays.week, p.week::text) AND in_list(playtype, p.play_type_id::text)
		AND in_list(p_searchgradedplays.quarter, p.quarter::text) AND in_list(p_searchgradedplays.down, p.down::text)
		AND (coalesce(clubid, 0) = 0 OR clubid IN (p.home_club_id, p.visit_club_id))
		AND in_list(officialposition, o.position) AND in_list(official, o.official_id::text)
		AND in_list(foulcode, gp.foul_code)
		AND (cc = 'Y' AND gp.grade = 'CC' OR pc = 'Y' AND gp.grade = 'PC' OR nc = 'Y' AND gp.grade = 'NC'
			OR ic = 'Y' AND gp.grade = 'IC' OR ij = 'Y' AND gp.grade = 'IJ' OR im = 'Y' AND gp.grade = 'IM')
	ORDER BY p.season, p.gamekey, p.sequence, o.position $$;

-- Sample league: two clubs, one game with four plays, its officials and grades.
INSERT INTO play_types VALUES (2, 'Field Goal', true), (3, 'Free Kick', true), (4, 'Kickoff', true), (5, 'Pass', false),
	(6, 'Punt', true), (7, 'Run', false), (8, 'Extra Point Kick', true), (9, 'Extra Point Pass', false), (10, 'Extra Point Run', false);
INSERT INTO clubs VALUES (1, 'AAA', 'Anchors', 'Harbor City'), (2, 'BBB', 'Bears', 'Bay Town');
INSERT INTO games VALUES (57001, 2012, 'REG', 3, 1, 2, '2012-09-23');
INSERT INTO plays VALUES
	(57001, 36, 1, 1, '15:00', 2, 0, 0, 'AAA 35', 35, 4, '', 'Kickoff to BBB 0, touchback.'),
	(57001, 51, 2, 1, '14:55', 2, 1, 10, 'BBB 20', -20, 7, '', 'Smith run left end to BBB 27 for 7 yards.'),
	(57001, 72, 3, 1, '14:20', 2, 2, 3, 'BBB 27', -27, 5, '', 'Jones pass short right to Brown to BBB 45 for 18 yards.'),
	(57001, 93, 4, 2, '09:12', 1, 3, 8, 'BBB 40', 40, 5, '', 'Green pass incomplete deep left.');
INSERT INTO players VALUES ('SMI123456', 'Smith, Sam', 'RB', '22'), ('JON123456', 'Jones, Jim', 'QB', '7'),
	('BRO123456', 'Brown, Bob', 'WR', '81'), ('GRE123456', 'Green, Gus', 'QB', '12');
INSERT INTO play_stats VALUES (57001, 51, 10, 'SMI123456', 2, 7), (57001, 72, 15, 'JON123456', 2, 18),
	(57001, 72, 21, 'BRO123456', 2, 18), (57001, 93, 14, 'GRE123456', 1, 0);
INSERT INTO officials VALUES (1, 'Walker, Ray', 'R'), (2, 'Hill, Dan', 'U'), (3, 'Reed, Al', 'BJ');
INSERT INTO game_officials VALUES (57001, 1), (57001, 2), (57001, 3);
INSERT INTO graded_plays VALUES (57001, 51, 2, 'HOL', 1, 'BRO123456', 'IC', 'Hold not called.'),
	(57001, 51, 1, NULL, NULL, NULL, 'CC', ''), (57001, 93, 3, 'DPI', 1, 'BRO123456', 'CC', 'Good call.');

-- JalnoTra: the user CalmeTia loads its playlists for (the account name, "root" under CI) with
-- its Root and Recycle Bin playlists, and the leagues its plays name.
DO $$ BEGIN PERFORM p_saveuser(NULL, 'root', 'CalmeTia user', false, true, NULL, NULL); END $$;
INSERT INTO leagues VALUES (1, 'NFL'), (2, 'SYRITRA');
-- A playlist of root's with two plays of the week-15 sample game: the cloud service stand-in serves the
-- user's playlists, so it is the cloud playlist a fresh database offers to download.
WITH playlist AS (INSERT INTO mediaitems (mediatypeid, name, parentid, createdby)
	SELECT 1, 'Hawks vs Bears', u.rootmediaitemid, u.usergroupid FROM usergroups u WHERE u.name = 'root' RETURNING mediaitemid, createdby)
INSERT INTO mediaitems (mediatypeid, name, sequenceid, parentid, createdby, relativepath, markin, markout, framerate, videosourceid, leagueid, gamekey, playid)
	SELECT 3, 'Play ' || p.playid, p.sequenceid, playlist.mediaitemid, playlist.createdby,
		'NFL\2026\Reg\15\Hawks vs Bears\G58001_P' || lpad(p.playid::text, 5, '0') || '_0003_000_04500.mpg', 0, 300, 29.97, 2, 1, 58001, p.playid
	FROM playlist, (VALUES (51, 1), (75, 2)) p (playid, sequenceid);
