Imports System.Data.OleDb
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports Telerik.WinControls.UI.Data

Partial Public Class frmPlaySearch
    Inherits VisionDialogFormBase

    ' Loading - whether dropdown/listbox contents are being initialized

    ' GSISPlayerID from Player Lookup

    ' SYRITRA/NCAA Team lookup for clubs

    ' Form title from version assembly

    Private Sub rddlDivision_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As PositionChangedEventArgs) Handles rddlDivision.SelectedIndexChanged
        ' Populate dropdown with teams according to division selected

        If (refreshingDropdowns) Then Exit Sub

        ' Only populate if the teams lookup is populated and dropdown is not loading
        If (Not teamLookup Is Nothing) AndAlso Not rddlLeague.Text = "NCAA" And rddlDivision.Items.Count > 0 Then

            ' Clear the team dropdown
            RemoveHandler rddlConference.SelectedIndexChanged, AddressOf rddlConference_SelectedIndexChanged
            Dim tmClubText As String = rddlClub.Text
            rddlClub.Items.Clear()
            rddlClub.Items.Add(New RadListDataItem("ALL", "0"))

            ' Reselect the conference corresponding with the division
            ' Skip this if ALL is selected in the division dropdown
            If Not rddlDivision.Text = "ALL" Then

                ' First throws if no team in teamLookup has this division, so every non-ALL
                ' division in the dropdown must appear in the lookup.
                Dim divConference As String = teamLookup.Values.First(Function(x) x.Division = rddlDivision.Text).Conference

                ' Prevent conference dropdown handler from firing
                If Not String.IsNullOrEmpty(divConference) AndAlso rddlConference.Text <> divConference Then
                    ' The conference handler is detached above, so this assignment only changes
                    ' the displayed conference and does not rebuild the club list a second time.
                    rddlConference.Text = divConference
                End If

                ' Populate the team dropdown with the teams in the division
                rddlClub.Items.AddRange((From x In teamLookup.Values Order By x.Club Where x.Division.Equals(rddlDivision.Text) Select New RadListDataItem(x.Club, x.ClubId)).ToArray())

            ElseIf rddlConference.Text <> "ALL" Then

                ' Division dropdown is ALL, but the conference is not ALL
                rddlClub.Items.AddRange((From x In teamLookup.Values Order By x.Club Where x.Conference.Equals(rddlConference.Text) Select New RadListDataItem(x.Club, x.ClubId)).ToArray())

            Else

                ' All is selected for both
                rddlClub.Items.AddRange((From x In teamLookup.Values Order By x.Club Select New RadListDataItem(x.Club, x.ClubId)).ToArray())

            End If

            ' Try to reselect the old team
            Dim newIndex As Integer = rddlClub.FindStringExact(tmClubText)
            ' Index 0 is the ALL item added above, and -1 means the old club is not in the new
            ' list, so both cases fall back to ALL.
            If (tmClubText = "ALL") OrElse (newIndex <= 0) Then
                ' All teams
                rddlClub.SelectedIndex = 0
            Else
                ' Select team that matches other dropdowns if previously selected
                rddlClub.SelectedIndex = newIndex
            End If

            ' Pending messages, including any queued by the changes above, are processed while the
            ' conference handler is still detached.
            Application.DoEvents()
            ' This must pair with the RemoveHandler above, or the conference handler would be
            ' attached twice and run twice per change.
            AddHandler rddlConference.SelectedIndexChanged, AddressOf rddlConference_SelectedIndexChanged
        End If

    End Sub

    Private Sub rddlDivisionNCAA_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As PositionChangedEventArgs) Handles rddlDivisionNCAA.SelectedIndexChanged
        ' Populate dropdown with teams according to division selected

        If (refreshingDropdowns) Then Exit Sub

        ' Only populate if the teams lookup is populated
        If (Not teamLookup Is Nothing) AndAlso rddlLeague.Text = "NCAA" Then

            ' The NCAA conference list is rebuilt from the chosen division, so its handler is
            ' detached and the current conference and club text are saved before the lists are
            ' cleared.
            RemoveHandler rddlConferenceNCAA.SelectedIndexChanged, AddressOf rddlConferenceNCAA_SelectedIndexChanged
            Dim tmConfText As String = rddlConferenceNCAA.Text
            Dim tmClubText As String = rddlClub.Text
            rddlConferenceNCAA.Items.Clear()
            rddlConferenceNCAA.Items.Add("ALL")
            rddlClub.Items.Clear()
            rddlClub.Items.Add(New RadListDataItem("ALL", "0"))

            ' Reselect the conference corresponding with the division
            ' Skip this if ALL is selected in the division dropdown
            If Not rddlDivisionNCAA.Text = "ALL" Then

                ' Only conferences that have a team in the chosen division are listed, each one
                ' once.
                rddlConferenceNCAA.Items.AddRange((From x In teamLookup.Values Order By x.Conference Where x.Division.Equals(rddlDivisionNCAA.Text) Select x.Conference).Distinct().ToArray())

                ' Confirm if tmConfText is valid
                If tmConfText = "ALL" OrElse Not rddlConferenceNCAA.Items.Contains(tmConfText) Then
                    ' Index 0 is the ALL entry, used when the old conference is ALL or does not
                    ' belong to the new division.
                    rddlConferenceNCAA.SelectedIndex = 0
                    ' Populate the team dropdown with the teams in the division
                    rddlClub.Items.AddRange((From x In teamLookup.Values Order By x.Club Where x.Division.Equals(rddlDivisionNCAA.Text) Select New RadListDataItem(x.Club, x.ClubId)).ToArray())
                Else
                    ' tmConfText is known to be in the list here, so assigning it reselects that
                    ' conference, and clubs are then filtered by conference instead of division.
                    rddlConferenceNCAA.Text = tmConfText
                    rddlClub.Items.AddRange((From x In teamLookup.Values Order By x.Club Where x.Conference.Equals(rddlConferenceNCAA.Text) Select New RadListDataItem(x.Club, x.ClubId)).ToArray())
                End If
            Else
                ' Division dropdown is ALL, populate Conferences then filter teams
                rddlConferenceNCAA.Items.AddRange((From x In teamLookup.Values Order By x.Conference Select x.Conference).Distinct().ToArray())

                ' Confirm if tmConfText is valid
                If tmConfText = "ALL" OrElse Not rddlConferenceNCAA.Items.Contains(tmConfText) Then
                    rddlConferenceNCAA.SelectedIndex = 0
                    ' Populate the team dropdown with all teams
                    rddlClub.Items.AddRange((From x In teamLookup.Values Order By x.Club Select New RadListDataItem(x.Club, x.ClubId)).ToArray())
                Else
                    rddlConferenceNCAA.Text = tmConfText
                    rddlClub.Items.AddRange((From x In teamLookup.Values Order By x.Club Where x.Conference.Equals(tmConfText) Select New RadListDataItem(x.Club, x.ClubId)).ToArray())
                End If
            End If

            ' Try to reselect the old team
            Dim newIndex As Integer = rddlClub.FindStringExact(tmClubText)
            ' Same fallback as the non-NCAA case: ALL or a club missing from the rebuilt list
            ' selects the ALL item.
            If (tmClubText = "ALL") OrElse (newIndex <= 0) Then
                ' All teams
                rddlClub.SelectedIndex = 0
            Else
                ' Select team that matches other dropdowns if previously selected
                rddlClub.SelectedIndex = newIndex
            End If

            Application.DoEvents()
            AddHandler rddlConferenceNCAA.SelectedIndexChanged, AddressOf rddlConferenceNCAA_SelectedIndexChanged
        End If

    End Sub

    Private Sub rddlSeasonType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As PositionChangedEventArgs) Handles rddlSeasonType.SelectedIndexChanged
        ' Reload the weeks for the season type selected

        If (refreshingDropdowns) Then Exit Sub

        ' Weeks depend on the season type, so the week list is reloaded on every change outside a
        ' bulk refresh.
        LoadWeeks()

    End Sub

    Private Sub rbtnAddPlayer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnAddPlayer.Click
        ' Add player to the player participation list

        ' Open player lookup form
        Dim playerLookupForm As New frmPlayerLookup()

        ' Add player to list...
        If playerLookupForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Check for duplicates
            For Each i In rlstPlayers.Items
                ' Duplicates are matched on the GSIS player ID, not the name, so a player already
                ' listed leaves the list unchanged.
                If i.Value.ToString() = playerLookupForm.mLookupGSISPlayerId Then
                    playerLookupForm.Dispose()
                    Exit Sub
                End If
            Next
            rlstPlayers.Items.Add(New RadListDataItem(playerLookupForm.mLookupPlayerName, playerLookupForm.mLookupGSISPlayerId))

            ' Show operator controls if there is at least one player in the list
            If rlstPlayers.Items.Count > 0 Then
                rtbPlayersAnd.Visible = True
                rtbPlayersOr.Visible = True
                rtbPlayersNot.Visible = True
            End If
        End If

        ' Forms opened with ShowDialog are not disposed when they close, so the lookup form is
        ' released here.
        playerLookupForm.Dispose()

    End Sub

    Private Sub rbtnRemovePlayer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnRemovePlayer.Click
        ' Remove a player from the player participation list

        ' At least one item must be selected to remove
        If rlstPlayers.SelectedItems.Count = 0 Then
            RadMessageBox.Show("You must select a player to delete from the Player Participation list",
                               "No Players Selected", MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
            ' Nothing is removed and the operator buttons stay as they are when no player is
            ' selected.
            Exit Sub
        End If

        ' Create a temporary collection to avoid "Collection was modified" error
        Dim itemRemoveList As New System.Collections.ArrayList()
        For Each item In rlstPlayers.SelectedItems
            itemRemoveList.Add(item)
        Next

        ' Remove the selected items
        For Each item As RadListDataItem In itemRemoveList
            rlstPlayers.Items.Remove(item)
        Next

        ' Hide operator controls if the player list is empty
        If rlstPlayers.Items.Count = 0 Then
            rtbPlayersAnd.Visible = False
            rtbPlayersOr.Visible = False
            rtbPlayersNot.Visible = False
            ' An empty list puts the operator back to And, so the next player added starts from
            ' the same default SetFormDefaults sets.
            rtbPlayersAnd.ToggleState = Enumerations.ToggleState.On
        End If

    End Sub

    ' Reset the entire form to the default values
    Private Sub rcbbtnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rcbbtnClear.Click
        SetFormDefaults()
    End Sub

    ' Called by form loading and the reset form button
    Private Sub SetFormDefaults()
        ' FindString matches on a prefix, selecting the first season type whose text starts with
        ' "Regular".
        rddlSeasonType.SelectedIndex = rddlSeasonType.FindString("Regular")

        ' Set season to check most recent
        rckddlSeason.CheckedItems.Clear()
        ' The season list may be empty, so item 0, the most recent season, is checked only when it
        ' exists.
        If (rckddlSeason.Items.Count > 0) Then
            rckddlSeason.Items(0).Checked = True
        End If

        'Set week to check All
        rckddlWeek.CheckedItems.Clear()
        ' Unlike seasons, this has no guard, so the week list must already hold its ALL entry
        ' before this runs.
        rckddlWeek.Items(0).Checked = True

        Me.rddlStatsCategory.SelectedIndex = 0
        ' Unless refreshingDropdowns is set, these assignments can run the division handlers,
        ' which rebuild rddlClub, so the club is reset last to end on ALL.
        rddlConference.SelectedIndex = 0
        rddlDivision.SelectedIndex = 0
        rddlConferenceNCAA.SelectedIndex = 0
        rddlDivisionNCAA.SelectedIndex = 0
        rddlClub.SelectedIndex = 0

        ' Select All for Categories
        rckddlQuarter.CheckedItems.Clear()
        ' Item 0 of the quarter, down and statistics lists is their ALL entry.
        rckddlQuarter.Items(0).Checked = True
        rckddlDown.CheckedItems.Clear()
        rckddlDown.Items(0).Checked = True
        rddchkStatistics.CheckedItems.Clear()
        rddchkStatistics.Items(0).Checked = True

        rlstPlayers.Items.Clear()

        rddlSituation.SelectedIndex = 0

        ' Yard Line
        rtbStartingYardLineOwn.ToggleState = Enumerations.ToggleState.On
        rtbEndingYardLineOwn.ToggleState = Enumerations.ToggleState.On

        ' The bounds are set before the values so that -1 and 1 fall inside the -99 to 109 range
        ' and are not clamped.
        rspnStartingYardLineMin.Minimum = -99
        rspnStartingYardLineMin.Maximum = 109
        rspnStartingYardLineMax.Minimum = -99
        rspnStartingYardLineMax.Maximum = 109
        rspnStartingYardLineMin.Value = -1
        rspnStartingYardLineMax.Value = 1

        rspnYardsToGoMin.Value = 0
        rspnYardsToGoMax.Value = 99

        rtxtPlayer.Text = ""

        ' The stored player ID is cleared along with the text, so a previous lookup does not
        ' outlive an empty player box.
        lookupPlayerId = ""

        rspnStatsYardsMin.Value = -99
        rspnStatsYardsMax.Text = 109

        rtxtPlayDescription.Text = ""
        rtxtClockTime.Text = "15:00"

        ' Set player search operator - And
        rtbPlayersAnd.ToggleState = Enumerations.ToggleState.On

        ' Set the title bar version
        rlblDialogTitle.Text = formTitleBase
    End Sub

End Class
