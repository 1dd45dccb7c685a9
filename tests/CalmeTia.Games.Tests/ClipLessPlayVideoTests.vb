Imports System.IO
Imports CalmeTia
Imports CalmeTia.CalmeTiaAnywhere
Imports Xunit

' Plays that arrive with no clips (a v2 game's, a search's) take their clips from the game XML.
' Run as the start script and scripts/test.sh run them, with MONO_IOMAP=all; the search play needs the HTTP stand-in.
Public Class ClipLessPlayVideoTests

    Private Shared ReadOnly SampleMedia As String = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "../../../../../CalmeTia/sample/Media"))

    Sub New()
        API.ServiceURL = "http://127.0.0.1:8089/CalmeTiaAnywhere/api/"
        gArrVideoBasePath.Clear()
        gArrVideoBasePath.Add(New [Global].VideoPath(SampleMedia, [Global].VideoPathState.Connected))
        gLocatorGames.Clear()
        gLoadedXML = Nothing
        gLoadedXMLFileName = ""
    End Sub

    Private Shared Function FoundFiles(play As Play) As String()
        ' The play selector's own finder, as it searches the current play of a new list.
        Dim finder As New VideoFinder()
        finder.FindVideoForPlay(play, "")
        Assert.True(play.IsVideoFound)
        Return play.VideoClips.Cast(Of VideoClip).Where(Function(c) File.Exists(c.FullPath)).Select(Function(c) Path.GetFileName(c.FullPath)).ToArray()
    End Function

    <Fact>
    Public Sub APlayOfAV2GameFindsItsAnglesInTheGameVideo()
        ' Select Game and Explore load the game file this way.
        Dim game = Models.GameHelpers.LoadGameFromFile(Path.Combine(SampleMedia, "NFL/2026/Reg/14/Gulls vs Hawks/G57990_20261206_v2.xml"))
        Assert.Equal({"G57990_Sideline.mpg", "G57990_Endzone.mpg"}, FoundFiles(game.Plays.First(Function(p) p.PlayId = 68)))
    End Sub

    <Fact>
    Public Sub ASearchPlayFindsItsAnglesThroughItsGameXml()
        ' Quick Search's plays; Play Search builds the same plays from its results.
        Dim play = PlayCollection.GetPlays("NFL", 58001, 51).Single()
        Assert.Equal({"G58001_P00051_0003_000_04500.mpg", "G58001_P00051_0004_000_04500.mpg"}, FoundFiles(play))
    End Sub

    <Fact>
    Public Sub ABroadcastClipStartsTheBallsnapSecondsEarlierWhereTheDecimalSignIsAComma()
        ' The game XML writes its frame rate as 29.97 whatever the user's culture.
        Dim root As String = Path.Combine(Path.GetTempPath(), "CalmeTia.Games.Tests", "Broadcast")
        Dim folder As String = Path.Combine(root, "NFL/2026/Reg/14/Gulls vs Hawks")
        Directory.CreateDirectory(folder)
        Dim file As String = Path.Combine(folder, "G57990_20261206_v2.xml")
        IO.File.WriteAllText(file, IO.File.ReadAllText(Path.Combine(SampleMedia, "NFL/2026/Reg/14/Gulls vs Hawks/G57990_20261206_v2.xml")).Replace("ID=""Sideline""", "ID=""TVBroadcast"""))
        gArrVideoBasePath.Clear()
        gArrVideoBasePath.Add(New [Global].VideoPath(root, [Global].VideoPathState.Connected))
        gSecondsBeforeBallsnap = 5
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            ' A search's play reads the game XML itself; a play of a loaded game takes the game's rate.
            Dim searchPlay As New Play With {.League = "NFL", .Gamekey = 57990, .PlayId = 68, .Season = 2026, .SeasonType = "Reg", .Week = "14",
                                             .HomeClubName = "Gulls", .VisitClubName = "Hawks", .Down = 2, .YardsToGo = 1, .VideoClips = New VideoClips()}
            Call New VideoFinder().FindVideoForPlay(searchPlay, "")
            gLocatorGames.Clear()
            Dim gamePlay = Models.GameHelpers.LoadGameFromFile(file).Plays.First(Function(p) p.PlayId = 68)
            Call New VideoFinder().FindVideoForPlay(gamePlay, "")
            For Each play As Play In {searchPlay, gamePlay}
                Assert.Equal(CLng(600 - 5 * 29.97), play.VideoClips.Cast(Of VideoClip).Single(Function(c) c.LocationMediaItemID = "TVBroadcast").MarkIn)
            Next
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

End Class
