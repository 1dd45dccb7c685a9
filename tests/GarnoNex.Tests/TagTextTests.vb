Imports System.IO
Imports GarnoNex
Imports Xunit

Public Class TagTextTests

    <Fact>
    Public Sub TagTextGivesClubJerseyPlayerAndBodyPart()
        Dim game As New Game With {.GameKey = 58001, .HomeClubCode = "RVH", .VisitorClubCode = "LKB"}
        ' Players sit directly under RosterFile here, not grouped in Rosters blocks as in the GSIS
        ' test.
        File.WriteAllText([Global].gXmlPathRoster,
            "<RosterFile GameKey=""58001""><GameKey GameKey=""58001"" HomeClubKey=""RVH"" VisitClubKey=""LKB"" />" &
            "<Player JerseyNumber=""22"" Name=""T.Marsh"" Position=""RB"" Status=""ACT"" GSISPlayer_ID=""00-1"" ClubKey=""RVH"" FirstName=""T"" LastName=""Marsh"" />" &
            "<Player JerseyNumber=""07"" Name=""M.Tate"" Position=""CB"" Status=""ACT"" GSISPlayer_ID=""00-2"" ClubKey=""LKB"" FirstName=""M"" LastName=""Tate"" /></RosterFile>")
        [Global].gPlayUpdater = New PlayUpdater()
        Try
            ' Setting CurrentGame makes the updater load the roster written above.
            [Global].CurrentGame = game
            Using form As New frmTag With {.mCurrentGame = game}
                util.gLorleNia = New AxLorleNia.AxLorleNiaAx()
                form.Show()
                ' Setting Text parses it at once: RVH is the club, 22 the jersey and K gives Knee,
                ' and the result is stored in lblAutoPop.Tag.
                form.txtTagName.Text = "RVH22K"
                Dim tag = CType(form.lblAutoPop.Tag, VideoTagCore.InjuryTagData)
                Assert.Equal({"RVH", "22", "T.Marsh", "00-1"}, {tag.ClubCode, tag.JerseyNumber, tag.PlayerName, tag.GSISPlayerID})
                Assert.Equal("Knee", tag.BodyPart)

                ' V is the visitor; a lone digit is a two-digit jersey; an unknown letter is Other/Unknown.
                form.txtTagName.Text = "v7Z"
                ' The lowercase v is accepted too, and 7 is padded to the roster's 07, which finds
                ' M.Tate.
                tag = CType(form.lblAutoPop.Tag, VideoTagCore.InjuryTagData)
                Assert.Equal({"LKB", "07", "M.Tate", "Other/Unknown"}, {tag.ClubCode, tag.JerseyNumber, tag.PlayerName, tag.BodyPart})
            End Using
        Finally
            [Global].gPlayUpdater.StopUpdater()
        End Try
    End Sub

    <Fact>
    Public Sub AcceptingASuggestionClosesTheListAndRaisesOneTextChange()
        ' The box is hosted on a shown form so it has a handle and can drop down its list.
        Using form As New Form, box As New GuidedTextBox
            form.Controls.Add(box)
            form.Show()
            box.Suggestions.Add(New DisplayValuePair("22 T.Marsh", "RVH22"))
            ' RVH2 is a prefix of the suggestion's value RVH22, which is what opens the list.
            box.Text = "RVH2"
            Assert.True(box.DroppedDown)
            Dim changes = 0
            ' The handler is attached after typing, so only changes made by accepting the
            ' suggestion are counted.
            AddHandler box.TextChanged, Sub() changes += 1

            ' Button A accepts the suggestion that is offered, writing its value into the box.
            box.PressButton(LorleNia.XBox360Button.A)

            Assert.Equal("RVH22", box.Text)
            Assert.False(box.DroppedDown)
            ' Exactly one TextChanged shows the value was written once and closing the list wrote
            ' nothing further.
            Assert.Equal(1, changes)
        End Using
    End Sub
End Class
