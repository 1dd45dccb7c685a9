' Restores the play-search dialog's filter controls from an XML search description and adds
' helpers for the player toggle buttons and the checked drop-down lists. LoadSearchParameters
' reads the value attribute of each child of a ContentType root into strings, fills defaults for
' missing ranges, then pushes the values into the controls. League is set first, because the
' league text then decides whether the NCAA or the other conference and division lists are filled.
' The two player toggle handlers share the playersSelectedButton field: the Changing handler
' refuses to switch that button off, and the Changed handler records the new one. The loader also
' writes lookupPlayerId and can set [Global].gLoopPlayback.
Imports Telerik.WinControls
Imports Telerik.WinControls.Enumerations
Imports Telerik.WinControls.UI


Partial Public Class frmPlaySearch
    Inherits VisionDialogFormBase

#Region "Form Variables"
    ' Variables for form controls

#End Region

#Region "Form Properties"


#End Region

#Region "Private Methods"
    ' Toggle Off the toggle button that is not selected - Similar to Optional Radio Button
    ' Since this control have two states. Checked and UnChecked. Changing from unchecked
    ' to checked will automatically uncheck all other radButtons in the group.
    ' If we dont handle this event the only way to uncheck an button is to check another button.
    Private Sub PlayersToggleStateChanging(sender As Object, args As StateChangingEventArgs)
        ' The sender is cast directly, so this handler may only be attached to RadToggleButton
        ' controls; any other sender throws here.
        Dim selectedToggleButton As RadToggleButton = CType(sender, RadToggleButton)

        ' Only the button recorded by PlayersToggleStateChanged is protected. Other buttons may go
        ' Off freely, so exactly one button of the group stays On once one has been chosen.
        If args.NewValue = ToggleState.Off And selectedToggleButton Is Me.playersSelectedButton Then
            args.Cancel = True
        End If
    End Sub


    ''' <summary>
    ''' Runs after a toggle has changed. It records the sender as the current selection before the
    ''' group is updated, so the Changing handler protects the right button on the next click.
    ''' </summary>
    Private Sub PlayersToggleStateChanged(sender As Object, args As StateChangedEventArgs)
        Me.playersSelectedButton = CType(sender, RadToggleButton)
        ' Passes the group name, the button just recorded and this handler's own address to
        ' ToggleGroupOff.
        Me.ToggleGroupOff("players", Me.playersSelectedButton, AddressOf PlayersToggleStateChanged)
    End Sub

    ' If too many items are selected, add a 'x Selected text' to the drop down text box and hide the items.
    Private Sub AdjustCheckedDropDownListTextBox(checkedDropDownList As RadCheckedDropDownListElement, maxSelectedCount As Integer)
        ' The editable area holds both the auto-complete text box that shows the checked items and
        ' the element used for the summary text.
        Dim editableAreaElement As RadCheckedDropDownListEditableAreaElement = checkedDropDownList.AutoCompleteEditableAreaElement
        ' Assumes the second child of the editable area is a LightVisualElement. CType throws if
        ' the child is of another type, and the index fails if there are fewer than two children.
        Dim selectedTextElement As LightVisualElement = CType(editableAreaElement.Children(1), LightVisualElement)

        ' Only a count strictly above the limit switches to the summary. With maxSelectedCount =
        ' 3, four checked items show "4 selected", while exactly three still show the items
        ' themselves.
        If checkedDropDownList.CheckedItems.Count > maxSelectedCount Then
            ' Collapsed rather than Hidden, so the item list gives up its space to the summary
            ' text.
            editableAreaElement.AutoCompleteTextBox.ViewElement.Visibility = ElementVisibility.Collapsed
            selectedTextElement.DrawText = True
            selectedTextElement.Text = String.Format("{0} selected", checkedDropDownList.CheckedItems.Count)
            selectedTextElement.Visibility = ElementVisibility.Visible
        Else
            ' The Else branch undoes every change of the branch above, so calling this after each
            ' check change keeps the display in step with the current count.
            editableAreaElement.AutoCompleteTextBox.ViewElement.Visibility = ElementVisibility.Visible
            selectedTextElement.DrawText = False
            selectedTextElement.Text = ""
            ' Hidden keeps the summary element's layout slot. It is not collapsed like the text
            ' box above.
            selectedTextElement.Visibility = ElementVisibility.Hidden
        End If
    End Sub

    ' uncheck the All item when another item is selected
    Private Sub UncheckAllItemOnSelection(checkedDropDownList As RadCheckedDropDownListElement)
        ' Item 0 counts as the "All" entry when either its Value or its Tag is "0". For example,
        ' with All and week 3 both checked, CheckedItems.Count is 2, so All is cleared and week 3
        ' stays. With only All checked, nothing changes.
        If checkedDropDownList.Items.Count > 0 AndAlso (checkedDropDownList.Items(0).Value = "0" Or checkedDropDownList.Items(0).Tag = "0") AndAlso
           checkedDropDownList.Items(0).Checked = True AndAlso checkedDropDownList.CheckedItems.Count > 1 Then
            checkedDropDownList.Items(0).Checked = False
        End If
    End Sub

    ' This is based on LoadPlaysFromList from DirectorForm.vb

    Friend Sub LoadSearchParameters(ByVal oDoc As Xml.XmlDocument)


        ' Every read and control update sits in this Try, so one bad value stops the load
        ' part-way. Controls set before the failure keep their new values.
        Try
            Dim oRoot As Xml.XmlNode

            ' The search parameters must sit under a root element named ContentType whose value
            ' attribute is "Search".
            oRoot = oDoc.SelectSingleNode("ContentType")

            If oRoot.Attributes("value").Value <> "Search" Then
                Throw New Exception("Invalid search parameter data.")
            End If

            ' Each criterion is an optional child element. SelectSingleNode returns Nothing when
            ' it is absent, and the checks below then leave the string at its empty default.
            Dim nodeLeague As Xml.XmlNode = oRoot.SelectSingleNode("League")
            Dim nodeSeason As Xml.XmlNode = oRoot.SelectSingleNode("Season")
            Dim nodeSeasonType As Xml.XmlNode = oRoot.SelectSingleNode("SeasonType")
            Dim nodeWeek As Xml.XmlNode = oRoot.SelectSingleNode("Week")
            Dim nodeConference As Xml.XmlNode = oRoot.SelectSingleNode("Conference")
            Dim nodeDivision As Xml.XmlNode = oRoot.SelectSingleNode("Division")
            Dim nodeClubId As Xml.XmlNode = oRoot.SelectSingleNode("ClubId")
            Dim nodeVideoType As Xml.XmlNode = oRoot.SelectSingleNode("VideoType")
            'Note - The file number search option is taken from the play search
            '   criteria at the time the list is built.  Dont need it here.
            Dim nodeQtr As Xml.XmlNode = oRoot.SelectSingleNode("Quarter")
            Dim nodeDown As Xml.XmlNode = oRoot.SelectSingleNode("Down")
            Dim nodeYrdGo_From As Xml.XmlNode = oRoot.SelectSingleNode("YardsToGo_From")
            Dim nodeYrdGo_To As Xml.XmlNode = oRoot.SelectSingleNode("YardsToGo_To")
            Dim nodeYrdLn_From As Xml.XmlNode = oRoot.SelectSingleNode("Yardline_From")
            Dim nodeYrdLn_To As Xml.XmlNode = oRoot.SelectSingleNode("Yardline_To")
            Dim nodeScrDiff_From As Xml.XmlNode = oRoot.SelectSingleNode("ScoreDiff_From")
            Dim nodeScrDiff_To As Xml.XmlNode = oRoot.SelectSingleNode("ScoreDiff_To")
            Dim nodeTimeOuts As Xml.XmlNode = oRoot.SelectSingleNode("TimeoutsRemaining")
            Dim nodeTime As Xml.XmlNode = oRoot.SelectSingleNode("TimeRemaining")
            Dim nodePlayerId As Xml.XmlNode = oRoot.SelectSingleNode("PlayerId")
            Dim nodePlayerName As Xml.XmlNode = oRoot.SelectSingleNode("PlayerName")
            Dim nodeStatCat As Xml.XmlNode = oRoot.SelectSingleNode("StatCategory")
            Dim nodeStats As Xml.XmlNode = oRoot.SelectSingleNode("StatID")
            Dim nodeStats_From As Xml.XmlNode = oRoot.SelectSingleNode("StatYards_From")
            Dim nodeStats_To As Xml.XmlNode = oRoot.SelectSingleNode("StatYards_To")

            Dim nodePlayerIdPP As Xml.XmlNode = oRoot.SelectSingleNode("PlayerIdPP")
            Dim nodePlayerNamePP As Xml.XmlNode = oRoot.SelectSingleNode("PlayerNamePP")
            Dim nodePPSearchType As Xml.XmlNode = oRoot.SelectSingleNode("PPSearchType")
            Dim nodePlayDescription As Xml.XmlNode = oRoot.SelectSingleNode("PlayDescription")

            Dim nodeMostRecentGamesFirst As Xml.XmlNode = oRoot.SelectSingleNode("MostRecentGamesFirst")
            Dim nodeLoop As Xml.XmlNode = oRoot.SelectSingleNode("Loop")

            ' Every criterion starts as an empty string, so a missing node and an empty value
            ' attribute are treated alike by the default checks further down.
            Dim sLeague As String = ""
            Dim sSeason As String = ""
            Dim sSeasonType As String = ""
            Dim sWeek As String = ""
            Dim sConference As String = ""
            Dim sDivision As String = ""
            Dim sClubId As String = ""
            Dim sVideoType As String = ""
            Dim sQtr As String = ""
            Dim sDown As String = ""
            Dim sYrdsGo_From As String = ""
            Dim sYrdsGo_To As String = ""
            Dim sYardLn_From As String = ""
            Dim sYardLn_To As String = ""
            Dim sScoreDiff_From As String = ""
            Dim sScoreDiff_To As String = ""
            Dim sTimeOuts As String = ""
            Dim sTime As String = ""
            Dim sPlayerId As String = ""
            Dim sPlayerName As String = ""
            Dim sStatCat As String = ""
            Dim sStats As String = ""
            Dim sStats_From As String = ""
            Dim sstats_To As String = ""
            Dim sPlayerIdPP As String = ""
            Dim sPlayerNamePP As String = ""
            Dim sPPSearchType As String = ""
            Dim sPlayDescription As String = ""
            ' Both flags stay False unless their node is present.
            Dim bMostRecentGamesFirst As Boolean = False
            Dim bLoop As Boolean = False

            ' A node that exists must carry a value attribute; otherwise Attributes("value") is
            ' Nothing and reading .Value throws.
            If nodeLeague IsNot Nothing Then
                sLeague = nodeLeague.Attributes("value").Value
            End If

            If nodeSeason IsNot Nothing Then
                sSeason = nodeSeason.Attributes("value").Value
            End If

            If nodeSeasonType IsNot Nothing Then
                sSeasonType = nodeSeasonType.Attributes("value").Value
            End If


            If nodeWeek IsNot Nothing Then
                sWeek = nodeWeek.Attributes("value").Value
            End If

            If nodeConference IsNot Nothing Then
                sConference = nodeConference.Attributes("value").Value
            End If

            If nodeDivision IsNot Nothing Then
                sDivision = nodeDivision.Attributes("value").Value
            End If

            If nodeClubId IsNot Nothing Then
                sClubId = nodeClubId.Attributes("value").Value
            End If

            If nodeVideoType IsNot Nothing Then
                sVideoType = nodeVideoType.Attributes("value").Value
            End If

            If nodeQtr IsNot Nothing Then
                sQtr = nodeQtr.Attributes("value").Value
            End If

            If nodeDown IsNot Nothing Then
                sDown = nodeDown.Attributes("value").Value
            End If

            If nodeYrdGo_From IsNot Nothing Then
                sYrdsGo_From = nodeYrdGo_From.Attributes("value").Value
            End If

            If nodeYrdGo_To IsNot Nothing Then
                sYrdsGo_To = nodeYrdGo_To.Attributes("value").Value
            End If

            If nodeYrdLn_From IsNot Nothing Then
                sYardLn_From = nodeYrdLn_From.Attributes("value").Value
            End If

            If nodeYrdLn_To IsNot Nothing Then
                sYardLn_To = nodeYrdLn_To.Attributes("value").Value
            End If

            If nodeScrDiff_From IsNot Nothing Then
                sScoreDiff_From = nodeScrDiff_From.Attributes("value").Value
            End If

            If nodeScrDiff_To IsNot Nothing Then
                sScoreDiff_To = nodeScrDiff_To.Attributes("value").Value
            End If

            If nodeTimeOuts IsNot Nothing Then
                sTimeOuts = nodeTimeOuts.Attributes("value").Value
            End If

            If nodeTime IsNot Nothing Then
                sTime = nodeTime.Attributes("value").Value
            End If


            If nodePlayerId IsNot Nothing Then
                sPlayerId = nodePlayerId.Attributes("value").Value
            End If

            If nodePlayerName IsNot Nothing Then
                sPlayerName = nodePlayerName.Attributes("value").Value
            End If

            If nodeStatCat IsNot Nothing Then
                sStatCat = nodeStatCat.Attributes("value").Value
            End If

            If nodeStats IsNot Nothing Then
                sStats = nodeStats.Attributes("value").Value
            End If

            If nodeStats_From IsNot Nothing Then
                sStats_From = nodeStats_From.Attributes("value").Value
            End If

            If nodeStats_To IsNot Nothing Then
                sstats_To = nodeStats_To.Attributes("value").Value
            End If

            If nodePlayerIdPP IsNot Nothing Then
                sPlayerIdPP = nodePlayerIdPP.Attributes("value").Value
            End If

            If nodePlayerNamePP IsNot Nothing Then
                sPlayerNamePP = nodePlayerNamePP.Attributes("value").Value
            End If

            If nodePPSearchType IsNot Nothing Then
                sPPSearchType = nodePPSearchType.Attributes("value").Value
            End If

            If nodePlayDescription IsNot Nothing Then
                sPlayDescription = nodePlayDescription.Attributes("value").Value
            End If

            If nodeMostRecentGamesFirst IsNot Nothing Then
                ' The attribute text is converted implicitly from String to Boolean.
                bMostRecentGamesFirst = nodeMostRecentGamesFirst.Attributes("value").Value
            End If

            If nodeLoop IsNot Nothing Then
                bLoop = nodeLoop.Attributes("value").Value
            End If


            ' Defaults apply only to empty strings. A missing clock time becomes "15:00", the
            ' value the clock box gets when nothing is saved.
            If sTime = "" Then
                sTime = "15:00"
            End If

            ' The range defaults keep every later CDec call off an empty string. A search without
            ' yardage nodes loads yards-to-go as 0 to 99 and score difference as -99 to 99.
            If sYrdsGo_From = "" Then
                sYrdsGo_From = "0"
            End If

            If sYrdsGo_To = "" Then
                sYrdsGo_To = "99"
            End If

            ' A missing starting yard line loads as the range -1 to 1.
            If sYardLn_From = "" Then
                sYardLn_From = "-1"
            End If

            If sYardLn_To = "" Then
                sYardLn_To = "1"
            End If

            If sScoreDiff_From = "" Then
                sScoreDiff_From = "-99"
            End If

            If sScoreDiff_To = "" Then
                sScoreDiff_To = "99"
            End If

            ' Missing stat yardage becomes -99 to 109.
            If sStats_From = "" Then
                sStats_From = "-99"
            End If

            If sstats_To = "" Then
                sstats_To = "109"
            End If

            ' AND is the player search type used when none was saved. It decides which of the
            ' three player toggle buttons is switched on at the end.
            If sPPSearchType = "" Then
                sPPSearchType = "AND"
            End If

            ' The league must be chosen before the conference and division lists, because those
            ' branches test rddlLeague.Text.
            Dim ddlIndex As Integer = -1
            'Added find exact to make sure capitalization is dealt with
            ddlIndex = Me.rddlLeague.FindStringExact(sLeague)
            ' FindStringExact returns -1 when no entry matches, and the first league entry is then
            ' selected.
            If ddlIndex <> -1 Then
                Me.rddlLeague.SelectedIndex = ddlIndex
            Else
                Me.rddlLeague.SelectedIndex = 0
            End If

            ' Season 
            Dim seasons As String() = sSeason.Split(",") ' All selected seasons
            ' Clearing first makes the checked seasons exactly those in the saved list, rather
            ' than adding to what was already checked.
            rckddlSeason.CheckedItems.Clear()
            ' The loop reuses sSeason as its loop variable, so after the loop it holds the last
            ' list entry instead of the full comma-separated text.
            For Each sSeason In seasons
                'Changed find string to find exact to make sure capitalization is dealt with
                Dim seasonIndex = Me.rckddlSeason.FindStringExact(sSeason)
                If seasonIndex > -1 Then
                    rckddlSeason.Items(seasonIndex).Checked = True
                Else
                    ' Each entry that is not in the list checks the first item. With "2019,xyz",
                    ' both the 2019 item and item 0 end up checked.
                    rckddlSeason.Items(0).Checked = True
                End If
            Next
            'sSeasonType
            Dim blSeasonTypeSet As Boolean = False
            For Each season As RadListDataItem In rddlSeasonType.Items
                ' UCase makes the match case-insensitive on the item's Value, so "reg" and "REG"
                ' select the same entry.
                If UCase(season.Value) = UCase(sSeasonType) Then
                    rddlSeasonType.SelectedItem = season
                    blSeasonTypeSet = True
                    Exit For
                End If
            Next
            If Not blSeasonTypeSet Then
                ' Index 1, not 0, is the fallback here. The inline note says that is the regular
                ' season.
                rddlSeasonType.SelectedIndex = 1 ' Default to regular season
            End If
            ' Week
            Dim weeks As String() = sWeek.Split(",") ' All selected weeks
            ' Weeks use the same rules as seasons: the list is cleared, each entry is matched
            ' exactly, and each unmatched entry checks item 0.
            rckddlWeek.CheckedItems.Clear()
            For Each sWeek In weeks
                Dim weekIndex As Integer = Me.rckddlWeek.FindStringExact(sWeek)
                If weekIndex > -1 Then
                    rckddlWeek.Items(weekIndex).Checked = True
                Else
                    rckddlWeek.Items(0).Checked = True
                End If

            Next

            'sConference
            Dim blConferenceSet As Boolean = False
            ' Conference is matched on the display Text and is case-sensitive, unlike season type.
            ' Only the list for the current league is updated; the other keeps its selection.
            If rddlLeague.Text = "NCAA" Then
                For Each conference As RadListDataItem In rddlConferenceNCAA.Items
                    If conference.Text = sConference Then
                        rddlConferenceNCAA.SelectedItem = conference
                        blConferenceSet = True
                        Exit For
                    End If
                Next
                If Not blConferenceSet Then
                    rddlConferenceNCAA.SelectedIndex = 0 ' Default to all conferences
                End If
            Else
                For Each conference As RadListDataItem In rddlConference.Items
                    If conference.Text = sConference Then
                        rddlConference.SelectedItem = conference
                        blConferenceSet = True
                        Exit For
                    End If
                Next
                If Not blConferenceSet Then
                    rddlConference.SelectedIndex = 0 ' Default to all conferences
                End If
            End If

            'sDivision
            Dim blDivisionSet As Boolean = False
            ' The same league test chooses which division list receives the saved division.
            If rddlLeague.Text = "NCAA" Then
                ' NCAA
                For Each division As RadListDataItem In rddlDivisionNCAA.Items
                    If division.Text = sDivision Then
                        rddlDivisionNCAA.SelectedItem = division
                        blDivisionSet = True
                        Exit For
                    End If
                Next
                If Not blDivisionSet Then
                    rddlDivisionNCAA.SelectedIndex = 0 ' Default to all divisions
                End If

            Else
                For Each division As RadListDataItem In rddlDivision.Items
                    If division.Text = sDivision Then
                        rddlDivision.SelectedItem = division
                        blDivisionSet = True
                        Exit For
                    End If
                Next
                If Not blDivisionSet Then
                    rddlDivision.SelectedIndex = 0 ' Default to all divisions
                End If
            End If

            'sClubId
            Dim blClubIdSet As Boolean = False
            For Each club As RadListDataItem In rddlClub.Items
                ' Clubs are matched by converting each item's Value to a string and comparing it
                ' exactly with the saved id.
                If CStr(club.Value) = sClubId Then
                    rddlClub.SelectedItem = club
                    blClubIdSet = True
                    Exit For
                End If
            Next
            If Not blClubIdSet Then
                rddlClub.SelectedIndex = 0 ' Default to all clubs
            End If

            ' Quarter
            Dim quarters As String() = sQtr.Split(",") ' All selected quarters
            Dim blQuarterSet As Boolean = False
            rckddlQuarter.CheckedItems.Clear()
            For Each subItem As RadCheckedListDataItem In rckddlQuarter.Items
                If Array.IndexOf(quarters, subItem.Value) <> -1 Then
                    subItem.Checked = True
                    blQuarterSet = True
                End If
            Next
            If Not blQuarterSet Then
                rckddlQuarter.Items(0).Checked = True
            End If

            ' Down
            Dim downs As String() = sDown.Split(",") ' All selected downs
            Dim blDownSet As Boolean = False
            rckddlDown.CheckedItems.Clear()
            For Each subItem As RadCheckedListDataItem In rckddlDown.Items
                If Array.IndexOf(downs, subItem.Tag) <> -1 Then
                    subItem.Checked = True
                    blDownSet = True
                End If
            Next
            If Not blDownSet Then
                rckddlDown.Items(0).Checked = True
            End If

            ' CDec throws on text that is not numeric, for example "ten", and the catch below then
            ' reports the whole load as invalid.
            rspnYardsToGoMin.Value = CDec(sYrdsGo_From)
            rspnYardsToGoMax.Value = CDec(sYrdsGo_To)

            rspnStartingYardLineMin.Value = CDec(sYardLn_From)
            rspnStartingYardLineMax.Value = CDec(sYardLn_To)

            ' The saved text goes into the clock box as it is, with no parsing or checks.
            rtxtClockTime.Text = sTime ' default to full quarter

            ' The literal text "null" is treated the same as an empty id. In either case the
            ' player box and lookupPlayerId keep their current values.
            If sPlayerId <> "null" And sPlayerId <> "" Then
                rtxtPlayer.Text = sPlayerName
                lookupPlayerId = sPlayerId
            End If

            'sStatCat
            If sStatCat = "Offense" Then
                rddlStatsCategory.SelectedIndex = 1
            ElseIf sStatCat = "Defense" Then
                rddlStatsCategory.SelectedIndex = 2
            ElseIf sStatCat = "Kicks" Then
                rddlStatsCategory.SelectedIndex = 3
            ElseIf sStatCat = "Team" Then
                rddlStatsCategory.SelectedIndex = 4
            ElseIf sStatCat = "Other" Then
                rddlStatsCategory.SelectedIndex = 5
            End If

            ' Stats
            Dim statistics As String() = sStats.Split(";")
            Dim blStatsSet As Boolean = False
            rddchkStatistics.CheckedItems.Clear()
            For Each subItem As RadCheckedListDataItem In rddchkStatistics.Items
                If Array.IndexOf(statistics, subItem.Text) <> -1 Then
                    subItem.Checked = True
                    blStatsSet = True
                End If
            Next
            If Not blStatsSet Then
                rddchkStatistics.Items(0).Checked = True
            End If

            ' Stat yardage goes through CDec like the other ranges, so non-numeric saved text
            ' fails the whole load.
            rspnStatsYardsMin.Value = CDec(sStats_From)
            rspnStatsYardsMax.Value = CDec(sstats_To)

            If sPlayerIdPP <> "null" And sPlayerIdPP <> "" Then

                ' Ids are split on commas and names on semicolons, then paired by position. Ids
                ' "12,34" with names "Ann;Bo" add Ann with value 12 and Bo with value 34. A
                ' repeated id takes the name at its first position.
                Dim aPlayers As String() = sPlayerIdPP.Split(",")
                Dim aPlayerNames As String() = sPlayerNamePP.Split(";")
                For Each sPlayerIdItem As String In aPlayers
                    Dim plistItem As New RadListDataItem(aPlayerNames(Array.IndexOf(aPlayers, sPlayerIdItem)), sPlayerIdItem)
                    ' The new items are added to whatever rlstPlayers already holds; the list is
                    ' not cleared first.
                    Me.rlstPlayers.Items.Add(plistItem)
                Next
            End If
            ' The three search-type buttons appear only once the list has at least one player. And
            ' is switched on first, and the search-type block below may then switch on another.
            If Not (rlstPlayers.Items.Count) = 0 Then
                rtbPlayersAnd.ToggleState = ToggleState.On
                rtbPlayersAnd.Visible = True
                rtbPlayersOr.Visible = True
                rtbPlayersNot.Visible = True
            End If
            'sPPSearchType
            If sPPSearchType = "AND" Then
                rtbPlayersAnd.ToggleState = ToggleState.On
            ElseIf sPPSearchType = "OR" Then
                rtbPlayersOr.ToggleState = ToggleState.On
            Else
                rtbPlayersNot.ToggleState = ToggleState.On
            End If

            ' The saved play description is copied into the text box as it is, and is empty when
            ' the node is missing.
            rtxtPlayDescription.Text = sPlayDescription

            ' The load can only switch looped playback on. A search saved without looping leaves
            ' [Global].gLoopPlayback at whatever it already was.
            If bLoop = True Then

                [Global].gLoopPlayback = True
            End If

        Catch ex As Exception

            ' Every failure in this method ends here with the same message. That includes a
            ' missing ContentType root, a node without a value attribute, non-numeric yardage for
            ' CDec, a Loop or MostRecentGamesFirst value that does not convert to Boolean, and
            ' fewer player names than player ids. The original exception is passed on as the inner one.
            Throw New Exception("Invalid search parameter data", ex)

        End Try
    End Sub
#End Region


End Class
