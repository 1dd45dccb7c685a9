' Shows the home and visiting rosters for the game of a selected play, the players who took part
' in that play, and the game's officials when an official database is configured. A play arrives
' through Play_SelectedIndexChanged or AggStats_SelectedPlayChanged and goes to UpdateRosters.
' UpdateRosters decides whether the game changed, clears the affected lists and calls LoadGame.
' LoadGame runs LoadPlayers and, on a new game only, ShowOrHideOfficialRoster. The four ArrayLists
' cache the list items between calls, and the play rosters are built by cloning matching game
' roster items. The radio buttons and the selected tab together choose which of four overlapping
' list views is brought to the front.
Imports Telerik.WinControls

Public Class frmRoster

    ''' <summary>
    ''' Read by LoadPlayers and LoadOfficials; UpdateRosters overwrites them, and frmRoster_Load
    ''' uses whatever values they hold when the form loads.
    ''' </summary>
    Public mLeague As String
    Public mGameKey As Integer
    Public mPlayId As Integer
    ''' <summary>
    ''' Holds the column last sorted normally, or -1 after a reverse sort; it starts at 0, so a
    ''' first click on column 0 already sorts in reverse.
    ''' </summary>
    Private mSortedColHome As Integer
    Private mSortedColVisit As Integer

    Private mSortedColHomePlay As Integer
    Private mSortedColVisitPlay As Integer

    ''' <summary>
    ''' Game roster items that are also shown in lvwHome and lvwVisit; kept across plays of the same
    ''' game so the play rosters can clone from them, and cleared only when the game changes.
    ''' </summary>
    Private mArrHomeGameRoster As New ArrayList
    ''' <summary>
    ''' Play roster items, rebuilt for every play, because participation differs from play to play.
    ''' </summary>
    Private mArrHomePlayRoster As New ArrayList
    Private mArrVisitGameRoster As New ArrayList
    Private mArrVisitPlayRoster As New ArrayList
    ''' <summary>
    ''' True on form load and whenever the game key changes; gates the rebuild of the game rosters
    ''' and the reload of the officials.
    ''' </summary>
    Private mGameChanged As Boolean
    ''' <summary>
    ''' Club name of the radio button that was last selected, so the same club stays selected when a
    ''' new game puts it on the other side.
    ''' </summary>
    Private mPrevClub As String
    Private mPPTab As TabPage  'Player Participation tab
    Private Const GET_OFFICIAL_ROSTER_PROC As String = "p_GetOfficialsForGame"
    Private Const OFFICIAL_ROSTER_COL_OFFICIALWITHPOSITION As String = "OfficialWithPosition"

    ''' <summary>
    ''' Adds the officials tab when at least one official is returned and appends one item per
    ''' official. lvwOfficials is cleared only on a game change, and LoadGame calls this method only
    ''' then, so entries are not duplicated. When the result is Nothing or empty, the tab is
    ''' removed.
    ''' </summary>
    Private Sub ShowOrHideOfficialRoster()

        Dim officials As List(Of String) = LoadOfficials(mGameKey)

        If officials IsNot Nothing AndAlso officials.Count > 0 Then
            If Not TabControl1.TabPages.ContainsKey(tabOfficialRoster.Name) Then
                TabControl1.TabPages.Add(tabOfficialRoster)
            End If

            For Each official In officials
                lvwOfficials.Items.Add(New ListViewItem(official))
                ResizeLastColumn(lvwOfficials)
            Next
        ElseIf TabControl1.TabPages.ContainsKey(tabOfficialRoster.Name) Then
            TabControl1.TabPages.Remove(tabOfficialRoster)
        End If
    End Sub
    ''' <summary>
    ''' Players are loaded on every play; officials only on a new game, matching when UpdateRosters
    ''' clears lvwOfficials.
    ''' </summary>
    Private Sub LoadGame()
        LoadPlayers()
        If mGameChanged Then
            ShowOrHideOfficialRoster()
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when gSqlConnsAppConfig has no "OfficialDB" entry or when opening or reading
    ''' throws, so the caller hides the tab in both cases. The connection is disposed in Finally on
    ''' every path, including the early returns.
    ''' </summary>
    Private Function LoadOfficials(ByVal gameKey As Integer) As List(Of String)

        Dim officialsList As List(Of String) = Nothing
        Dim officialsSqlConnection As SqlClient.SqlConnection = Nothing

        Try
            If gSqlConnsAppConfig.ContainsKey("OfficialDB") Then
                officialsSqlConnection = New SqlClient.SqlConnection(CStr(gSqlConnsAppConfig("OfficialDB")))
                officialsSqlConnection.Open()
                officialsList = GetOfficialsForGame(officialsSqlConnection, gameKey)
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        Finally
            If officialsSqlConnection IsNot Nothing Then
                officialsSqlConnection.Dispose()
            End If
        End Try
        Return officialsList
    End Function

    Private Function GetOfficialsForGame(ByVal connection As SqlClient.SqlConnection, ByVal gameKey As Integer) As List(Of String)
        Dim officialsList As List(Of String)
        Using cmd As New SqlClient.SqlCommand(GET_OFFICIAL_ROSTER_PROC, connection)
            cmd.AddParameter(False, "@intGamekey", SqlDbType.Int, 0, gameKey)
            cmd.CommandTimeout = 30
            cmd.CommandType = CommandType.StoredProcedure
            Dim reader As SqlClient.SqlDataReader
            reader = cmd.ExecuteReader()
            officialsList = New List(Of String)()
            While reader.Read()
                officialsList.Add(CStr(reader(OFFICIAL_ROSTER_COL_OFFICIALWITHPOSITION)))
            End While
            reader.Close()
        End Using
        Return officialsList
    End Function

    ''' <summary>
    ''' Fetches the roster for the league, game and play in a single API call and uses only its
    ''' first entry. Team names come from that entry. The game roster lists are built only on a game
    ''' change, and the play rosters are built on every call. Any exception is shown in a message
    ''' box instead of being raised.
    ''' </summary>
    Private Sub LoadPlayers()
        Try

            Dim homeTeam As String = ""
            Dim visitTeam As String = ""
            Dim homeCode As String = ""
            Dim visitCode As String

            Dim gameRoster As List(Of CalmeTiaAnywhere.GameRoster) = CalmeTia.CalmeTiaAnywhere.API.GetGameRoster(Me.mLeague, CStr(mGameKey), CStr(mPlayId))
            If gameRoster.Count > 0 Then
                homeCode = gameRoster(0).HomeClubCode
                homeTeam = gameRoster(0).HomeClub
                visitCode = gameRoster(0).VisitClubCode
                visitTeam = gameRoster(0).VisitClub
            End If

            Dim station As String

            ' A radio's text is rewritten only when the club differs. If the new name matches the
            ' previously selected club, that radio is checked. For example, a club that was
            ' visiting and is now home gets radHome checked.
            If radHome.Text <> homeTeam Then
                radHome.Text = homeTeam
                If radHome.Text = Me.mPrevClub Then
                    radHome.Checked = True
                End If
            End If
            If radVisit.Text <> visitTeam Then
                radVisit.Text = visitTeam
                If radVisit.Text = Me.mPrevClub Then
                    radVisit.Checked = True
                End If
            End If

            ' Remembers the selected club for the next game comparison.
            If radHome.Checked Then
                Me.mPrevClub = radHome.Text
            Else
                Me.mPrevClub = radVisit.Text
            End If

            ' Within the same game, the cached game roster items from the earlier call stay in
            ' place.
            If Me.mGameChanged Then

                If gameRoster(0).RosterPlayer.Count = 0 Then
                    RadMessageBox.Show("Roster data not found for this game in Gamevideo database.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                    Exit Sub
                End If

                Dim lvItem As ListViewItem

                For Each RP As CalmeTia.CalmeTiaAnywhere.RosterPlayer In gameRoster(0).RosterPlayer

                    ' A player belongs to the home list when ClubCityName equals the home club
                    ' name; every other player goes to the visiting list.
                    If RP.ClubCityName = homeTeam Then
                        lvItem = New ListViewItem(RP.JerseyNumber.ToString())
                        Me.mArrHomeGameRoster.Add(lvItem)
                    Else
                        lvItem = New ListViewItem(RP.JerseyNumber.ToString())
                        Me.mArrVisitGameRoster.Add(lvItem)
                    End If

                    ' Turns the name into "Last, First". The split is at the first period if there
                    ' is one, otherwise at the first space. "J.Smith" becomes "Smith, J", and
                    ' "John Smith" (space at position 5, length 10, right 5 characters) becomes
                    ' "Smith, John". A name with neither character is kept as is.
                    If InStr(RP.Name, ".") = 0 Then
                        If InStr(RP.Name, " ") > 0 Then
                            station = Strings.Left(RP.Name, InStr(RP.Name, " ") - 1)
                            lvItem.SubItems.Add(Strings.Right(RP.Name, RP.Name.Length - InStr(RP.Name, " ")) + ", " + station)
                        Else
                            lvItem.SubItems.Add(RP.Name)
                        End If
                    Else
                        station = Strings.Left(RP.Name, InStr(RP.Name, ".") - 1)
                        lvItem.SubItems.Add(Strings.Right(RP.Name, RP.Name.Length - InStr(RP.Name, ".")) + ", " + station)
                    End If

                    ' Column order is jersey, name, position, status; the play roster matching
                    ' below relies on the jersey being the first sub-item.
                    lvItem.SubItems.Add(RP.Position)

                    ' Maps a one-letter status code to display text; a DBNull or unrecognized code
                    ' shows "N/A".
                    If Not IsDBNull(RP.Status) Then
                        If RP.Status = "S" Then
                            lvItem.SubItems.Add("Started")
                        ElseIf RP.Status = "P" Then
                            lvItem.SubItems.Add("Played")
                        ElseIf RP.Status = "I" Then
                            lvItem.SubItems.Add("Injured")
                        ElseIf RP.Status = "N" Then
                            lvItem.SubItems.Add("Inactive")
                        ElseIf RP.Status = "X" Then
                            lvItem.SubItems.Add("Did Not Play")
                        ElseIf RP.Status = "R" Then
                            lvItem.SubItems.Add("I.Reserve")
                        Else
                            lvItem.SubItems.Add("N/A")
                        End If
                    Else
                        lvItem.SubItems.Add("N/A")
                    End If
                Next
                ' The same ListViewItem instances stay in the arrays and in the list views.
                For Each lvi1 As ListViewItem In Me.mArrHomeGameRoster
                    lvwHome.Items.Add(lvi1)
                Next
                For Each lvi2 As ListViewItem In Me.mArrVisitGameRoster
                    lvwVisit.Items.Add(lvi2)
                Next
            End If
            '
            ' Player Participation data:
            '
            If gameRoster(0).PlayerParticipationPlayer.Count = 0 Then
                ' The play roster tab is removed only while it is still shown.
                If TabControl1.TabPages.Contains(tabPlayRoster) Then
                    ' The removed tab is kept in mPPTab.
                    mPPTab = tabPlayRoster
                    TabControl1.TabPages.Remove(tabPlayRoster)
                End If
            Else
                ' The play roster tab is put back at index 1, directly after the game roster tab,
                ' when participation data exists.
                If Not TabControl1.TabPages.Contains(tabPlayRoster) Then
                    TabControl1.TabPages.Insert(1, tabPlayRoster)
                End If
                ' Each participant is matched to a game roster item by uniform number, compared
                ' case-insensitively with the jersey text. Side is chosen by ClubCode against the
                ' home code, and any other code is treated as visiting. Participants with no
                ' matching jersey are dropped. The item is cloned because a ListViewItem can
                ' belong to only one ListView. Each record has its own Try so one failing record
                ' does not stop the rest.
                For Each ppPlayer As CalmeTia.CalmeTiaAnywhere.PlayerParticipationPlayer In gameRoster(0).PlayerParticipationPlayer
                    Try
                        If ppPlayer.ClubCode = homeCode Then
                            For Each lvi3 As Windows.Forms.ListViewItem In Me.mArrHomeGameRoster
                                If UCase(lvi3.SubItems(0).Text) = UCase(ppPlayer.UniformNumber) Then
                                    Me.mArrHomePlayRoster.Add(lvi3.Clone)
                                    Exit For
                                End If
                            Next
                        Else
                            For Each lvi4 As Windows.Forms.ListViewItem In Me.mArrVisitGameRoster
                                If UCase(lvi4.SubItems(0).Text) = UCase(ppPlayer.UniformNumber) Then
                                    Me.mArrVisitPlayRoster.Add(lvi4.Clone)
                                    Exit For
                                End If
                            Next
                        End If
                        Continue For
                    Catch exp As Exception
                    End Try
                Next
                For Each lvi5 As Windows.Forms.ListViewItem In Me.mArrHomePlayRoster
                    lvwHomePlay.Items.Add(lvi5)
                Next
                For Each lvi6 As Windows.Forms.ListViewItem In Me.mArrVisitPlayRoster
                    lvwVisitPlay.Items.Add(lvi6)
                Next
            End If

            ' Widths are recalculated after filling, because the column fit depends on the item
            ' count.
            ResizeLastColumn(lvwHome)
            ResizeLastColumn(lvwVisit)
            ResizeLastColumn(lvwHomePlay)
            ResizeLastColumn(lvwVisitPlay)

        Catch exp As Exception
            RadMessageBox.Show(("Error loading Game Roster." + vbCrLf + vbCrLf) + exp.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
        Finally
            ' Closes the shared gOSqlConn if it is still open, whether loading succeeded or
            ' failed.
            If gOSqlConn IsNot Nothing Then
                If gOSqlConn.State = ConnectionState.Open Then
                    gOSqlConn.Close()
                End If
            End If

        End Try

    End Sub


    ''' <summary>
    ''' Forces a full load as a new game, restores the owner's cursor and turns on KeyPreview so the
    ''' form sees key presses before its controls. It opens on the play roster tab when that tab is
    ''' enabled.
    ''' </summary>
    Private Sub frmRoster_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        mGameChanged = True
        LoadGame()
        Owner.Cursor = Cursors.Arrow
        KeyPreview = True
        If tabPlayRoster.Enabled Then
            TabControl1.SelectedIndex = 1
        Else
            TabControl1.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Closes the shared connection if it is open before closing the form.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        If gOSqlConn IsNot Nothing Then
            If gOSqlConn.State = ConnectionState.Open Then
                gOSqlConn.Close()
            End If
        End If
        Me.Close()

    End Sub

    ''' <summary>
    ''' A new comparer is built on every click. A second click on the same column sets m_bAltSort
    ''' and resets the tracker to -1, so a third click sorts normally again. Setting
    ''' ListViewItemSorter triggers the sort. Any exception is ignored.
    ''' </summary>
    Private Sub lvwHome_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwHome.ColumnClick

        Dim oComp As ListViewItemComparer = New ListViewItemComparer(e.Column)
        Try
            If mSortedColHome = e.Column Then
                oComp.m_bAltSort = True
                mSortedColHome = -1
            Else
                mSortedColHome = e.Column
            End If

            Me.lvwHome.ListViewItemSorter = oComp
        Catch
            ' Don't care

        End Try

    End Sub

    ''' <summary>
    ''' Same toggle as lvwHome_ColumnClick, tracked in mSortedColVisit.
    ''' </summary>
    Private Sub lvwVisit_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwVisit.ColumnClick

        Dim oComp As ListViewItemComparer = New ListViewItemComparer(e.Column)
        Try
            If Me.mSortedColVisit = e.Column Then
                oComp.m_bAltSort = True
                mSortedColVisit = -1
            Else
                mSortedColVisit = e.Column
            End If

            Me.lvwVisit.ListViewItemSorter = oComp
        Catch
            ' Don't care

        End Try

    End Sub

    ''' <summary>
    ''' Same toggle, tracked in mSortedColHomePlay.
    ''' </summary>
    Private Sub lvwHomePlay_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwHomePlay.ColumnClick

        Dim oComp As ListViewItemComparer = New ListViewItemComparer(e.Column)
        Try
            If Me.mSortedColHomePlay = e.Column Then
                oComp.m_bAltSort = True
                Me.mSortedColHomePlay = -1
            Else
                Me.mSortedColHomePlay = e.Column
            End If

            Me.lvwHomePlay.ListViewItemSorter = oComp
        Catch
            ' Don't care

        End Try

    End Sub

    ''' <summary>
    ''' Same toggle, tracked in mSortedColVisitPlay.
    ''' </summary>
    Private Sub lvwVisitPlay_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwVisitPlay.ColumnClick

        Dim oComp As ListViewItemComparer = New ListViewItemComparer(e.Column)
        Try
            If Me.mSortedColVisitPlay = e.Column Then
                oComp.m_bAltSort = True
                Me.mSortedColVisitPlay = -1
            Else
                Me.mSortedColVisitPlay = e.Column
            End If

            Me.lvwVisitPlay.ListViewItemSorter = oComp
        Catch
            ' Don't care

        End Try

    End Sub


    ''' <summary>
    ''' Index 0 shows the game roster pair; any other index shows the play roster pair. In each case
    ''' the list view for the checked team is raised above its counterpart.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged

        If TabControl1.SelectedIndex = 0 Then  ' Game Roster
            If radVisit.Checked Then
                lvwVisit.BringToFront()
            Else
                lvwHome.BringToFront()
            End If
        Else  ' Play Roster
            If radVisit.Checked Then
                lvwVisitPlay.BringToFront()
            Else
                lvwHomePlay.BringToFront()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Game-level lists and officials are cleared only when the game key changes; play lists are
    ''' always cleared. For example, a new play in the same game rebuilds only the play rosters.
    ''' Nothing is loaded when the game key or play id is 0 or -1, so the lists stay empty.
    ''' </summary>
    Private Sub UpdateRosters(ByVal oPlay As CalmeTia.Play)
        Dim nGameKey As Integer = oPlay.Gamekey
        mPlayId = oPlay.PlayId
        mLeague = oPlay.League
        If nGameKey <> Me.mGameKey Then
            Me.mGameChanged = True
        Else
            Me.mGameChanged = False
        End If
        Me.mGameKey = nGameKey
        If Me.mGameChanged Then
            Me.lvwHome.Items.Clear()
            Me.lvwVisit.Items.Clear()
            Me.mArrHomeGameRoster.Clear()
            Me.mArrVisitGameRoster.Clear()
            Me.lvwOfficials.Items.Clear()
        End If
        Me.mArrHomePlayRoster.Clear()
        Me.mArrVisitPlayRoster.Clear()
        Me.lvwHomePlay.Items.Clear()
        Me.lvwVisitPlay.Items.Clear()

        If Not (Me.mGameKey = -1 Or Me.mPlayId = -1 Or
           Me.mGameKey = 0 Or Me.mPlayId = 0) Then
            Me.LoadGame()
        End If
    End Sub

    ''' <summary>
    ''' Called when a play is chosen elsewhere and passes the selected play to UpdateRosters.
    ''' </summary>
    Friend Sub Play_SelectedIndexChanged(ByVal sender As Object, ByVal args As UserControls.PlayChangedEventArgs)
        UpdateRosters(args.SelectedPlay)
    End Sub

    ''' <summary>
    ''' Tree nodes without a Tag are ignored; tagged nodes must carry a Play, or the DirectCast
    ''' throws.
    ''' </summary>
    Friend Sub AggStats_SelectedPlayChanged(ByVal sender As Object, ByVal e As TreeViewEventArgs)
        Dim oTreeView As TreeView = DirectCast(sender, TreeView)
        If Not oTreeView.SelectedNode.Tag Is Nothing Then
            Dim oPlay As Play = DirectCast(oTreeView.SelectedNode.Tag, Play)
            UpdateRosters(oPlay)
        End If
        oTreeView.Focus() ' to swallow key events
    End Sub

    ''' <summary>
    ''' Acts only on becoming checked, so each switch between teams raises exactly one list view.
    ''' </summary>
    Private Sub radVisit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radVisit.CheckedChanged

        If Me.radVisit.Checked Then
            If Me.TabControl1.SelectedIndex = 0 Then
                Me.lvwVisit.BringToFront()
            Else
                Me.lvwVisitPlay.BringToFront()
            End If
        End If

    End Sub

    Private Sub radHome_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radHome.CheckedChanged
        If Me.radHome.Checked Then
            If Me.TabControl1.SelectedIndex = 0 Then
                Me.lvwHome.BringToFront()
            Else
                Me.lvwHomePlay.BringToFront()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Items, sub-items and headers of the roster list views all use the default rendering.
    ''' </summary>
    Private Sub lvwHome_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewItemEventArgs) Handles lvwHome.DrawItem, lvwVisit.DrawItem, lvwHomePlay.DrawItem, lvwVisitPlay.DrawItem
        e.DrawDefault = True
    End Sub

    Private Sub lvwHome_DrawSubItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewSubItemEventArgs) Handles lvwHome.DrawSubItem, lvwVisit.DrawSubItem, lvwHomePlay.DrawSubItem, lvwVisitPlay.DrawSubItem
        e.DrawDefault = True
    End Sub

    Private Sub lvw_DrawColumnHeader(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs) Handles lvwHome.DrawColumnHeader, lvwVisit.DrawColumnHeader, lvwHomePlay.DrawColumnHeader, lvwVisitPlay.DrawColumnHeader, lvwOfficials.DrawColumnHeader
        e.DrawDefault = True
    End Sub

    ''' <summary>
    ''' Sums the widths of every column except the last, then sizes the last column to the rest of
    ''' the control width. It subtracts 18 when the items fill or overflow the client area and 2
    ''' otherwise. For example, width 400, other columns 300, 20 items of height 17 in a client
    ''' height of 170 give 10 visible rows. Since 20 &gt;= 10, the last column becomes 82 instead of
    ''' 98. The width is set only when it differs. Errors are swallowed, including the invalid index
    ''' on a list with no columns.
    ''' </summary>
    Private Sub ResizeLastColumn(ByVal lvw As ListView)

        Dim i As Short
        Dim nNonColW As Int16
        Dim nItemHt As Integer
        Dim nClientHt As Integer
        Dim nItemsVisible As Integer
        Dim nItemCt As Integer

        Try

            'Reset last column to a width that forces a vertical scrollbar to appear if the 
            'count of visible items exceeds the number of lines that can be displayed in the 
            'client area.  This is needed because when the listview does not have a vertical 
            'scrollbar, setting the column width to -2 (autosize and fill the remaining  
            'client area) will take into account the width of the vertical scrollbar even 
            'though it isn't visible.  By forcing a scrollbar, the autosize width will 
            'not include the scrollbar width even when all items are visible.

            For i = 0 To lvw.Columns.Count - 2
                nNonColW += lvw.Columns(i).Width
            Next

            ' An empty list cannot need a scrollbar, so it always gets the smaller margin.
            If lvw.Items.Count = 0 Then
                If lvw.Columns(lvw.Columns.Count - 1).Width <> lvw.Width - nNonColW - 2 Then
                    lvw.BeginUpdate()
                    lvw.Columns(lvw.Columns.Count - 1).Width = lvw.Width - nNonColW - 2
                    lvw.EndUpdate()
                End If
            Else

                nItemCt = lvw.Items.Count
                nItemHt = lvw.Items(0).Bounds.Height
                nClientHt = lvw.ClientRectangle.Height
                ' CInt rounds the ratio instead of truncating it, so a partly visible row can
                ' count as visible.
                nItemsVisible = CInt(nClientHt / nItemHt)

                If nItemCt >= nItemsVisible Then
                    If lvw.Columns(lvw.Columns.Count - 1).Width <> lvw.Width - nNonColW - 18 Then
                        lvw.BeginUpdate()
                        lvw.Columns(lvw.Columns.Count - 1).Width = lvw.Width - nNonColW - 18
                        lvw.EndUpdate()
                    End If
                Else
                    If lvw.Columns(lvw.Columns.Count - 1).Width <> lvw.Width - nNonColW - 2 Then
                        lvw.BeginUpdate()
                        lvw.Columns(lvw.Columns.Count - 1).Width = lvw.Width - nNonColW - 2
                        lvw.EndUpdate()
                    End If
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub


End Class
