' Provides the play-search filter reset, the Player Participation list, the quick-search loader
' and the aggregate (pivot) stats tab of the main form. Selecting the second play-view tab
' initializes the pivot tab the first time and calls LoadPlaysSearchPivotStats. When bNewSearch is
' set, that method wraps tableSearchResults in an NFLStatsPivot. LoadPlaysTreeView then pivots it
' by the columns in colPivotcolumns, sorts it by the cmboSort choice, and populateTree fills
' trvAggStats recursively. Users move columns between nonAggColumns and aggColumns by double-click
' or drag. SourceControl records which list a drag started from, and btnRefresh re-pivots with the
' current columns.
Imports System.IO
Imports System.Data.OleDb

Imports Messagebox = SYRITRAMessageBox.Messagebox
Imports SYRITRAEncryption.Classes.Encryption
Imports SYRITRADownloadFileAsync.Classes.DownloadUtility

Imports Microsoft.Win32
Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports System.ServiceModel.Channels
Imports System.Linq
Imports SYRITRA.GameVideo
Imports System.Xml
Imports PivotStats
Imports System.ComponentModel

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Restores every offensive-search filter to its default; each ListView's selection is cleared
    ''' before a default item is selected, because setting Selected alone would add to any items
    ''' still selected rather than replace them.
    ''' </summary>
    Private Sub btnClearGradedPlays_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearGradedPlays.Click

        lvwSeasonOffSearch.SelectedItems.Clear()
        lvwSeasonOffSearch.Items(1).Selected = True
        lvwSeasonOffSearch.Items(0).EnsureVisible()
        ' FindString returns -1 when no item starts with "Regular", which leaves the combo with no
        ' selection instead of raising an error.
        cboSeasonTypeOffSearch.SelectedIndex = cboSeasonTypeOffSearch.FindString("Regular")

        lvwWeekOffSearch.SelectedItems.Clear()
        lvwWeekOffSearch.Items(0).Selected = True
        lvwWeekOffSearch.Items(0).EnsureVisible()

        cboClubOffSearch.SelectedIndex = 0

        lvwPlayTypeOffSearch.SelectedItems.Clear()
        lvwPlayTypeOffSearch.Items(0).Selected = True
        lvwPlayTypeOffSearch.Items(0).EnsureVisible()

        lvwQtrOffSearch.SelectedItems.Clear()
        lvwQtrOffSearch.Items(0).Selected = True
        lvwQtrOffSearch.Items(0).EnsureVisible()

        lvwDownOffSearch.SelectedItems.Clear()
        lvwDownOffSearch.Items(0).Selected = True
        lvwDownOffSearch.Items(0).EnsureVisible()

        lvwOffPositionOffSearch.SelectedItems.Clear()
        lvwOffPositionOffSearch.Items(0).Selected = True
        lvwOffPositionOffSearch.Items(0).EnsureVisible()

        lvwOfficialOffSearch.SelectedItems.Clear()
        lvwOfficialOffSearch.Items(0).Selected = True
        lvwOfficialOffSearch.Items(0).EnsureVisible()

        lvwFoulCodeOffSearch.SelectedItems.Clear()
        lvwFoulCodeOffSearch.Items(0).Selected = True
        lvwFoulCodeOffSearch.Items(0).EnsureVisible()

        chkCCOffSearch.Checked = True
        chkICOffSearch.Checked = True
        chkNCOffSearch.Checked = True
        chkIJOffSearch.Checked = True
        chkIMOffSearch.Checked = True
        chkPCOffSearch.Checked = True

        ' The target playlist reference, its label and its tooltip are cleared together so the
        ' label never names a playlist the search no longer targets.
        mMPLTargetOffSearch = Nothing
        lblTargetPlaylistOffSearch.Text = ""
        ToolTip1.SetToolTip(lblTargetPlaylistOffSearch, "")

        txtPlaylistNameOffSearch.Text = ""
    End Sub

    ''' <summary>
    ''' Shows the player lookup dialog and, on OK, appends the chosen player unless an entry whose
    ''' mValue already equals the looked-up id is in the list.
    ''' </summary>
    Private Sub btnPlayerLookupPP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPlayerLookupPP.Click
        Dim lookupForm As New frmPlayerLookup
        ShowCursor()
        If lookupForm.ShowDialog = Windows.Forms.DialogResult.OK Then
            'Only add the player if he isn't already in the list
            Dim TVP As TextValuePair
            For Each TVP In lstPlayersPP.Items
                If TVP.mValue.ToString = lookupForm.mLookupGSISPlayerId Then
                    lookupForm.Dispose()
                    ' The dialog is disposed here because this early exit skips the Dispose at the
                    ' end of the method.
                    Exit Sub
                End If
            Next

            TVP = New TextValuePair(lookupForm.mLookupGSISPlayerId, lookupForm.mLookupPlayerName)

            lstPlayersPP.Items.Add(TVP)
            ' Once the list holds at least one player the AND/OR/NOT options are shown;
            ' btnPlayerDeletePP_Click hides them again when the list empties.
            If lstPlayersPP.Items.Count > 0 Then
                radAndSearch.Visible = True
                radOrSearch.Visible = True
                radNOTSearch.Visible = True
            End If
        End If
        lookupForm.Dispose()
    End Sub

    Private Sub mnuQuickSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQuickSearch.Click
        ShowCursor()

        ' The dialog receives the tablet-mode flag, the league list and the current league so it
        ' can offer the same leagues as the main form.
        Dim searchForm As frmQuickSearch = New frmQuickSearch(gTabletMode, cboLeague.Items, cboLeague.SelectedItem)
        If searchForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim plays = New PlayCollection()
            ' A target play with PlayId <= 0 stands for a whole game, so every play of that game
            ' is loaded; otherwise only the single play is fetched. For example, PlayId 0 loads
            ' the full game, PlayId 57 loads just play 57.
            For Each p As Play In searchForm.TargetPlays
                If p.PlayId <= 0 Then
                    plays.AddRange(PlayCollection.GetPlays(p.League, p.Gamekey))
                Else
                    plays.AddRange(PlayCollection.GetPlays(p.League, p.Gamekey, p.PlayId))
                End If
            Next
            Try
                If Not plays Is Nothing AndAlso plays.Count > 0 Then
                    ClearInterfaceAndLoad(plays)
                Else
                    Messagebox.Show("No results were found for that search.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Catch ex As Exception
                Messagebox.Show("Error loading search results." & vbCrLf & vbCrLf & "Error Details: " & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error, ex)
            End Try
        End If
        searchForm.Dispose()
        searchForm = Nothing
    End Sub


    ''' <summary>
    ''' Uses the first play to point the main tabs at its league, season, week and game, then loads
    ''' all plays; a failure in SetTabInfo is reported but the plays are still loaded.
    ''' </summary>
    Private Sub ClearInterfaceAndLoad(ByVal playCollection As IEnumerable(Of Play))
        If playCollection.Count > 0 Then
            Dim firstPlay As Play = playCollection(0)
            ' Existing plays are cleared before the tab info changes so the old list is not shown
            ' against the new game selection.
            ClearPlays()

            Try
                SetTabInfo(firstPlay.League, firstPlay.Season, firstPlay.SeasonType, firstPlay.Week, firstPlay.Gamekey)
            Catch ex As Exception
                Messagebox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, ex)
            End Try
            LoadPlaysFromCollection(playCollection)
        End If
    End Sub

    ''' <summary>
    ''' Drives the league, season, season type and week combos to the given values. mAppLoading is
    ''' True while season and season type are set and False before the week is set, and each failure
    ''' path clears it before throwing so the flag is never left set.
    ''' </summary>
    Private Sub SetTabInfo(ByVal sLeague As String, ByVal sSeason As String, ByVal sSeasonType As String, ByVal sWeek As String, ByVal sGamekey As String)
        cboLeague.Text = sLeague
        ' If any of season, season type or week is empty, only the league is changed and the tab
        ' is not switched.
        If sSeason <> "" And sSeasonType <> "" And sWeek <> "" Then
            mAppLoading = True
            If cboSeason.Items.IndexOf(sSeason) <> -1 Then
                cboSeason.Text = sSeason
            Else
                mAppLoading = False
                Throw New Exception("Check your video paths under 'File->Manage Video Paths' to make sure you have access to " & sSeason & " " & sSeasonType & " " & sWeek & " video.")
            End If
            If cboSeasonType.Items.IndexOf(sSeasonType) <> -1 Then
                cboSeasonType.Text = sSeasonType
            Else
                mAppLoading = False
                Throw New Exception("Check your video paths under 'File->Manage Video Paths' to make sure you have access to " & sSeason & " " & sSeasonType & " " & sWeek & " video.")
            End If
            If cboWeek.Items.IndexOf(sWeek) <> -1 Then
                mAppLoading = False
                cboWeek.Text = sWeek
                If cboWeek.Items.IndexOf(sWeek) = 0 Then
                    'if it was already on the first item of the list then the Week change event never fired.
                    cboWeek_SelectedIndexChanged(Nothing, Nothing)
                End If
            Else
                mAppLoading = False
                ' When the week is not in the list, the week handler is still run for whatever
                ' week is current before the exception is thrown to the caller.
                cboWeek_SelectedIndexChanged(Nothing, Nothing)
                Throw New Exception("Check your video paths under 'File->Manage Video Paths' to make sure you have access to " & sSeason & " " & sSeasonType & " " & sWeek & " video.")
            End If
            ' Reached only when all three values were found; switches to the basic tab and selects
            ' the first entry of drpGames.
            TabControl1.SelectedTab = tabBasic
            drpGames.SelectedIndex = 0
        End If
    End Sub

    'Remove selected player(s) from the Play Participations filter.
    Private Sub btnPlayerDeletePP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlayerDeletePP.Click
        If lstPlayersPP.SelectedItems.Count = 0 Then
            Messagebox.Show("You must select a player to delete from the Player Participation list", "No Players Selected", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        Else
            ' The selected items are copied into a separate list first because removing from Items
            ' while looping over SelectedItems would change the collection being enumerated.
            Dim selectedPlayers As New ArrayList
            Dim TVP As TextValuePair
            For Each TVP In lstPlayersPP.SelectedItems
                selectedPlayers.Add(TVP)
            Next

            For Each TVP In selectedPlayers
                lstPlayersPP.Items.Remove(TVP)
            Next

            ' With no players left, the search mode is reset to AND and the mode buttons are
            ' hidden, so a later first add starts from AND.
            If lstPlayersPP.Items.Count = 0 Then
                radAndSearch.Checked = True
                radAndSearch.Visible = False
                radOrSearch.Visible = False
                radNOTSearch.Visible = False
            End If
        End If

    End Sub


    ''' <summary>
    ''' Builds ten PivotColumn entries, each pairing a data column name with a display label, and
    ''' places them all in nonAggColumns as the pool of columns available for grouping.
    ''' gAggStatsInitialized is set only if nothing throws, so a failed initialization is retried
    ''' the next time the tab opens.
    ''' </summary>
    Private Sub InitPivotStatsTab()
        Try
            Dim oClubColumn As New PivotStats.PivotColumn()
            Dim oPositionColumn As New PivotStats.PivotColumn()
            Dim oSeasonColumn As New PivotStats.PivotColumn()
            Dim oSeasonTypeColumn As New PivotStats.PivotColumn()
            Dim oGameColumn As New PivotStats.PivotColumn()
            Dim oPlayerColumn As New PivotStats.PivotColumn()
            Dim oDownColumn As New PivotStats.PivotColumn()
            Dim oQuarterColumn As New PivotStats.PivotColumn()
            Dim oYardsToGoColumn As New PivotStats.PivotColumn()
            Dim oYardsGaindColumn As New PivotStats.PivotColumn()

            Dim oPivotFields As New PivotStats.PivotFields()


            oGameColumn.columnName = "GameKey"
            oClubColumn.columnName = "Club_City_Name"
            oPositionColumn.columnName = "Position"
            oPlayerColumn.columnName = "PlayerID"
            oSeasonColumn.columnName = "Season"
            oSeasonTypeColumn.columnName = "Season_Type"
            oDownColumn.columnName = "Down"
            oQuarterColumn.columnName = "Quarter"
            oYardsToGoColumn.columnName = "YardsToGo"
            oYardsGaindColumn.columnName = "Yards"

            oGameColumn.displayName = "Game"
            oClubColumn.displayName = "Club"
            oPositionColumn.displayName = "Position"
            oPlayerColumn.displayName = "Player"
            oSeasonColumn.displayName = "Season"
            oSeasonTypeColumn.displayName = "Season Type"
            oDownColumn.displayName = "Down"
            oQuarterColumn.displayName = "Quarter"
            oYardsToGoColumn.displayName = "Yards to Go"
            oYardsGaindColumn.displayName = "Yards Gained"

            nonAggColumns.Items.Add(oGameColumn)
            nonAggColumns.Items.Add(oClubColumn)
            nonAggColumns.Items.Add(oPositionColumn)
            nonAggColumns.Items.Add(oPlayerColumn)
            nonAggColumns.Items.Add(oSeasonColumn)
            nonAggColumns.Items.Add(oSeasonTypeColumn)
            nonAggColumns.Items.Add(oDownColumn)
            nonAggColumns.Items.Add(oQuarterColumn)
            nonAggColumns.Items.Add(oYardsToGoColumn)
            nonAggColumns.Items.Add(oYardsGaindColumn)

            ' With DisplayMember set to displayName, each list shows the label while its items
            ' remain PivotColumn objects; aggColumns gets the same setting so moved items display
            ' identically.
            nonAggColumns.DisplayMember = "displayName"

            aggColumns.DisplayMember = "displayName"

            ' Sorted makes the pool alphabetical by label, and items moved back from aggColumns
            ' are inserted in sorted position rather than appended.
            nonAggColumns.Sorted = True
            ' Starting at "None" means sortPivotStatsData leaves the pivot order untouched until
            ' the user picks a sort.
            cmboSort.SelectedItem = "None"
            gAggStatsInitialized = True
        Catch ex As Exception
            Messagebox.Show("Error initializing aggregate stats tab." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Switching play views clears the media and the overlay texts, then makes either lvwPlays or
    ''' trvAggStats the current play list and clears the other's selection.
    ''' </summary>
    Private Sub tabPlaylist_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabPlayViews.SelectedIndexChanged
        CalroMex.ClearMedia()
        lblTopText.Text = ""
        mPresentationMode.SetTopText("")
        lblBottomText.Text = ""
        mPresentationMode.SetBottomText("")
        lblPosition.Text = ""

        If tabPlayViews.SelectedIndex = PlayView.vCompressed Then
            trvAggStats.SelectedNode = Nothing
            gCurPlayListControl = lvwPlays
        ElseIf tabPlayViews.SelectedIndex = 1 Then
            lvwPlays.SelectedItems.Clear()
            gCurPlayListControl = trvAggStats
            If Not gAggStatsInitialized Then
                'to speed up start of program, we will not init the advanced stats option till it is opened.
                InitPivotStatsTab()
            End If
            ' Runs on every switch to the pivot tab, but LoadPlaysSearchPivotStats rebuilds the
            ' tree only when bNewSearch is set.
            LoadPlaysSearchPivotStats()
        End If
    End Sub

    Private Sub LoadPlaysSearchPivotStats()
        Try
            If bNewSearch Then
                'load plays and aggregate stats from table 
                If tableSearchResults.Rows.Count > 0 Then
                    If tabPlayViews.SelectedIndex = 1 Then
                        CollapseTabs()

                        'create instance of PivotStats library
                        oSYRITRAPivotStats = New PivotStats.NFLStatsPivot(tableSearchResults)

                        'fill tree
                        LoadPlaysTreeView(tableSearchResults)
                    End If
                Else
                    ' With an empty results table nothing is built and bNewSearch stays set, so
                    ' the next visit to the tab tries again.
                    Exit Sub
                End If
            Else
                ' When bNewSearch is not set and a results table exists, the tree already built is
                ' kept as it is.
                If tableSearchResults Is Nothing Then 'not a new search
                    Messagebox.Show("No search results were found to aggregate. Perform an advanced search using the 'Search' tab and then you will be able to aggregate those stats.", "Search Results not Found", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            ' InStr returns a nonzero position when the text occurs, so an "Invalid datatable"
            ' error from the pivot library is shown as a database-version message instead of the
            ' raw error.
            If InStr(ex.Message, "Invalid datatable") <> 0 Then
                Messagebox.Show("You are connected to an older version of the Gamevideo database that doesn't support the Aggregate Stats feature.", "Incompatible Database Version", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                Messagebox.Show("Error loading aggregate stats." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Pivots the table and rebuilds the tree in a fixed order: assign columns, pivot, sort, clear,
    ''' populate. bNewSearch is cleared only after populate succeeds, so an error leaves the search
    ''' marked as new. DoEvents lets the wait cursor and cleared labels paint before the long work
    ''' starts.
    ''' </summary>
    Public Sub LoadPlaysTreeView(ByVal table As DataTable)
        Try
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            lblTopText.Text = ""
            mPresentationMode.SetTopText("")
            lblBottomText.Text = ""
            mPresentationMode.SetBottomText("")
            lblPosition.Text = ""

            ' colPivotcolumns holds the grouping columns in the order they were added, which sets
            ' the nesting order of the tree levels.
            oSYRITRAPivotStats.pivotColumns = colPivotcolumns


            nonAggColumns.AllowDrop = True
            aggColumns.AllowDrop = True
            'pivot the data
            oSYRITRAPivotStats.pivotData()

            'sort the data
            sortPivotStatsData()

            'empty the tree
            trvAggStats.Nodes.Clear()
            'populate the tree
            populateTree(trvAggStats.Nodes, oSYRITRAPivotStats.rootPivotField)

            bNewSearch = False
        Catch ex As Exception
            Messagebox.Show("Error pivoting stats data and displaying in tree." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning, ex)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub


    'Recursively loop through data structure and populate tree
    'http://www.codeproject.com/Articles/6931/TreeView-with-Drill-Down
    'http://www.codeproject.com/Articles/42145/GroupBy-Tree-How-to-Using-LINQ
    'http://stackoverflow.com/questions/12668206/fill-the-treeview-with-linq
    Public Sub populateTree(ByVal nodes As TreeNodeCollection, ByVal rootPivotField As PivotStats.PivotField)
        ' Adds one node per child of the given pivot field and recurses into fields that have
        ' children. A Play child becomes a leaf labelled with its yards and game. For example,
        ' Season "2012", SeasonType "REG", Week "3", visit "DAL", home "NYG", 12 yards and quarter
        ' 2 give "12 yards : (12-Reg-03 DAL@NYG) Q2 ...". A group child shows its value with its
        ' play count, yards and average, e.g. "Dallas (5 for 23 yards - Avg: 4.6)".
        Dim s As String = ""
        Dim hashkey As String
        Dim pField As PivotStats.PivotField
        Dim tn As TreeNode
        Dim p As PivotStats.Play
        Dim SeasonType As String = ""
        Dim Week As String = ""


        ' This count is reassigned on each recursive call and always equals the number of columns
        ' in aggColumns.
        mIndentLevels = aggColumns.Items.Count

        If rootPivotField.children Is Nothing Then
            Exit Sub
        End If

        ' Runs at every recursion level, not just the top one, since each call reaches it once
        ' root children exist.
        CalroMex.ClearMedia()

        For Each pField In rootPivotField.children
            ' TypeName returns the runtime class name, so only PivotStats.Play leaves get the play
            ' label; every other field gets the group label.
            If TypeName(pField) = "Play" Then
                p = DirectCast(pField, PivotStats.Play)
                SeasonType = StrConv(p.SeasonType, VbStrConv.ProperCase)
                ' CInt then the "00" format pads single-digit weeks, so "3" becomes "03"; a
                ' non-numeric Week would throw here.
                Week = Format(CInt(p.Week), "00")

                s = "(" & Strings.Right(p.Season, 2) & "-" & SeasonType & "-" & Week & " " & p.VisitClubCode & "@" & p.HomeClubCode & ")"

                tn = nodes.Add(p.sumOfYards.ToString("N0") & " yards : " & s & " Q" & p.Quarter & " " & p.PlayDescription)

                'define what our key will be for our hashtable
                hashkey = p.Gamekey & "_" & p.PlayID
                If mPlaysHashTable.Contains(hashkey) Then
                    tn.Tag = mPlaysHashTable.Item(hashkey)
                End If

            Else
                tn = nodes.Add(pField.value & " (" & pField.playCount.ToString("N0") & " for " & pField.sumOfYards.ToString("N0") & " yards - Avg: " & Format(pField.avgYards, "0.0") & ")")
            End If
            If Not pField.children Is Nothing Then
                populateTree(tn.Nodes, pField)
            End If
        Next
        ' Evaluated after every recursive call as well, and enables Refresh only when the root
        ' pivot field has at least one child.
        If oSYRITRAPivotStats.rootPivotField.children.Count = 0 Then
            btnRefresh.Enabled = False
        ElseIf oSYRITRAPivotStats.rootPivotField.children.Count > 0 Then
            btnRefresh.Enabled = True
        End If

    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click

        Try
            Me.Cursor = Cursors.WaitCursor
            'empty the tree
            trvAggStats.Nodes.Clear()
            lblTopText.Text = ""
            mPresentationMode.SetTopText("")
            lblBottomText.Text = ""
            mPresentationMode.SetBottomText("")
            lblPosition.Text = ""

            'add the columns to the pivotframework
            oSYRITRAPivotStats.pivotColumns = colPivotcolumns
            'pivot the data
            oSYRITRAPivotStats.pivotData()

            'sort the data
            sortPivotStatsData()

            'populate the tree
            populateTree(trvAggStats.Nodes, oSYRITRAPivotStats.rootPivotField)
        Catch ex As Exception
            Messagebox.Show("Error refreshing aggregate stats data." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning, ex)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub

    ''' <summary>
    ''' Maps the cmboSort text onto the comparer's sortType and then sorts the whole tree from the
    ''' root. "None" sets the type and returns without sorting. Text matching none of the branches
    ''' leaves the previous sortType and still sorts with it.
    ''' </summary>
    Private Sub sortPivotStatsData()
        'sort the data

        If cmboSort.SelectedItem.Equals("Yards Ascending") Then
            oSYRITRAPivotStats.comparer.sortType = PivotFieldComparer.enumSortType.SumYardsASC
        ElseIf cmboSort.SelectedItem.Equals("Yards Descending") Then
            oSYRITRAPivotStats.comparer.sortType = PivotFieldComparer.enumSortType.SumYardsDESC
        ElseIf cmboSort.SelectedItem.Equals("Plays Ascending") Then
            oSYRITRAPivotStats.comparer.sortType = PivotFieldComparer.enumSortType.PlayCountASC
        ElseIf cmboSort.SelectedItem.Equals("Plays Descending") Then
            oSYRITRAPivotStats.comparer.sortType = PivotFieldComparer.enumSortType.PlayCountDESC
        ElseIf cmboSort.SelectedItem.Equals("Avg Ascending") Then
            oSYRITRAPivotStats.comparer.sortType = PivotFieldComparer.enumSortType.AvgYardsASC

        ElseIf cmboSort.SelectedItem.Equals("Avg Descending") Then
            oSYRITRAPivotStats.comparer.sortType = PivotFieldComparer.enumSortType.AvgYardsDESC
        ElseIf cmboSort.SelectedItem = "None" Then
            oSYRITRAPivotStats.comparer.sortType = PivotFieldComparer.enumSortType.None
            Exit Sub
        End If
        oSYRITRAPivotStats.sortData(oSYRITRAPivotStats.rootPivotField)

    End Sub

    ''' <summary>
    ''' A double-click moves the selected column into aggColumns and appends it to colPivotcolumns;
    ''' any press with an item selected then starts a drag. SourceControl records this list as the
    ''' drag origin for the drop handler. Exceptions are ignored.
    ''' </summary>
    Public Sub nonAggColumns_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles nonAggColumns.MouseDown
        Try
            Dim SelectedItem As PivotStats.PivotColumn
            SourceControl = nonAggColumns
            If e.Clicks = 2 Then
                SelectedItem = nonAggColumns.SelectedItem
                nonAggColumns.Items.Remove(SelectedItem)
                aggColumns.Items.Add(SelectedItem)
                colPivotcolumns.Add(SelectedItem)
            End If

            If nonAggColumns.Items.Count > 0 AndAlso nonAggColumns.SelectedItem IsNot Nothing Then
                nonAggColumns.DoDragDrop(nonAggColumns.SelectedItem, DragDropEffects.Copy Or DragDropEffects.Move)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The reverse of the non-aggregated handler: a double-click returns the column to the pool and
    ''' removes it from colPivotcolumns, so the next pivot no longer groups by it.
    ''' </summary>
    Public Sub aggColumns_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles aggColumns.MouseDown

        Try
            Dim SelectedItem As PivotStats.PivotColumn
            SourceControl = aggColumns
            If e.Clicks = 2 Then
                SelectedItem = aggColumns.SelectedItem
                aggColumns.Items.Remove(SelectedItem)
                nonAggColumns.Items.Add(SelectedItem)
                colPivotcolumns.Remove(SelectedItem)
            End If

            If aggColumns.Items.Count > 0 AndAlso aggColumns.SelectedItem IsNot Nothing Then
                aggColumns.DoDragDrop(aggColumns.SelectedItem, DragDropEffects.All)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Move is accepted for any data entering the list; nonAggColumns_DragDrop decides whether to
    ''' act from SourceControl.
    ''' </summary>
    Public Sub nonAggColumns_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles nonAggColumns.DragEnter
        e.Effect = DragDropEffects.Move
    End Sub

    Public Sub aggColumns_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles aggColumns.DragEnter
        e.Effect = DragDropEffects.Move
    End Sub

    ''' <summary>
    ''' Draws an insertion line while a drag hovers over aggColumns. The drag point is in screen
    ''' coordinates, so it is converted to client coordinates before IndexFromPoint. Over an item,
    ''' the line sits on that item's top edge; past the last item (NoMatches), it sits on the last
    ''' item's bottom edge. Invalidating only when the hovered index changes erases the old line,
    ''' and the Graphics is disposed on every path.
    ''' </summary>
    Public Sub aggColumns_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles aggColumns.DragOver


        Dim MoveToPosition As New Point(e.X, e.Y)
        Dim moveToIndex As Integer = aggColumns.IndexFromPoint(aggColumns.PointToClient(MoveToPosition))
        Dim moveToBounds As Rectangle
        Dim myPen As System.Drawing.Color
        myPen = Color.Black
        Dim g As Graphics

        g = aggColumns.CreateGraphics

        Try
            ' An empty list has no item rectangle to draw against, so the method returns before
            ' GetItemRectangle can fail.
            If aggColumns.Items.Count = 0 Then
                g.Dispose()
                Exit Sub
            End If

            If prevMoveToIndex <> moveToIndex Then
                aggColumns.Invalidate()
                prevMoveToIndex = moveToIndex
            End If

            If moveToIndex = (ListBox.NoMatches) Then
                moveToBounds = aggColumns.GetItemRectangle(aggColumns.Items.Count - 1)
                Using linePen As New Pen(myPen, 1)
                    g.DrawLine(linePen, New Point(moveToBounds.X, moveToBounds.Y + moveToBounds.Height), New Point(moveToBounds.X + moveToBounds.Width, moveToBounds.Y + moveToBounds.Height))
                End Using
                g.Dispose()
            Else
                moveToBounds = aggColumns.GetItemRectangle(moveToIndex)
                Using linePen As New Pen(myPen, 1)
                    g.DrawLine(linePen, New Point(moveToBounds.X, moveToBounds.Y), New Point(moveToBounds.X + moveToBounds.Width, moveToBounds.Y))
                End Using
                g.Dispose()
            End If
            e.Effect = DragDropEffects.Move
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Acts only on drops that started in aggColumns: the column is put back in the pool and
    ''' removed from both aggColumns and colPivotcolumns. Drops from nonAggColumns onto itself
    ''' change nothing, and SourceControl is cleared after any drop.
    ''' </summary>
    Public Sub nonAggColumns_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles nonAggColumns.DragDrop
        Dim AddYard As PivotStats.PivotColumn

        ' The data is read by its type name without conversion, so only a PivotColumn placed by
        ' DoDragDrop is returned.
        AddYard = e.Data.GetData("PivotStats.PivotColumn", False)

        Try
            If SourceControl.Equals(aggColumns) Then
                nonAggColumns.Items.Add(AddYard)

                aggColumns.Items.Remove(AddYard)
                colPivotcolumns.Remove(AddYard)
            End If

            SourceControl = Nothing

            Exit Sub
        Catch ex As Exception
            Messagebox.Show("Error removing selected field." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning, ex)
            Exit Sub
        End Try
    End Sub

End Class
