' Checks the play-search form's selections, turns them into an ordered argument array and runs the
' query through a search worker while a progress dialog shows the elapsed time. Search starts the
' worker and then polls its mDone and mCanceled flags on the UI thread, pumping messages so the
' dialog's cancel button and closing can reach CancelQuery. The returned rows become one Play per
' play id in ConvertSearchResultsToPlays, and the plays and elapsed seconds are raised through
' PlaySearchCompleted in a PlaySearchCompletedArgs. The load handler fills the fixed lists and
' wires the toggle groups before Init runs, and the key handlers pass video playback keys to the
' notifier.
Imports System.Data.SqlClient
Imports Telerik.WinControls
Imports Telerik.WinControls.Enumerations
Imports Telerik.WinControls.UI
Imports CalmeTia.CalmeTiaAnywhere
Imports CalmeTia.Models
Imports CalmeTia.TelerikHelpers

Partial Public Class frmPlaySearch
    Inherits CalmeTia.VisionDialogFormBase

#Region " API Methods "

    ''' <summary>
    ''' Runs one search from the current control values. It returns without raising
    ''' PlaySearchCompleted on a failed check, a cancel, an error or an empty result.
    ''' </summary>
    Friend Sub Search()

        ' Handles pending window messages before the controls are read.
        Application.DoEvents()

        ' The checks run in this order and stop at the first empty selection. Each one switches to
        ' the tab page that holds the control, focuses it and names it in the message.
        If rckddlSeason.CheckedItems.Count = 0 Then

            rpgvwSearchPages.SelectedPage = rpgvwGamesPlayStats
            rckddlSeason.Focus()
            RadMessageBox.Show("'Season' selection is missing.", gAppName, Windows.Forms.MessageBoxButtons.OK, RadMessageIcon.Error)
            Exit Sub

        ElseIf rckddlWeek.CheckedItems.Count = 0 Then

            rpgvwSearchPages.SelectedPage = rpgvwGamesPlayStats
            rckddlWeek.Focus()
            RadMessageBox.Show("'Week' selection is missing.", gAppName, Windows.Forms.MessageBoxButtons.OK, RadMessageIcon.Error)
            Exit Sub

        ElseIf rddlPlaySituationPlayType.SelectedItems.Count = 0 Then

            rpgvwSearchPages.SelectedPage = rpgvwAdvanced
            rddlPlaySituationPlayType.Focus()
            RadMessageBox.Show("'Play Type' selection is missing.", gAppName, Windows.Forms.MessageBoxButtons.OK, RadMessageIcon.Error)
            Exit Sub

        ElseIf rckddlQuarter.CheckedItems.Count = 0 Then

            rpgvwSearchPages.SelectedPage = rpgvwAdvanced
            rckddlQuarter.Focus()
            RadMessageBox.Show("'Quarter' selection is missing.", gAppName, Windows.Forms.MessageBoxButtons.OK, RadMessageIcon.Error)
            Exit Sub

        ElseIf rckddlDown.CheckedItems.Count = 0 Then

            rpgvwSearchPages.SelectedPage = rpgvwAdvanced
            rckddlDown.Focus()
            RadMessageBox.Show("'Down' selection is missing.", gAppName, Windows.Forms.MessageBoxButtons.OK, RadMessageIcon.Error)
            Exit Sub

        ElseIf rddchkStatistics.CheckedItems.Count = 0 Then

            rpgvwSearchPages.SelectedPage = rpgvwGamesPlayStats
            rddchkStatistics.Focus()
            RadMessageBox.Show("'Statistics' selection is missing.", gAppName, Windows.Forms.MessageBoxButtons.OK, RadMessageIcon.Error)
            Exit Sub

        End If

        ' The Team check below lets a stat list of exactly "0" pass even when a player is chosen.
        Dim stats As String = rddchkStatistics.GetCommaDelimitedList(TelerikExtensions.ListDataItemValueAttribute.ValueAttribute)

        ' VB's And does not short-circuit, so every part is evaluated. A Team category with a stat
        ' list other than "0" and a looked-up player is refused.
        If rddlStatsCategory.Text = "Team" And (stats <> "0" And lookupPlayerId <> "") Then

            RadMessageBox.Show("You're attempting a 'Team' stat search while having also selected a player. This search will not return any results unless the player is removed.",
                               "Invalid Search Criteria", System.Windows.Forms.MessageBoxButtons.OK, RadMessageIcon.Error)
            Exit Sub

        End If

        ' The play type Tags are set at load in list order, so "1" is Offense and "2" is Defense.
        ' A club Value of "0" with either of them is refused.
        If (rddlClub.SelectedItem.Value = "0" And (rddlPlaySituationPlayType.SelectedItem.Tag = "1" Or rddlPlaySituationPlayType.SelectedItem.Tag = "2")) Then

            RadMessageBox.Show("You can't search on 'ALL' clubs and play type of 'Offense' or 'Defense'. Please either select a specific club or select 'ALL' or 'Kicks' play type and try again.",
                           "Invalid Search Criteria", Windows.Forms.MessageBoxButtons.OK, RadMessageIcon.Error)
            Exit Sub

        End If

        Dim tmpConference As String = ""
        Dim tmpDivision As String = ""

        Dim tmpPlayDesc As String = ""

        ' For SYRITRA the division text is split on spaces. Its second word is the division, and
        ' its first word becomes the conference when the conference is ALL. For example,
        ' conference ALL and division "Alpha Beta" give conference "Alpha" and division "Beta".
        ' Any ALL value stays an empty string.
        If rddlLeague.Text = "SYRITRA" Then

            Dim tmpConf As String = rddlConference.Text
            Dim tmpDiv As String = rddlDivision.Text

            If tmpConf = "ALL" And tmpDiv <> "ALL" Then

                tmpConf = tmpDiv.Split(" ")(0)

            End If

            If tmpDiv <> "ALL" Then

                tmpDivision = tmpDiv.Split(" ")(1)

            End If

            If tmpConf <> "ALL" Then

                tmpConference = tmpConf

            End If

        ElseIf rddlLeague.Text = "NCAA" Then

            ' An NCAA conference text that starts with Independent supplies the division from its
            ' fourth space-separated word.
            Dim tmp As String = rddlConferenceNCAA.Text
            Dim tmpDiv As String = rddlDivisionNCAA.Text

            If tmp.StartsWith("Independent") Then

                tmpDiv = tmp.Split(" ")(3)

            End If

            ' This tests the division control's own text, not tmpDiv. An Independent conference's
            ' derived division is therefore passed only when the division list is not set to ALL.
            If rddlDivisionNCAA.Text <> "ALL" Then

                tmpDivision = tmpDiv

            End If

            If rddlConferenceNCAA.Text <> "ALL" Then

                tmpConference = tmp

            End If
        Else

            ' Other leagues copy both texts as they are, and ALL becomes an empty string.
            If rddlDivision.Text <> "ALL" Then

                tmpDivision = rddlDivision.Text

            End If

            If rddlConference.Text <> "ALL" Then

                tmpConference = rddlConference.Text

            End If
        End If

        tmpPlayDesc = rtxtPlayDescription.Text

        'Parse out quoted strings in the 'Play Description' searchfields and replace with an argument
        'Then add argument back to 'Play Description' searchfield after the "%" symbols are added to the string
        If tmpPlayDesc <> "" Then

            Dim quotedItems As List(Of String) = tmpPlayDesc.ParseQuotedStrings()
            Dim index As Integer = 0

            For Each search As String In quotedItems

                ' Each quoted phrase is swapped for a |n| marker so that its inner spaces survive
                ' the space-to-% step. For example, run "left end" becomes run |0|, then run%|0|,
                ' then run%left end.
                tmpPlayDesc = tmpPlayDesc.Replace($"""{search}""", $"|{index}|")
                index += 1

            Next

            ' Stray quotes are dropped and the remaining spaces turn into % wildcards.
            tmpPlayDesc = tmpPlayDesc.Replace("""", "").Trim().Replace(" ", "%")
            ' This runs after the wildcard step, so the added leading space is not turned into %.
            If tmpPlayDesc = "ob" Then tmpPlayDesc = " ob"

            index = 0
            For Each search As String In quotedItems

                tmpPlayDesc = tmpPlayDesc.Replace($"|{index}|", search)
                index += 1

            Next

        End If

        Dim prs As List(Of PlaySearchResult) = Nothing

        Dim parms() As Object
        Dim playSearchWorker As SearchWorker


        ' The entries are positional. The player layout puts strPlayers after lookupPlayerId and
        ' adds two flags at the end, so the two arrays differ from the seventh entry on.
        If rlstPlayers.Items.Count > 0 Then

            Dim strPlayers As String = ""

            For Each item As RadListDataItem In rlstPlayers.Items

                strPlayers += item.Value.ToString() + ","

            Next

            ' This removes the trailing comma. For example, items 12 and 34 give "12,34".
            If strPlayers <> "" Then strPlayers = strPlayers.Left(strPlayers.Length - 1)

            ' Season and Week pass their Value attributes, while Quarter and Down pass their Tags.
            ' The last flag is True for either Or or Not, so Not always brings the Or flag with
            ' it.
            parms = {rddlLeague.Text,
                     rckddlSeason.GetCommaDelimitedList(TelerikExtensions.ListDataItemValueAttribute.ValueAttribute),
                     rddlSeasonType.SelectedItem.Value,
                     rckddlWeek.GetCommaDelimitedList(TelerikExtensions.ListDataItemValueAttribute.ValueAttribute),
                     rckddlQuarter.GetCommaDelimitedList(TelerikExtensions.ListDataItemValueAttribute.TagAttribute),
                     lookupPlayerId,
                     strPlayers,
                     tmpConference,
                     tmpDivision,
                     rddlClub.SelectedItem.Value,
                     rddlPlaySituationPlayType.SelectedItem.Tag,
                     rckddlDown.GetCommaDelimitedList(TelerikExtensions.ListDataItemValueAttribute.TagAttribute),
                     rspnYardsToGoMin.Text,
                     rspnYardsToGoMax.Text,
                     rspnStartingYardLineMin.Text,
                     rspnStartingYardLineMax.Text,
                     rspnStatsYardsMin.Text,
                     rspnStatsYardsMax.Text,
                     stats,
                     tmpPlayDesc,
                     0,
                     rtxtClockTime.Text,
                     rtbPlayersNot.ToggleState = ToggleState.On,
                     rtbPlayersOr.ToggleState = ToggleState.On Or rtbPlayersNot.ToggleState = ToggleState.On
                    }

            playSearchWorker = New PlaysByPlayerSearchWorker()

        Else

            parms = {rddlLeague.Text,
                     rckddlSeason.GetCommaDelimitedList(TelerikExtensions.ListDataItemValueAttribute.ValueAttribute),
                     rddlSeasonType.SelectedItem.Value,
                     rckddlWeek.GetCommaDelimitedList(TelerikExtensions.ListDataItemValueAttribute.ValueAttribute),
                     rckddlQuarter.GetCommaDelimitedList(TelerikExtensions.ListDataItemValueAttribute.TagAttribute),
                     lookupPlayerId,
                     tmpConference,
                     tmpDivision,
                     rddlClub.SelectedItem.Value,
                     rddlPlaySituationPlayType.SelectedItem.Tag,
                     rckddlDown.GetCommaDelimitedList(TelerikExtensions.ListDataItemValueAttribute.TagAttribute),
                     rspnYardsToGoMin.Text,
                     rspnYardsToGoMax.Text,
                     rspnStartingYardLineMin.Text,
                     rspnStartingYardLineMax.Text,
                     rspnStatsYardsMin.Text,
                     rspnStatsYardsMax.Text,
                     stats,
                     tmpPlayDesc,
                     0,
                     rtxtClockTime.Text}

            playSearchWorker = New PlaySearchWorker()

        End If

        ' The three buttons are disabled while the search runs. They are turned back on after the
        ' wait and again in Finally, so an exception cannot leave them disabled.
        Me.Cursor = Cursors.WaitCursor

        Try

            rcbbtnClear.Enabled = False
            rcbbtnSave.Enabled = False
            rcbbtnLoad.Enabled = False

            ' The elapsed time is measured from before RunSearch to after the rows are converted
            ' to plays.
            Dim searchStartTimestamp As DateTime = DateTime.Now

            ' RunSearch is called before the dialog is shown. The loop below only waits for mDone
            ' or mCanceled to become True.
            playSearchWorker.RunSearch(parms)

            Dim frm As New frmSearching()

            Dim btnCancel As Button = frm.btnCancelSearch

            ' Both the cancel button and closing the dialog by any route call the worker's
            ' CancelQuery.
            AddHandler btnCancel.Click, AddressOf playSearchWorker.CancelQuery

            AddHandler frm.FormClosed, AddressOf playSearchWorker.CancelQuery
            frm.StartPosition = FormStartPosition.CenterScreen
            frm.Show(Me)

            ' This polls every 100 ms. The label shows whole seconds, so 12.6 s displays as "13
            ' sec". DoEvents keeps the dialog responsive so that Cancel can be clicked.
            While playSearchWorker.mDone = False And playSearchWorker.mCanceled = False

                frm.lblSearchTime.Text = "Search Time: " & Format(DateTime.Now.Subtract(searchStartTimestamp).TotalSeconds, "0") & " sec"
                Application.DoEvents()

                Threading.Thread.Sleep(100)

            End While

            ' The handlers are removed before Close, so closing the dialog here does not call
            ' CancelQuery on a search that has already finished. Any failure during this teardown
            ' is ignored.
            Try

                If Not frm Is Nothing Then

                    RemoveHandler btnCancel.Click, AddressOf playSearchWorker.CancelQuery
                    RemoveHandler frm.FormClosed, AddressOf playSearchWorker.CancelQuery
                    frm.Close()
                    Application.DoEvents()
                    frm.Dispose()

                End If

            Catch ex As Exception

            End Try

            rcbbtnClear.Enabled = True
            rcbbtnSave.Enabled = True
            rcbbtnLoad.Enabled = True

            ' A cancelled search exits quietly, and Finally still restores the cursor.
            If playSearchWorker.mCanceled = True Then

                Me.Cursor = Cursors.Arrow
                Exit Sub

            End If

            ' The worker's stored error is rethrown into the catch blocks below, so a SqlException
            ' from the worker gets the timeout handling.
            If (Not playSearchWorker.mError Is Nothing) Then

                Throw playSearchWorker.mError

            End If

            prs = playSearchWorker.mPlaySearchResult

            playSearchWorker = Nothing

            Dim plays As List(Of Play) = ConvertSearchResultsToPlays(prs)

            Dim searchDoneTimestamp As DateTime = DateTime.Now
            Dim _ElapsedTime As Double
            Try

                _ElapsedTime = searchDoneTimestamp.Subtract(searchStartTimestamp).TotalSeconds

            Catch ex As Exception

            End Try

            ' Listeners are notified only when at least one play was built. Otherwise the user
            ' sees an information box.
            If plays.Count > 0 Then

                RaiseEvent PlaySearchCompleted(Me, New PlaySearchCompletedArgs(plays, _ElapsedTime))

            Else

                RadMessageBox.Show("No plays match your search criteria. Please refine search and try again.",
                               "No Plays Found", MessageBoxButtons.OK, RadMessageIcon.Info)

            End If

        Catch sqlException As SqlException

            ' Number -2 is the timeout code reported by SqlClient.
            If sqlException.Number = -2 Then

                RadMessageBox.Show("The search exceeded the maximum time allowed of 5 minutes. Please refine your search and try again.",
                               "Search Timeout Expired", MessageBoxButtons.OK, RadMessageIcon.Info)

            Else

                RadMessageBox.Show("Error performing search against Gamevideo database." & vbCrLf & vbCrLf & sqlException.Message,
                           gAppName, Windows.Forms.MessageBoxButtons.OK, RadMessageIcon.Error)

            End If

        Catch ex As Exception

            Me.Cursor = Cursors.Arrow
            RadMessageBox.Show("Error performing search against Gamevideo database." & vbCrLf & vbCrLf & ex.Message,
                                gAppName, Windows.Forms.MessageBoxButtons.OK, RadMessageIcon.Error)
        Finally

            If rcbbtnClear.Enabled = False Then rcbbtnClear.Enabled = True
            If rcbbtnSave.Enabled = False Then rcbbtnSave.Enabled = True
            If rcbbtnLoad.Enabled = False Then rcbbtnLoad.Enabled = True

            Me.Cursor = Cursors.Arrow

        End Try

    End Sub

    ''' <summary>
    ''' This starts a new Play only when a row's Playid differs from the previous row's, so rows for
    ''' the same play must be adjacent. For example, ids 5,5,7 give two plays, but 5,7,5 give three.
    ''' The plays keep the order of the input rows.
    ''' </summary>
    Private Function ConvertSearchResultsToPlays(ByVal searchResults As List(Of PlaySearchResult)) As List(Of Play)

        Dim plays As New List(Of Play)

        Dim prevPlayId As String = ""
        Dim dateZeroProcessed As Boolean = False

        For Each row As PlaySearchResult In searchResults

            If prevPlayId <> row.Playid Then

                prevPlayId = row.Playid

                Dim p As New Play()

                ' The league comes from the current dropdown, not from the row.
                p.League = rddlLeague.Text
                p.Gamekey = row.Gamekey
                p.Season = row.Season
                p.SeasonType = row.Season_Type
                ' The week is padded to two digits, so "3" becomes "03".
                p.Week = Format(CInt(row.Week), "00")
                p.HomeClubName = row.HomeClubName
                p.VisitClubName = row.VisitClubName
                p.HomeclubCode = row.HomeClub
                p.VisitClubCode = row.VisitClub
                p.PlayId = CInt(row.Playid)
                p.Quarter = row.Quarter
                p.ClockTime = row.ClockTime
                ' DBNull columns fall back to an empty string or 0.
                p.PossessionTeam = IIf(Not IsDBNull(row.PossessionTeam), row.PossessionTeam, "")
                p.Down = row.Down
                p.YardsToGo = IIf(Not IsDBNull(row.YardsToGo), row.YardsToGo, 0)
                p.YardLine = row.YardLine
                p.PlayDescription = IIf(Not IsDBNull(row.playdescription), row.playdescription, "")
                ' The sequence is rounded to six decimals by formatting it and parsing it back.
                ' For example, 12.1234567 becomes "000012.123457", which gives 12.123457.
                p.Sequence = CDbl(Format(CDbl(IIf(Not IsDBNull(row.Sequence), row.Sequence, 0)), "000000.000000"))

                dateZeroProcessed = False

                Try

                    ' A failure here skips the remaining date and time fields of this play only.
                    ' Fields already set on the failing play stay set.
                    If dateZeroProcessed = False Then

                        p.TimeOfDay = IIf(Not IsDBNull(row.TimeOfDay), row.TimeOfDay, "")
                        p.GameStartTime = row.GameStartTime
                        p.GameStartTimeET = IIf(Not IsDBNull(row.GameStartTimeET), row.GameStartTimeET, "")
                        p.GameDate = row.GameDate

                        p.SetDateTimeText()

                    End If


                Catch ex As Exception

                    dateZeroProcessed = True

                End Try

                Dim playkey As String = Strings.Right(p.Season, 2) & "-" & StrConv(p.SeasonType, VbStrConv.ProperCase) & "-" & p.Week & " " & p.VisitClubCode & "@" & p.HomeclubCode

                p.VideoClips = New VideoClips()

                plays.Add(p)

            End If

        Next

        Dim ps As New SynchronizedCollection(Of Play)()

        For Each play As Play In plays

            If play.PlayId > 0 Then ps.Add(play.ShallowCopy())

        Next

        Return plays

    End Function

#End Region

#Region " frmPlaySearch form "

    ''' <summary>
    ''' Video playback keys go to the notifier and are marked handled. Any other key is left for
    ''' normal processing.
    ''' </summary>
    Private Sub frmPlaySearch_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        If Helpers.IsVideoPlaybackKey(e) Then

            notifier.Notify(Me, MessageType.VideoPlaybackKeyDown, e)
            e.Handled = True

        Else

            e.Handled = False

        End If

    End Sub

    ''' <summary>
    ''' This mirrors the KeyDown handler for key releases.
    ''' </summary>
    Private Sub frmPlaySearch_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp

        If Helpers.IsVideoPlaybackKey(e) Then

            notifier.Notify(Me, MessageType.VideoPlaybackKeyUp, e)
            e.Handled = True

        Else

            e.Handled = False

        End If

    End Sub



    ''' <summary>
    ''' Any text change in the player box clears the looked-up player id. The Team check and the
    ''' parameter array then see an empty string.
    ''' </summary>
    Private Sub PlayerClearHandler(sender As Object, e As EventArgs)

        lookupPlayerId = ""

    End Sub
    ''' <summary>
    ''' This reuses whatever rbtnClose's click does.
    ''' </summary>
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click

        Me.rbtnClose.PerformClick()

    End Sub

    Private Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click

        Search()

    End Sub

    ''' <summary>
    ''' Restores the position, fills the lists that Init and SetFormDefaults select from, joins the
    ''' toggle groups and the player box, then fills the rest through Init.
    ''' </summary>
    Private Sub frmPlaySearch_Load(sender As Object, e As EventArgs) Handles Me.Load

        FormPositions.SetFormPosition(Me)

        ' The leagues of the older main window's search tabs; Init selects gLeagueSearch among them.
        rddlLeague.Items.AddRange({"NFL", "NCAA"})
        ' Positions as rddlSituation_SelectedIndexChanged reads them: 1 the last two minutes, 2 the red zone.
        rddlSituation.Items.AddRange({"ALL", "Two Minute", "Red Zone"})
        ' Positions as LoadSearchParameters reads them, texts as LoadStatistics reads them.
        rddlStatsCategory.Items.AddRange({"ALL", "Offense", "Defense", "Kicks", "Team", "Other"})
        ' The Tags "0" to "3" follow the list order. Search reads these Tags in its club check and
        ' in the parameter array.
        Dim playType As Integer = 0
        For Each text As String In {"ALL", "Offense", "Defense", "Kicks"}
            rddlPlaySituationPlayType.Items.Add(New RadListDataItem(text) With {.Tag = CStr(playType)})
            playType += 1
        Next

        ' Each Tag marks which toggle group a button belongs to. Each group gets its own changing
        ' and changed handlers.
        For Each btn As RadToggleButton In {rtbStartingYardLineOwn, rtbStartingYardLineOpp}
            btn.Tag = "startingYardLine"
            AddHandler btn.ToggleStateChanging, AddressOf StartingYardLineToggleStateChanging
            AddHandler btn.ToggleStateChanged, AddressOf StartingYardLineToggleStateChanged
        Next
        For Each btn As RadToggleButton In {rtbEndingYardLineOwn, rtbEndingYardLineOpp}
            btn.Tag = "endingYardLine"
            AddHandler btn.ToggleStateChanging, AddressOf EndingYardLineToggleStateChanging
            AddHandler btn.ToggleStateChanged, AddressOf EndingYardLineToggleStateChanged
        Next
        For Each btn As RadToggleButton In {rtbPlayersAnd, rtbPlayersOr, rtbPlayersNot}
            btn.Tag = "players"
            AddHandler btn.ToggleStateChanging, AddressOf PlayersToggleStateChanging
            AddHandler btn.ToggleStateChanged, AddressOf PlayersToggleStateChanged
        Next

        ' Clicking the player box opens the player search, and typing clears any looked-up id.
        AddHandler rtxtPlayer.Click, AddressOf rtxtPlayerSearch_Click
        AddHandler rtxtPlayer.TextChanged, AddressOf PlayerClearHandler

        Init()

    End Sub

    ''' <summary>
    ''' This saves the position that SetFormPosition restores on the next load.
    ''' </summary>
    Private Sub frmPlaySearch_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        FormPositions.SaveFormPosition(Me)
    End Sub

#End Region

End Class

''' <summary>
''' Carries the converted plays and the search duration in seconds to PlaySearchCompleted listeners.
''' Both properties are set only by the constructor.
''' </summary>
Class PlaySearchCompletedArgs
    Inherits EventArgs

    Friend Property Plays As List(Of Play)
    Friend Property ElapsedSeconds As Double

    Friend Sub New(ByVal plays As List(Of Play), ByVal elapsedSeconds As Double)

        Me.Plays = plays
        Me.ElapsedSeconds = elapsedSeconds

    End Sub

End Class
