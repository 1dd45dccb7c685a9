Imports CalmeTia
Imports CalmeTia.CalmeTiaAnywhere
Imports Xunit

' The forms of both test classes share one UI thread's message loop, so the classes run in turn.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Needs the HTTP stand-in and its sample games: bash stubs/HttpStandIn/start.sh
Public Class RosterTests

    <Fact>
    Public Sub ThePlayRosterTabComesBackForAPlayWithParticipation()
        API.ServiceURL = "http://127.0.0.1:8089/CalmeTiaAnywhere/api/"
        ' Play 9 of the game has no participation data, play 51 has.
        Using owner As New Form(), roster As New frmRoster() With {.mLeague = "NFL", .mGameKey = 58001, .mPlayId = 9}
            owner.Show()
            roster.Show(owner)
            Assert.False(roster.TabControl1.TabPages.Contains(roster.tabPlayRoster))
            roster.Play_SelectedIndexChanged(Nothing, New UserControls.PlayChangedEventArgs(New Play With {.League = "NFL", .Gamekey = 58001, .PlayId = 51}, 0, 1))
            Assert.True(roster.TabControl1.TabPages.Contains(roster.tabPlayRoster))
            Assert.NotEmpty(roster.lvwHomePlay.Items)
        End Using
    End Sub

End Class
