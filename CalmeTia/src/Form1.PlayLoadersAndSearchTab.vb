Imports System.Data.SqlClient
Imports System.IO
Imports NFLMessageBox

''' <summary>
''' Form1's members that its other files call: the play loaders behind the Week, Team, Explore and
''' Search tabs, the keyboard and tagging helpers, and handlers of the Search tab and the menus.
''' </summary>
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>GetKeyboardType's count: one keyboard means only the standard on-screen one.</summary>
    Friend Enum KeyboardType
        VirtualKeyboard = 1
        Standard_On_Screen = 1
    End Enum

    ''' <summary>tabPlayViews' pages: the compressed plays list comes first.</summary>
    Friend Enum PlayView
        vCompressed = 0
    End Enum

#Region "Keyboard and tagging"

    ''' <summary>Closes the on-screen keyboard that ShowVirtualKeyboard started.</summary>
    Friend Sub HideVirtualKeyboard()
        Try
            For Each oProcess As Process In Process.GetProcessesByName("TabTip").Concat(Process.GetProcessesByName("osk"))
                oProcess.Kill()
            Next
            gShowedVirtualKeyboard = False
        Catch ex As Exception
            'Ignore error
        End Try
    End Sub

    ''' <summary>The remotes' "Tag Play" command: adds the current play to a playlist, as the plays list's "Add to Playlist" does.</summary>
    Private Sub TagCurrentPlay()
        If lvwPlays.SelectedItems.Count = 0 Then Exit Sub
        AddToPlaylistToolStripMenuItem_Click(Nothing, Nothing)
    End Sub

#End Region

#Region "Loading plays"

    ''' <summary>
    ''' Lists a game file's plays, as the Explore window loads a game: only real plays (PlayId above
    ''' 0), then their video is looked for.
    ''' </summary>
    Private Sub LoadPlays(ByVal sFileName As String)
        ClearPlays()
        bBeganSearch = False
        Dim oGame As Models.Game = Models.GameHelpers.LoadGameFromFile(sFileName, True)
        sXMLLoadedGame = sFileName
        LoadPlaysFromCollection(oGame.Plays.Where(Function(p) p.PlayId > 0))
    End Sub

    ''' <summary>
    ''' Adds the plays to the plays list, one row each with the columns of lvwPlays, starts the video
    ''' search for them and selects the first.
    ''' </summary>
    Private Sub LoadPlaysFromCollection(ByVal playCollection As IEnumerable(Of Play))
        For Each oPlay As Play In playCollection
            If oPlay.VideoClips Is Nothing Then oPlay.VideoClips = New VideoClips
            AddPlayToListview(oPlay)
        Next
        panPlayCount.Text = "Play Count: " & lvwPlays.Items.Count
        FindVideoForListedPlays(mFindVideoClass)
        If lvwPlays.Items.Count > 0 Then lvwPlays.Items(0).Selected = True
    End Sub

    ''' <summary>One plays-list row for a play; the game column reads like "12-Reg-03 AAA@BBB".</summary>
    Private Sub AddPlayToListview(ByVal oPlay As Play)
        Dim sGame As String = Strings.Right(CStr(oPlay.Season), 2) & "-" & StrConv(oPlay.SeasonType, VbStrConv.ProperCase) & "-" & oPlay.Week & " " & oPlay.VisitClubCode & "@" & oPlay.HomeclubCode
        Dim lvwItemPlay As ListViewItem = lvwPlays.Items.Add(sGame.PadRight(19))
        With lvwItemPlay.SubItems
            .Add(CStr(oPlay.PlayId))
            .Add(If(mMarkHashTable.ContainsKey(oPlay.PlayId), "*", ""))
            .Add(CStr(oPlay.Quarter))
            .Add(oPlay.ClockTime)
            .Add(oPlay.PossessionTeam)
            .Add(If(oPlay.Down = 0, "", CStr(oPlay.Down)))
            .Add(If(oPlay.YardsToGo = 0, "", CStr(oPlay.YardsToGo)))
            .Add(oPlay.YardLine)
            .Add(oPlay.PlayDescription)
            .Add(Format(oPlay.Sequence, "000000.000000"))
            .Add(CStr(oPlay.Season))
            .Add(oPlay.SeasonType)
            .Add(oPlay.Week)
            .Add(CStr(oPlay.Gamekey))
        End With
        lvwItemPlay.Tag = oPlay
    End Sub

    ''' <summary>Hands the listed rows to the finder, which reports each play back on a worker thread.</summary>
    Private Sub FindVideoForListedPlays(ByVal oFinder As FindVideoClass)
        If lvwPlays.Items.Count = 0 Then Exit Sub
        oFinder.arrPlayItems = New ArrayList(lvwPlays.Items)
        panProgress.Maximum = lvwPlays.Items.Count
        panProgress.Value = 0
        panProgress.Visible = True
        Dim oThread As New Threading.Thread(AddressOf oFinder.FindVideoForPlays)
        oThread.IsBackground = True
        oThread.Start()
    End Sub

    ''' <summary>A play from a row of the league procedures (p_getPlaySearch, p_searchGradedPlays, ...).</summary>
    Private Function PlayFromRow(ByVal oRow As IDataRecord, ByVal sLeague As String) As Play
        Dim oPlay As New Play
        oPlay.League = sLeague
        oPlay.Gamekey = CInt(oRow("Gamekey"))
        oPlay.PlayId = CInt(oRow("PlayId"))
        oPlay.Season = CInt(oRow("Season"))
        oPlay.SeasonType = CStr(oRow("Season_Type"))
        oPlay.Week = Format(CInt(oRow("Week")), "00")
        oPlay.HomeClubName = CStr(oRow("HomeClubName"))
        oPlay.VisitClubName = CStr(oRow("VisitClubName"))
        oPlay.HomeclubCode = CStr(oRow("HomeClub"))
        oPlay.VisitClubCode = CStr(oRow("VisitClub"))
        oPlay.Quarter = If(IsDBNull(oRow("Quarter")), 0, oRow("Quarter"))
        oPlay.ClockTime = If(IsDBNull(oRow("ClockTime")), "", oRow("ClockTime"))
        oPlay.PossessionTeam = If(IsDBNull(oRow("PossessionTeam")), "", oRow("PossessionTeam"))
        oPlay.Down = If(IsDBNull(oRow("Down")), 0, oRow("Down"))
        oPlay.YardsToGo = If(IsDBNull(oRow("YardsToGo")), 0, oRow("YardsToGo"))
        oPlay.YardLine = If(IsDBNull(oRow("YardLine")), "", oRow("YardLine"))
        oPlay.PlayDescription = If(IsDBNull(oRow("PlayDescription")), "", oRow("PlayDescription"))
        oPlay.Sequence = If(IsDBNull(oRow("Sequence")), 0, oRow("Sequence"))
        oPlay.VideoClips = New VideoClips
        Return oPlay
    End Function

    ''' <summary>
    ''' Lists the Search tab's results. A play found by several of its statistics comes once per row
    ''' run, so rows of the same play next to each other give one play. "Most recent games first"
    ''' puts later games (higher game keys) first.
    ''' </summary>
    Private Sub LoadPlaysSearch(ByVal oReader As IDataReader, ByVal bMessageReceived As Boolean)
        Dim plays As New List(Of Play)
        ClearPlays()
        bBeganSearch = False
        While oReader.Read
            Dim oPlay As Play = PlayFromRow(oReader, gLeagueSearch)
            If plays.Count > 0 AndAlso plays(plays.Count - 1).Gamekey = oPlay.Gamekey AndAlso plays(plays.Count - 1).PlayId = oPlay.PlayId Then Continue While
            plays.Add(oPlay)
        End While
        ' A search sent by another program gets no dialog; its sender reads the list.
        If plays.Count = 0 And Not bMessageReceived Then
            Messagebox.Show("No plays match your search criteria. Please refine search and try again.", "No Plays Found", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        mFindVideoClass.bFindVideoForSearch = True
        If chkSortMostRecentFirstGSIS.Checked Then plays = plays.OrderByDescending(Function(p) p.Gamekey).ToList
        LoadPlaysFromCollection(plays)
    End Sub

    ''' <summary>
    ''' Lists the Officiating search's graded plays. Each row is one grade; with "Show plays with
    ''' multiple grades once" the grades of one play are joined into its single row. The grade text
    ''' of each row is kept in mArrAnnGradedPlays for FinishedFindVideoOffSearch.
    ''' </summary>
    Private Sub loadPlaysSearchGradedPlays(ByVal oReader As SqlDataReader)
        Dim plays As New List(Of Play)
        ClearPlays()
        bBeganSearch = False
        While oReader.Read
            Dim oPlay As Play = PlayFromRow(oReader, "NFL")
            Dim sGrade As String = oReader("Position") & " - " & oReader("Official") & " " &
                If(oReader("CC") = "Y", "CC", If(oReader("PC") = "Y", "PC", If(oReader("NC") = "Y", "NC", If(oReader("IC") = "Y", "IC", If(oReader("IJ") = "Y", "IJ", If(oReader("IM") = "Y", "IM", "")))))) &
                " " & If(IsDBNull(oReader("Foul_Code")), "", oReader("Foul_Code")) & " " & If(IsDBNull(oReader("Play_Remarks")), "", oReader("Play_Remarks"))
            If chkRollUpGrades.Checked AndAlso plays.Count > 0 AndAlso plays(plays.Count - 1).Gamekey = oPlay.Gamekey AndAlso plays(plays.Count - 1).PlayId = oPlay.PlayId Then
                mArrAnnGradedPlays(plays.Count - 1) = mArrAnnGradedPlays(plays.Count - 1) & vbCrLf & sGrade
            Else
                plays.Add(oPlay)
                mArrAnnGradedPlays.Add(sGrade)
            End If
        End While
        If plays.Count = 0 Then
            Messagebox.Show("No plays match your search criteria. Please refine search and try again.", "No Plays Found", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Dim oFinder As New FindVideoClass
        oFinder.bFindVideoForSearch = True
        AddHandler oFinder.FinishedFindVideo, AddressOf FinishedFindVideoOffSearch
        For Each oPlay As Play In plays
            AddPlayToListview(oPlay)
        Next
        panPlayCount.Text = "Play Count: " & lvwPlays.Items.Count
        FindVideoForListedPlays(oFinder)
        lvwPlays.Items(0).Selected = True
    End Sub

    ''' <summary>
    ''' A command that another program sends (WM_COPYDATA or the HTTP listener): the ContentType
    ''' root's "value" says what to do. Form1 runs a "Search" with the criteria the document holds,
    ''' as a saved search is loaded.
    ''' </summary>
    Friend Function LoadPlaysMessageReceived(ByVal data As String) As String
        Try
            Dim oDoc As New Xml.XmlDocument
            oDoc.XmlResolver = Nothing
            oDoc.LoadXml(data)
            Dim nodeContentType As Xml.XmlNode = oDoc.SelectSingleNode("ContentType")
            UpdateAnglesFromXML(nodeContentType)
            If nodeContentType.Attributes("value").Value <> "Search" Then
                Return CreateErrorXML("Content type '" & nodeContentType.Attributes("value").Value & "' is not supported.")
            End If
            btnClear_Click(Nothing, Nothing)
            LoadSearchParameters(oDoc)
            PerformSearch(True)
            Return "OK"
        Catch ex As Exception
            Return CreateErrorXML(ex.Message)
        End Try
    End Function

    ''' <summary>The GSIS data worker has been through every listed play: the progress display goes.</summary>
    Private Sub FinishedGettingGSISData()
        If lvwPlays.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf FinishedGettingGSISData))
        Else
            panProgress.Visible = False
            panProgressLbl.Visible = False
        End If
    End Sub

#End Region

#Region "Playlists"

    ''' <summary>
    ''' Lists a playlist's clips as plays and selects the one with InitMediaItemID (and
    ''' InitVideoSource when given), or the first.
    ''' </summary>
    Private Sub PlayPlaylist(ByVal oMPL As JalnoTra.MediaPlayList, ByVal InitMediaItemID As Integer, ByVal InitVideoSource As JalnoTra.VideoSource, Optional bMessageReceived As Boolean = False)
        Dim plays As New List(Of Play)
        Dim nSelect As Integer = 0
        ClearPlays()
        oMPL.MediaItems.Refresh()
        For Each oItem As JalnoTra.MediaItem In oMPL.MediaItems
            Dim oClip As JalnoTra.VideoClip = TryCast(oItem, JalnoTra.VideoClip)
            If oClip Is Nothing Then Continue For
            If oClip.MediaItemID = InitMediaItemID AndAlso (InitVideoSource = JalnoTra.VideoSource.None OrElse oClip.VideoSource = InitVideoSource) Then nSelect = plays.Count
            plays.Add(PlayFromClip(oClip.Name, oClip.Description, oClip.RelativePath, oClip.MarkIn, oClip.MarkOut, oClip.VideoSource.ToString, TryCast(oItem, JalnoTra.Play)))
        Next
        LoadPlaysFromCollection(plays)
        If lvwPlays.Items.Count > nSelect Then lvwPlays.Items(nSelect).Selected = True
    End Sub

    ''' <summary>An offline playlist (.visionplaylist) played the same way.</summary>
    Private Sub PlayMemoryPlaylist(ByVal oMPL As JalnoTra.MediaPlayListMemory, Optional bClearList As Boolean = True, Optional bMessageReceived As Boolean = False)
        Dim plays As New List(Of Play)
        If bClearList Then ClearPlays()
        For Each oItem As Object In oMPL.MediaItemsMemory
            Dim oClip As JalnoTra.VideoClipMemory = TryCast(oItem, JalnoTra.VideoClipMemory)
            If oClip Is Nothing Then Continue For
            plays.Add(PlayFromClip(oClip.Name, oClip.Description, oClip.RelativePath, oClip.MarkIn, oClip.MarkOut, oClip.VideoSource.ToString, Nothing))
        Next
        LoadPlaysFromCollection(plays)
    End Sub

    ''' <summary>A play holding one clip; a clip that is a league play keeps its game key and play id.</summary>
    Private Function PlayFromClip(ByVal sName As String, ByVal sDescription As String, ByVal sRelativePath As String, ByVal nMarkIn As Long, ByVal nMarkOut As Long, ByVal sSource As String, ByVal oLeaguePlay As JalnoTra.Play) As Play
        Dim oPlay As New Play
        Dim oVideoClip As New VideoClip
        oVideoClip.Name = sName
        oVideoClip.Description = sDescription
        oVideoClip.RelativePath = sRelativePath
        oVideoClip.FileName = Path.GetFileName(sRelativePath)
        oVideoClip.MarkIn = nMarkIn
        oVideoClip.MarkOut = nMarkOut
        oVideoClip.Source = sSource
        oVideoClip.FullPath = ""
        oPlay.VideoClips = New VideoClips
        oPlay.VideoClips.Add(oVideoClip)
        oPlay.PlayDescription = sDescription
        oPlay.League = ""
        oPlay.Gamekey = -1
        oPlay.PlayId = -1
        If oLeaguePlay IsNot Nothing Then
            oPlay.Gamekey = oLeaguePlay.GameKey
            oPlay.PlayId = oLeaguePlay.PlayID
        End If
        Return oPlay
    End Function

#End Region

#Region "Search tab"

    ''' <summary>Fills the statistics list for the checked category; "ALL Statistics" (0) comes first.</summary>
    Private Sub LoadStatistics()
        Dim sStats As String
        If radDefense.Checked Then
            sStats = "Fumble Forced=91|Interception Yards=25,26,27,28|Interception Yards, TD=26,28|Pass Defensed=85|Quarterback Hit=110|Sack Yards (Defense)=83,84|Tackle=79,80,81,82|Tackle For Loss=120|Touchdowns=26,28,60,62"
        ElseIf radKicks.Checked Then
            sStats = "Extra Point - Good=72|Extra Point - Failed=73|Extra Point - Blocked=74|Field Goal Blocked=71,88|Field Goal Missed Yards=69|Field Goal Yards=70|Kickoff Fair Catch=50|Kickoff Return Yards=45,46,47,48|Kickoff Return Yards, TD=46,48|Kickoff Yards=41|Kickoff Inside 20=42|Kickoff Into Endzone=43|Kickoff Out of Bounds=49|Kickoff With Touchback=44,51|Kickoff Recovery - Own=107,108|Punt Blocked=2,86|Punt Fair Catch=39|Punt Inside 20=30|Punt Into Endzone=31|Punt Out of Bounds=37|Punt Return Yards=33,34,35,36|Punt Return Yards, TD=34,36|Punt With Touchback=32,40|Punting Yards=29|Touchdowns=34,36,46,48,56,58,60,62,108"
        ElseIf radTeam.Checked Then
            sStats = "1st Down Rushing=3|1st Down Passing=4|1st Down Penalty=5|3rd Down Attempt Converted=6|3rd Down Attempt Failed=7|4th Down Attempt Converted=8|4th Down Attempt Failed=9|Safety=89"
        ElseIf radOther.Checked Then
            sStats = "2 Point Rush - Good=75|2 Point Rush - Failed=76|2 Point Pass - Good=77,104|2 Point Pass - Failed=78,105|Opponent Recovery Yards=59,60,61,62|Opponent Recovery Yards, TD=60,62|Own Recovery Yards=55,56,57,58|Own Recovery Yards, TD=56,58|Miscellaneous Yards=63,64|Penalty=93"
        Else
            sStats = "Fumble - Forced=52|Fumble - Not Forced=53|Fumble - Lost=106|Fumble - Out of Bounds=54|Incomplete Pass=14|Interception=19|Passing - All=14,15,16,17,18,19,20,25,26,27,28|Passing Length=111,112|Passing Yards=15,16,17,18|Passing Yards TD=16,18|Pass Reception Yards=21,22,23,24|Pass Reception, TD=22,24|Pass Target=115|Rushing Yards=10,11,12,13|Rushing Yards, TD=11,13|Sack Yards=20|Tackled for a Loss=95|Touchdowns=11,13,16,18,22,24,56,58|Yards After Catch=113"
        End If
        lvwStatisticsGSIS.Items.Clear()
        lvwStatisticsGSIS.Items.Add("ALL Statistics").Tag = "0"
        For Each sStat As String In sStats.Split("|"c)
            lvwStatisticsGSIS.Items.Add(sStat.Split("="c)(0)).Tag = sStat.Split("="c)(1)
        Next
        lvwStatisticsGSIS.Items(0).Selected = True
    End Sub

    ''' <summary>Puts every Search tab criterion back to the values InitAdvancedSearchTab starts with.</summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        lvwSeasonGSIS.SelectedItems.Clear()
        lvwSeasonGSIS.Items(1).Selected = True
        lvwSeasonGSIS.Items(0).EnsureVisible()
        cboSeasonTypeGSIS.SelectedIndex = cboSeasonTypeGSIS.FindString("Regular")

        lvwWeekGSIS.SelectedItems.Clear()
        lvwWeekGSIS.Items(0).Selected = True
        lvwWeekGSIS.Items(0).EnsureVisible()

        cboClubGSIS.SelectedIndex = 0

        For Each oListView As ListView In New ListView() {lvwVideoTypeGSIS, lvwQtrGSIS, lvwDownGSIS}
            oListView.SelectedItems.Clear()
            oListView.Items(0).Selected = True
            oListView.Items(0).EnsureVisible()
        Next

        radOffense.Checked = True
        lvwStatisticsGSIS.SelectedItems.Clear()
        lvwStatisticsGSIS.Items(0).Selected = True

        lstPlayersPP.Items.Clear()
        radAndSearch.Checked = True
        radAndSearch.Visible = False
        radOrSearch.Visible = False
        radNOTSearch.Visible = False

        txtYDGFromGSIS.Text = "0"
        txtYDGThruGSIS.Text = "99"
        txtYardLineFromGSIS.Text = "-1"
        txtYardLineThruGSIS.Text = "1"
        txtYardsFromGSIS.Text = "-99"
        txtYardsThruGSIS.Text = "109"
        txtScoreDiffFromGSIS.Text = ""
        txtScoreDiffToGSIS.Text = ""
        txtTimeRemainingGSIS.Text = "15:00"
        txtPlayerGSIS.Text = ""
        mLookupPlayerId = ""
        txtPlayDescGSIS.Text = ""
    End Sub

    ''' <summary>The weeks of the chosen season type, after the kept "ALL" entry.</summary>
    Private Sub cboSeasonTypeGSIS_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSeasonTypeGSIS.SelectedIndexChanged
        While lvwWeekGSIS.Items.Count > 1
            lvwWeekGSIS.Items(lvwWeekGSIS.Items.Count - 1).Remove()
        End While

        Dim olvwItem As ListViewItem
        If cboSeasonTypeGSIS.Text = "Preseason" Then
            For i As Int32 = 1 To 5
                olvwItem = lvwWeekGSIS.Items.Add(i.ToString)
                olvwItem.Tag = i.ToString
            Next
        ElseIf cboSeasonTypeGSIS.Text = "Regular" Then
            For i As Int32 = 1 To 17
                olvwItem = lvwWeekGSIS.Items.Add(i.ToString)
                olvwItem.Tag = i.ToString
            Next
        ElseIf cboSeasonTypeGSIS.Text = "Postseason" Then
            For Each sRound As String In New String() {"Wildcard", "Divisional", "Conference", "Super Bowl", "Pro Bowl"}
                olvwItem = lvwWeekGSIS.Items.Add(sRound)
                olvwItem.Tag = CStr(lvwWeekGSIS.Items.Count - 1)
            Next
        End If

        lvwWeekGSIS.SelectedItems.Clear()
        lvwWeekGSIS.Items(0).Selected = True
    End Sub

    Private Sub btnPlayerLookup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPlayerLookup.Click
        Dim lookupForm As New frmPlayerLookup
        ShowCursor()
        If lookupForm.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtPlayerGSIS.Text = lookupForm.mLookupPlayerName
            ' Stored to send as @PlayerId when the search runs.
            mLookupPlayerId = lookupForm.mLookupGSISPlayerId
        End If
        lookupForm.Dispose()
    End Sub

    Private Sub btnPlayerClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPlayerClear.Click
        txtPlayerGSIS.Text = ""
        mLookupPlayerId = ""
    End Sub

#End Region

#Region "Menus and Explore tab"

    ''' <summary>Opens the roster of the first selected play's game (Ctrl+R).</summary>
    Private Sub mnuGameRoster_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuGameRoster.Click
        If lvwPlays.SelectedItems.Count = 0 Then Exit Sub
        Dim oPlay As Play = CType(lvwPlays.SelectedItems(0).Tag, Play)
        ' A game key or play id of -1 or 0 gives nothing to look up.
        If oPlay.Gamekey = -1 Or oPlay.PlayId = -1 Or oPlay.Gamekey = 0 Or oPlay.PlayId = 0 Then Exit Sub
        If ofrmRoster IsNot Nothing AndAlso Not ofrmRoster.IsDisposed AndAlso ofrmRoster.Visible Then Exit Sub
        ofrmRoster = New frmRoster()
        ofrmRoster.mLeague = oPlay.League
        ofrmRoster.mGameKey = oPlay.Gamekey
        ofrmRoster.mPlayId = oPlay.PlayId
        ofrmRoster.ShowInTaskbar = False
        ofrmRoster.Show(Me)
    End Sub

    ''' <summary>
    ''' Loads the selected folder: its game file (_v3 before _v2) from the first online video path
    ''' that has one, else the media files of that folder in every online video path.
    ''' </summary>
    Private Sub trvExplore_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvExplore.AfterSelect
        If e.Node Is Nothing OrElse e.Node.Tag Is Nothing Then Exit Sub
        Dim sFolder As String = CStr(e.Node.Tag)
        Dim arrMediaFiles As New ArrayList
        ' Kept, also in User.config, so that InitExploreTab returns to this folder, after a restart too.
        gLastExploreTabFolder = sFolder
        InsertConfigValue("LastExploreTabFolder", sFolder, "User.config", "")
        Try
            Me.Cursor = Cursors.WaitCursor
            For Each vp As VideoPath In gArrVideoBasePath
                If vp.State = VideoPathState.Offline Or vp.State = VideoPathState.Disabled Then Continue For
                If Not Directory.Exists(Path.Combine(vp.Path, sFolder)) Then Continue For
                mPath = Path.Combine(vp.Path, sFolder)
                Dim arrXMLFiles As String() = Directory.GetFiles(mPath, "*_v3.xml")
                If arrXMLFiles.Length = 0 Then arrXMLFiles = Directory.GetFiles(mPath, "*_v2.xml")
                If arrXMLFiles.Length > 0 Then
                    LoadPlays(arrXMLFiles(0))
                    Exit Sub
                End If
            Next

            sXMLLoadedGame = ""
            For Each vp As VideoPath In gArrVideoBasePath
                If vp.State = VideoPathState.Offline Or vp.State = VideoPathState.Disabled Then Continue For
                If Not Directory.Exists(Path.Combine(vp.Path, sFolder)) Then Continue For
                mPath = Path.Combine(vp.Path, sFolder)
                For Each sPattern As String In New String() {"*.mpg", "*.mpeg", "*.m2v", "*.m2t", "*.dv", "*.omf", "*.avi", "*.mxf", "*.wmv", "*.asf", "*.mov", "*.mp4", "*.m4v", "*.visionplaylist"}
                    arrMediaFiles.AddRange(Directory.GetFiles(mPath, sPattern))
                Next
            Next
            If arrMediaFiles.Count > 0 Then
                arrMediaFiles.Sort()
                LoadMediaFiles(arrMediaFiles, sFolder)
            End If
        Catch ex As Exception
            Messagebox.Show("Error loading play list of selected folder." & vbLf & vbLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error, ex)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

#End Region

End Class
