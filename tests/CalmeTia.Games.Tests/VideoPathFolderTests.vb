Imports System.IO
Imports CalmeTia
Imports CalmeTia.CalmeTiaAnywhere
Imports Xunit

' The select-game test needs the HTTP stand-in: bash stubs/HttpStandIn/start.sh
Public Class VideoPathFolderTests

    ''' <summary>
    ''' Points the app at the local HTTP service on port 8089 and gives it one base path whose NFL
    ''' folder holds the season folder 2026 directly, with no level between them, then checks that
    ''' picking a team still lists its games.
    ''' </summary>
    <Fact>
    Public Sub PickingATeamInASeasonWithoutTypeFoldersListsItsGames()
        API.ServiceURL = "http://127.0.0.1:8089/CalmeTiaAnywhere/api/"
        API.SeasonUrl = "http://127.0.0.1:8089/anywhere/currentweek.xml"
        Dim root As String = Path.Combine(Path.GetTempPath(), "CalmeTia.Games.Tests", "NoTypes")
        Directory.CreateDirectory(Path.Combine(root, "NFL", "2026"))
        ' The base-path list is shared global state, so it is cleared before the temp root is
        ' added; otherwise paths left by earlier tests would be searched too.
        gArrVideoBasePath.Clear()
        gArrVideoBasePath.Add(New [Global].VideoPath(root, [Global].VideoPathState.Connected))
        Using selectGame As New frmSelectGame(New Models.Notifier())
            selectGame.Show()
            selectGame.Init(New List(Of String) From {"NFL"}, "", "", "")
            ' Selecting league index 0 must fill the season box from the folder tree; 2026 is the
            ' only folder made under NFL, so it is the expected text.
            selectGame.rcboLeague.SelectedIndex = 0
            Assert.Equal("2026", selectGame.rcboSeason.Text)
            ' FindStringExact gives -1 when the team name is absent, which leaves no team picked
            ' and makes the count below fail.
            selectGame.rcboTeams.SelectedIndex = selectGame.rcboTeams.FindStringExact("Riverton Hawks")
            Assert.Equal(2, selectGame.rlvwGames.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub DetailedExploreListsOnlyTheExpandedNodesOwnBasePath()
        ' One base path is the start of the other.
        Dim root As String = Path.Combine(Path.GetTempPath(), "CalmeTia.Games.Tests", "Bases")
        ' Media is the start of Media2, so matching folders by string start would mix the two
        ' bases; each base gets one distinct season folder so the listing shows which base it came
        ' from.
        Directory.CreateDirectory(Path.Combine(root, "Media", "NFL", "2026"))
        Directory.CreateDirectory(Path.Combine(root, "Media2", "NFL", "2025"))
        gArrVideoBasePath.Clear()
        gArrVideoBasePath.Add(New [Global].VideoPath(Path.Combine(root, "Media"), [Global].VideoPathState.Connected))
        gArrVideoBasePath.Add(New [Global].VideoPath(Path.Combine(root, "Media2"), [Global].VideoPathState.Connected))
        ' Resetting this shared global keeps the explore form's start independent of earlier
        ' tests.
        gLastExploreTabFolder = ""
        Using explore As New frmExplore(New SynchronizedCollection(Of CloudDownloadService.S3Request), Nothing, Nothing, New Models.Notifier())
            explore.Show()
            ' Turning the toggle on gives the detailed view; the Finally turns it off again even
            ' when an assertion throws.
            explore.rtbViewExplore.ToggleState = Telerik.WinControls.Enumerations.ToggleState.On
            Try
                ' Single throws unless exactly one root node's text ends in "Media2)"; after
                ' expanding, each child's text up to its first space is compared, so 2025 alone
                ' must appear.
                Dim node = explore.trvExplore.Nodes.Cast(Of Windows.Forms.TreeNode).Single(Function(n) n.Text.EndsWith("Media2)"))
                node.Expand()
                Assert.Equal({"2025"}, node.Nodes.Cast(Of Windows.Forms.TreeNode).Select(Function(n) n.Text.Split(" "c)(0)).ToArray())
            Finally
                explore.rtbViewExplore.ToggleState = Telerik.WinControls.Enumerations.ToggleState.Off
            End Try
        End Using
    End Sub

End Class
