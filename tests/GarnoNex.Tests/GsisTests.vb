Imports System.IO
Imports GarnoNex
Imports Xunit

Public Class GsisTests

    ''' <summary>
    ''' The parent of UserAppDataPath is the folder the code under test reads its saved scores.xml
    ''' from, so the feed written below must go there.
    ''' </summary>
    Private Shared ReadOnly CacheFolder As String = Directory.GetParent(Application.UserAppDataPath).ToString()

    <Fact>
    Public Sub PlayByPlayParsesPlaysWithTheGameDate()
        ' The Game element carries the date 12/13/2026, which each play's TimeOfDay is combined
        ' with; play 70 at 01:30:00 shows the next-day rule.
        Dim plays = Play.Deserialize("<GSISPlayByPlay><Game GameKey=""58001"" Game_Date=""12/13/2026"" />" &
            "<Play PlayID=""51"" Quarter=""1"" StartTime=""14:56"" TimeOfDay=""18:05:02"" PrePlayByPlay=""1-10-RVH 25"" PlayDescription=""Run left"" />" &
            "<Play PlayID=""70"" Quarter=""4"" StartTime=""00:10"" TimeOfDay=""01:30:00"" PrePlayByPlay="""" PlayDescription=""Kneel"" /></GSISPlayByPlay>")

        Assert.Equal({51, 70}, plays.Select(Function(p) p.PlayID))
        Assert.Equal("Run left", plays(0).PlayDescription)
        Assert.Equal(4, plays(1).Quarter)
        ' A time of day before 10:00 belongs to the day after the game date.
        Assert.Equal("12/14/2026 01:30:00", plays(1).TimeOfDayFull)
        ' Empty input gives an empty list, while XML with an unclosed root gives Nothing, so
        ' callers of Deserialize must handle both results.
        Assert.Empty(Play.Deserialize(""))
        Assert.Null(Play.Deserialize("<GSISPlayByPlay>"))
    End Sub

    <Fact>
    Public Sub RosterPlayersListedUnderTheirClubAreRead()
        ' GSIS_URL is not set here, so the download fails and the saved roster.xml is read.
        File.WriteAllText([Global].gXmlPathRoster,
            "<RosterFile GameKey=""58002""><GameKey GameKey=""58002"" HomeClubKey=""RVH"" VisitClubKey=""LKB"" />" &
            "<Rosters ClubKey=""RVH""><Player JerseyNumber=""22"" Name=""T.Marsh"" Position=""RB"" Status=""ACT"" GSISPlayer_ID=""00-1"" ClubKey=""RVH"" FirstName=""T"" LastName=""Marsh"" /></Rosters>" &
            "<Rosters ClubKey=""LKB""><Player JerseyNumber=""07"" Name=""M.Tate"" Position=""CB"" Status=""ACT"" GSISPlayer_ID=""00-2"" ClubKey=""LKB"" FirstName=""M"" LastName=""Tate"" /></Rosters></RosterFile>")
        ' A fresh updater is installed globally; the Finally block stops it so its work does not
        ' run on into the next test.
        [Global].gPlayUpdater = New PlayUpdater()
        Try
            ' Another test leaves game 58001 current; a new key makes the updater load this roster.
            [Global].CurrentGame = New Game With {.GameKey = 58002}

            ' Players are read from both Rosters blocks, in file order, home club first and
            ' visitor second.
            Assert.Equal({"T.Marsh", "M.Tate"}, [Global].gPlayUpdater.GameRoster.Select(Function(p) p.Name))
        Finally
            [Global].gPlayUpdater.StopUpdater()
        End Try
    End Sub

    <Fact>
    Public Sub ScoreboardFromTheSavedFeedListsTheWeeksGames()
        ' GSIS_URL is not set here, so the download fails and the saved scores.xml is read.
        File.WriteAllText(String.Format("{0}\scores.xml", CacheFolder),
            "<Scoreboard><Game GameKey=""58001"" HomeClubCode=""RVH"" HomeClubName=""Riverton"" HomeClubNickName=""Hawks"" HomeTeamScore=""17"" " &
            "VisitorClubCode=""LKB"" VisitorClubName=""Lakeside"" VisitorClubNickName=""Bears"" VisitorTeamScore=""10"" LastPlayDescription="""" " &
            "ScoreClubCode="""" ScoreDescription="""" ScoreQuarter="""" ScoreClockTime="""" Phase=""Q3"" ClockTime=""04:12"" GameDate=""12/13/2026"" " &
            "StartTime=""18:00:00"" StartTimeET=""13:00:00"" /></Scoreboard>")

        ' The GSISClass constructor fills Games from the saved feed; Single also proves exactly
        ' one game element was read.
        Dim game = New GSISClass().Games.Single()

        Assert.Equal(58001, game.GameKey)
        Assert.Equal("Lakeside", game.VisitorClubName)
        ' An empty ScoreQuarter attribute reads back as 0 rather than failing the parse.
        Assert.Equal(0, game.ScoreQuarter)
    End Sub
End Class
