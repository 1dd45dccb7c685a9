' Rearranges the main form for touch use by moving, resizing and enlarging the fonts of controls
' on each tab through AdjustControl, then collapsing the tab area. It first selects the basic tab
' and records the collapsed tab height in mTabHeightCollapsed, which it reads back at the end.
' After each group of dropdowns gets its new font, refreshList is called on it, and two of those
' groups run with mRefreshingDropdowns held True. The play list view is resized inside
' BeginUpdate/EndUpdate and by calling its Resize handler directly. The last steps run only after
' every control is placed: optional full-screen video, then the tab height and CollapseTabs.
Imports System.ServiceModel
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Security.Cryptography
Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports System.IO.Ports
Imports System.Data.SqlClient
Imports Telestration.AnnotationObject
Imports System.Management
Imports System.Timers



Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the live heights of the form, menu strip and status strip, so those must already have
    ''' their final values when it is called.
    ''' </summary>
    Private Sub SetTabletMode()

        Me.TabControl1.SelectedTab = tabBasic
        ' Stored before the layout work and applied only at the end, where TabControl1.Height is
        ' set from it just before CollapseTabs.
        mTabHeightCollapsed = 271

        TabControl1.HeaderFont = New Font(TabControl1.HeaderFont.Name, 10.25, FontStyle.Regular)
        TabControl1.Multiline = True
        ' With fixed sizing every header takes the 100 x 35 ItemSize no matter how long its text
        ' is, and Multiline lets the headers wrap into more rows when they don't fit across.
        TabControl1.SizeMode = TabSizeMode.Fixed
        TabControl1.ItemSize = New System.Drawing.Size(100, 35)


        ' The row ends at the same right edge as the wider controls below: cboLeague spans 7 to
        ' 74, cboSeason 90 to 155, cboSeasonType 170 to 235, and cboWeek 248 to 310. drpGames (7 +
        ' 303) and btnRefreshGames (215 + 95) also end at 310.
        AdjustControl(Label1, New Point(3, 6), New Size(57, 16), New Font(Label1.Font.Name, 12, FontStyle.Regular))
        AdjustControl(cboLeague, New Point(7, 29), New Size(67, 27), New Font(cboLeague.Font.Name, 12, FontStyle.Regular))
        AdjustControl(cboSeason, New Point(90, 29), New Size(65, 27), New Font(cboSeason.Font.Name, 12, FontStyle.Regular))
        AdjustControl(cboSeasonType, New Point(170, 29), New Size(65, 27), New Font(cboSeasonType.Font.Name, 12, FontStyle.Regular))
        AdjustControl(cboWeek, New Point(248, 29), New Size(62, 27), New Font(cboWeek.Font.Name, 12, FontStyle.Regular))
        ' The flag is True only around these four calls and around the two GSIS calls further
        ' down. The team and explore refreshes run with it False.
        mRefreshingDropdowns = True
        refreshList(cboLeague, cboLeague.SelectedIndex)
        refreshList(cboSeason, cboSeason.SelectedIndex)
        refreshList(cboSeasonType, cboSeasonType.SelectedIndex)
        refreshList(cboWeek, cboWeek.SelectedIndex)
        mRefreshingDropdowns = False

        AdjustControl(Label2, New Point(3, 68), New Size(66, 16), New Font(Label2.Font.Name, 12, FontStyle.Regular))
        AdjustControl(drpGames, New Point(7, 90), New Size(303, 27), New Font(drpGames.Font.Name, 12, FontStyle.Regular))

        AdjustControl(Label3, New Point(3, 130), New Size(60, 20), New Font(Label3.Font.Name, 12, FontStyle.Regular))
        AdjustControl(cboPlayType, New Point(7, 153), New Size(122, 27), New Font(cboPlayType.Font.Name, 12, FontStyle.Regular))
        AdjustControl(btnRefreshGames, New Point(215, 146), New Size(95, 40), New Font(btnRefreshGames.Font.Name, 12, FontStyle.Regular))
        ' Unlike the other refreshList calls, this one passes the literal index 3 instead of the
        ' combo's current SelectedIndex.
        refreshList(cboPlayType, 3)

        ' Only the font changes here, because the menu strip's own Location and Size are passed
        ' back in. The find buttons below work the same way, keeping their size and font and
        ' changing only position.
        AdjustControl(MainMenuStrip, MainMenuStrip.Location, MainMenuStrip.Size, New Font(MainMenuStrip.Font.Name, 12, FontStyle.Regular))

        txtMenuFind.Font = New Font(txtMenuFind.Font.Name, 11, FontStyle.Regular)
        AdjustControl(btnFindPrev, New Point(408, 4), btnFindPrev.Size, btnFindPrev.Font)
        AdjustControl(btnFindNext, New Point(445, 4), btnFindNext.Size, btnFindNext.Font)

        ' The group box spans Y 330 to 411, leaving a 5 px gap above tabPlayViews at Y 416.
        AdjustControl(grpVideoSelection, New Point(2, 330), New Size(325, 81), New Font(grpVideoSelection.Font.Name, 12, FontStyle.Regular))
        AdjustControl(chkScoreboard, New Point(10, 21), New Size(111, 24), New Font(chkScoreboard.Font.Name, 12, FontStyle.Regular))
        AdjustControl(chkSideline, New Point(10, 51), New Size(84, 24), New Font(chkSideline.Font.Name, 12, FontStyle.Regular))
        AdjustControl(chkEndzone, New Point(173, 21), New Size(92, 24), New Font(chkEndzone.Font.Name, 12, FontStyle.Regular))
        AdjustControl(chkNetwork, New Point(173, 51), New Size(125, 24), New Font(chkNetwork.Font.Name, 12, FontStyle.Regular))


        tabPlayViews.Location = New Point(2, 416)
        ' The tab fills the room left below it. For example, a form height of 768, a menu of 24, Y
        ' of 416 and a status strip of 22 give 768 - 24 - 416 - 22 - 7 = 299.
        tabPlayViews.Height = (Me.Height - MainMenuStrip.Height) - tabPlayViews.Location.Y - StatusStrip1.Height - 7
        tabPlayViews.HeaderFont = New Font(tabPlayViews.HeaderFont.Name, 11, FontStyle.Regular)
        ' The header width is kept and only the height changes, to 35, matching the main tab
        ' control.
        tabPlayViews.ItemSize = New System.Drawing.Size(tabPlayViews.ItemSize.Width, 35)

        ' BeginUpdate holds off the list's redraw until both the font change and the column resize
        ' are done.
        lvwPlays.BeginUpdate()
        AdjustControl(lvwPlays, lvwPlays.Location, lvwPlays.Size, New Font(lvwPlays.Font.Name, 12, FontStyle.Regular))
        ' The handler is called directly with Nothing for its event arguments, so it must not read
        ' e.
        lvwPlays_Resize(lvwPlays, Nothing)
        lvwPlays.EndUpdate()

        ' Each status panel gets Point.Empty for a position. The 115 width given to panPlayCount
        ' is replaced later by its measured text width.
        AdjustControl(panPlayCount, Point.Empty, New Size(115, 17), New Font(panPlayCount.Font.Name, 10, FontStyle.Regular))
        AdjustControl(panRemote, Point.Empty, New Size(215, 17), New Font(panRemote.Font.Name, 10, FontStyle.Regular))
        AdjustControl(panCommand, Point.Empty, New Size(160, 17), New Font(panCommand.Font.Name, 10, FontStyle.Regular))
        AdjustControl(panMonitors, Point.Empty, New Size(110, 17), New Font(panMonitors.Font.Name, 10, FontStyle.Regular))
        AdjustControl(panSearchTime, Point.Empty, New Size(140, 17), New Font(panSearchTime.Font.Name, 10, FontStyle.Regular))
        AdjustControl(panProgressLbl, Point.Empty, New Size(89, 17), New Font(panProgressLbl.Font.Name, 10, FontStyle.Regular))


        ' The team tab mirrors the basic tab's rows at Y 29, 90 and 153, with the full-width
        ' combos ending at X 310.
        AdjustControl(Label46, New Point(2, 6), New Size(79, 28), New Font(Label46.Font.Name, 12, FontStyle.Regular))
        AdjustControl(cboLeagueTeam, New Point(7, 29), New Size(74, 27), New Font(cboLeagueTeam.Font.Name, 12, FontStyle.Regular))
        AdjustControl(Label43, New Point(101, 10), New Size(72, 16), New Font(Label43.Font.Name, 12, FontStyle.Regular))
        AdjustControl(cboSeasonTeam, New Point(105, 29), New Size(79, 27), New Font(cboSeasonTeam.Font.Name, 12, FontStyle.Regular))
        AdjustControl(Label47, New Point(200, 10), New Size(69, 28), New Font(Label47.Font.Name, 12, FontStyle.Regular))
        AdjustControl(cboPlayTypeTeam, New Point(204, 29), New Size(106, 27), New Font(cboPlayTypeTeam.Font.Name, 12, FontStyle.Regular))
        AdjustControl(Label44, New Point(3, 69), New Size(56, 16), New Font(Label44.Font.Name, 12, FontStyle.Regular))
        AdjustControl(cboClubTeam, New Point(7, 90), New Size(303, 27), New Font(cboClubTeam.Font.Name, 12, FontStyle.Regular))
        AdjustControl(Label45, New Point(2, 129), New Size(67, 16), New Font(Label45.Font.Name, 12, FontStyle.Regular))
        AdjustControl(cboGamesTeam, New Point(7, 153), New Size(303, 27), New Font(cboGamesTeam.Font.Name, 12, FontStyle.Regular))
        refreshList(cboLeagueTeam, cboLeagueTeam.SelectedIndex)
        refreshList(cboSeasonTeam, cboSeasonTeam.SelectedIndex)
        refreshList(cboPlayTypeTeam, cboPlayTypeTeam.SelectedIndex)

        ' These four controls take their font face from Label1, not from themselves.
        AdjustControl(Label11, New Point(-1, 3), New Size(57, 20), New Font(Label1.Font.Name, 12, FontStyle.Bold))
        ' The tree spans Y 22 to 503, so the two combos at Y 504 sit right under it.
        AdjustControl(trvExplore, New Point(1, 22), New Size(1013, 481), New Font(Label1.Font.Name, 12, FontStyle.Regular))
        AdjustControl(cboPlayTypeExplore, New Point(2, 504), New Size(80, 27), New Font(Label1.Font.Name, 11, FontStyle.Regular))
        AdjustControl(cboViewExplore, New Point(100, 504), New Size(120, 27), New Font(Label1.Font.Name, 11, FontStyle.Regular))
        refreshList(cboPlayTypeExplore, cboPlayTypeExplore.SelectedIndex)
        refreshList(cboViewExplore, cboViewExplore.SelectedIndex)

        ' Each group box gets Point.Empty and Drawing.Size.Empty, with only a real font value.
        AdjustControl(grpGameSelection, Point.Empty, Drawing.Size.Empty, New Font(grpGameSelection.Font.Name, 11, FontStyle.Bold))
        AdjustControl(Label21, New Point(4, 21), New Size(69, 26), New Font(Label21.Font.Name, 11, FontStyle.Bold))
        AdjustControl(cboLeagueGSIS, New Point(7, 42), New Size(69, 22), New Font(cboLeagueGSIS.Font.Name, 11, FontStyle.Regular))
        ' Label21 reaches down to Y 47 (21 + 26) and overlaps this combo's top at Y 42. Raising
        ' the combo in the z-order keeps it drawn above the label.
        cboLeagueGSIS.BringToFront()
        AdjustControl(Label5, New Point(75, 22), New Size(71, 16), New Font(Label5.Font.Name, 11, FontStyle.Bold))
        AdjustControl(lvwSeasonGSIS, New Point(79, 42), New Size(65, 72), New Font(lvwSeasonGSIS.Font.Name, 11, FontStyle.Regular))
        AdjustControl(Label4, New Point(142, 22), New Size(113, 23), New Font(Label4.Font.Name, 11, FontStyle.Bold))
        ' Label4 spans X 142 to 255 and overlaps Label6 starting at X 253, so raising it keeps its
        ' text visible.
        Label4.BringToFront()
        AdjustControl(cboSeasonTypeGSIS, New Point(147, 42), New Size(108, 25), New Font(cboSeasonTypeGSIS.Font.Name, 11, FontStyle.Regular))
        ' This call must come after Label4.BringToFront, because Label4 reaches down to Y 45 over
        ' the combo's top at Y 42. Calling it second leaves the combo on top.
        cboSeasonTypeGSIS.BringToFront()
        AdjustControl(Label6, New Point(253, 22), New Size(66, 16), New Font(Label6.Font.Name, 11, FontStyle.Bold))
        AdjustControl(lvwWeekGSIS, New Point(257, 42), New Size(104, 72), New Font(lvwWeekGSIS.Font.Name, 11, FontStyle.Regular))
        AdjustControl(Label8, New Point(359, 22), New Size(57, 16), New Font(Label8.Font.Name, 11, FontStyle.Bold))
        AdjustControl(cboClubGSIS, New Point(363, 42), New Size(213, 25), New Font(cboClubGSIS.Font.Name, 11, FontStyle.Regular))
        mRefreshingDropdowns = True
        refreshList(cboLeagueGSIS, cboLeagueGSIS.SelectedIndex)
        refreshList(cboSeasonTypeGSIS, cboSeasonTypeGSIS.SelectedIndex)
        mRefreshingDropdowns = False

        AdjustControl(grpPlaySituation, Point.Empty, Drawing.Size.Empty, New Font(grpPlaySituation.Font.Name, 11, FontStyle.Bold))
        AdjustControl(Label7, New Point(2, 16), New Size(59, 24), New Font(Label7.Font.Name, 11, FontStyle.Bold))
        AdjustControl(lvwVideoTypeGSIS, New Point(4, 35), New Size(82, 74), New Font(lvwVideoTypeGSIS.Font.Name, 11, FontStyle.Regular))

        AdjustControl(Label9, New Point(85, 15), New Size(51, 16), New Font(Label9.Font.Name, 11, FontStyle.Bold))
        ' Only this label has its text changed in tablet mode.
        Label9.Text = "Qtr:"
        AdjustControl(lvwQtrGSIS, New Point(88, 35), New Size(52, 74), New Font(lvwQtrGSIS.Font.Name, 11, FontStyle.Regular))

        AdjustControl(Label10, New Point(139, 15), New Size(52, 16), New Font(Label10.Font.Name, 11, FontStyle.Bold))
        AdjustControl(lvwDownGSIS, New Point(143, 35), New Size(52, 74), New Font(lvwDownGSIS.Font.Name, 11, FontStyle.Regular))

        AdjustControl(gprYardsToGo, Point.Empty, Drawing.Size.Empty, New Font(gprYardsToGo.Font.Name, 11, FontStyle.Bold))
        AdjustControl(txtYDGFromGSIS, New Point(6, 20), New Size(31, 24), New Font(txtYDGFromGSIS.Font.Name, 11, FontStyle.Regular))
        AdjustControl(Label12, New Point(38, 22), New Size(30, 16), New Font(Label12.Font.Name, 11, FontStyle.Regular))
        AdjustControl(txtYDGThruGSIS, New Point(60, 20), New Size(31, 24), New Font(txtYDGThruGSIS.Font.Name, 11, FontStyle.Regular))

        AdjustControl(grpYardLine, Point.Empty, Drawing.Size.Empty, New Font(grpYardLine.Font.Name, 11, FontStyle.Bold))
        AdjustControl(txtYardLineFromGSIS, New Point(6, 20), New Size(31, 24), New Font(txtYardLineFromGSIS.Font.Name, 11, FontStyle.Regular))
        AdjustControl(Label13, New Point(38, 21), New Size(21, 16), New Font(Label13.Font.Name, 11, FontStyle.Regular))
        AdjustControl(txtYardLineThruGSIS, New Point(60, 20), New Size(31, 24), New Font(txtYardLineThruGSIS.Font.Name, 11, FontStyle.Regular))

        AdjustControl(grpScoreDiff, Point.Empty, Drawing.Size.Empty, New Font(grpScoreDiff.Font.Name, 11, FontStyle.Bold))
        AdjustControl(txtScoreDiffFromGSIS, New Point(6, 20), New Size(31, 24), New Font(txtScoreDiffFromGSIS.Font.Name, 11, FontStyle.Regular))
        AdjustControl(Label22, New Point(38, 21), New Size(31, 16), New Font(Label22.Font.Name, 11, FontStyle.Regular))
        AdjustControl(txtScoreDiffToGSIS, New Point(60, 20), New Size(31, 24), New Font(txtScoreDiffToGSIS.Font.Name, 11, FontStyle.Regular))

        AdjustControl(grpRemaining, Point.Empty, Drawing.Size.Empty, New Font(grpRemaining.Font.Name, 11, FontStyle.Bold))
        AdjustControl(Label25, New Point(5, 21), New Size(47, 16), New Font(Label25.Font.Name, 11, FontStyle.Regular))
        AdjustControl(Label26, New Point(46, 21), New Size(37, 16), New Font(Label26.Font.Name, 11, FontStyle.Regular))
        AdjustControl(txtTimeRemainingGSIS, New Point(84, 20), New Size(40, 24), New Font(txtTimeRemainingGSIS.Font.Name, 11, FontStyle.Regular))

        AdjustControl(grpPlayStatistics, Point.Empty, Drawing.Size.Empty, New Font(grpPlayStatistics.Font.Name, 11, FontStyle.Bold))
        AdjustControl(Label15, New Point(1, 20), New Size(56, 24), New Font(Label15.Font.Name, 11, FontStyle.Bold))
        AdjustControl(txtPlayerGSIS, New Point(4, 39), New Size(128, 24), New Font(txtPlayerGSIS.Font.Name, 11, FontStyle.Regular))
        AdjustControl(btnPlayerLookup, New Point(134, 36), New Size(31, 29), New Font(btnPlayerLookup.Font.Name, 11, FontStyle.Regular))
        AdjustControl(btnPlayerClear, New Point(167, 36), New Size(59, 29), New Font(btnPlayerClear.Font.Name, 11, FontStyle.Regular))
        AdjustControl(Label16, New Point(224, 20), New Size(88, 16), New Font(Label16.Font.Name, 11, FontStyle.Bold))
        AdjustControl(lvwStatisticsGSIS, New Point(227, 36), New Size(753, 99), New Font(lvwStatisticsGSIS.Font.Name, 11, FontStyle.Regular))
        ' The radio buttons placed next span Y 15 to 37 and meet the list's top edge at Y 36. The
        ' list is raised so it draws above them.
        lvwStatisticsGSIS.BringToFront()
        AdjustControl(radOffense, New Point(313, 15), New Size(78, 22), New Font(radOffense.Font.Name, 11, FontStyle.Regular))
        AdjustControl(radDefense, New Point(394, 15), New Size(81, 22), New Font(radDefense.Font.Name, 11, FontStyle.Regular))
        AdjustControl(radKicks, New Point(478, 15), New Size(63, 22), New Font(radKicks.Font.Name, 11, FontStyle.Regular))
        AdjustControl(radTeam, New Point(544, 15), New Size(64, 22), New Font(radTeam.Font.Name, 11, FontStyle.Regular))
        AdjustControl(radOther, New Point(613, 15), New Size(63, 22), New Font(radOther.Font.Name, 11, FontStyle.Regular))

        AdjustControl(grpStatisticYards, Point.Empty, Drawing.Size.Empty, New Font(grpStatisticYards.Font.Name, 11, FontStyle.Bold))
        AdjustControl(txtYardsFromGSIS, New Point(6, 22), New Size(56, 24), New Font(txtYardsFromGSIS.Font.Name, 11, FontStyle.Regular))
        AdjustControl(Label17, New Point(64, 25), New Size(21, 16), New Font(Label17.Font.Name, 11, FontStyle.Regular))
        AdjustControl(txtYardsThruGSIS, New Point(86, 22), New Size(56, 24), New Font(txtYardsThruGSIS.Font.Name, 11, FontStyle.Regular))

        AdjustControl(grpBoxPP, Point.Empty, Drawing.Size.Empty, New Font(grpBoxPP.Font.Name, 11, FontStyle.Bold))
        AdjustControl(Label18, New Point(9, 18), New Size(77, 22), New Font(Label18.Font.Name, 11, FontStyle.Bold))
        ' The X of -1 places the list one pixel left of the group box's inner edge.
        AdjustControl(lstPlayersPP, New Point(-1, 5), New Size(158, 54), New Font(lstPlayersPP.Font.Name, 11, FontStyle.Regular))
        AdjustControl(btnPlayerLookupPP, New Point(174, 26), New Size(33, 27), New Font(btnPlayerLookupPP.Font.Name, 11, FontStyle.Regular))
        AdjustControl(btnPlayerDeletePP, New Point(174, 58), New Size(66, 31), New Font(btnPlayerDeletePP.Font.Name, 11, FontStyle.Regular))

        AdjustControl(radAndSearch, New Point(11, 87), New Size(30, 22), New Font(radAndSearch.Font.Name, 11, FontStyle.Regular))
        AdjustControl(radOrSearch, New Point(70, 87), New Size(30, 22), New Font(radOrSearch.Font.Name, 11, FontStyle.Regular))
        ' radNOTSearch takes its font face from radOrSearch, not from itself.
        AdjustControl(radNOTSearch, New Point(120, 87), New Size(30, 22), New Font(radOrSearch.Font.Name, 11, FontStyle.Regular))

        AdjustControl(grpPlayDescription, Point.Empty, Drawing.Size.Empty, New Font(grpPlayDescription.Font.Name, 11, FontStyle.Bold))
        AdjustControl(Label19, New Point(6, 16), New Size(223, 24), New Font(Label19.Font.Name, 11, FontStyle.Bold))
        AdjustControl(txtPlayDescGSIS, New Point(9, 35), New Size(248, 24), New Font(txtPlayDescGSIS.Font.Name, 11, FontStyle.Regular))
        AdjustControl(grpSortingGSIS, Point.Empty, Drawing.Size.Empty, New Font(grpSortingGSIS.Font.Name, 11, FontStyle.Bold))
        ' The four search buttons share one row at Y 495 and run left to right with small gaps
        ' between them.
        AdjustControl(btnSearch, New Point(10, 495), New Size(110, 30), New Font(btnSearch.Font.Name, 11, FontStyle.Regular))
        AdjustControl(btnClear, New Point(136, 495), New Size(110, 30), New Font(btnClear.Font.Name, 11, FontStyle.Regular))
        AdjustControl(btnSaveSearch, New Point(271, 495), New Size(115, 30), New Font(btnSaveSearch.Font.Name, 11, FontStyle.Regular))
        AdjustControl(btnLoadSearch, New Point(415, 495), New Size(115, 30), New Font(btnLoadSearch.Font.Name, 11, FontStyle.Regular))

        AdjustControl(Label20, New Point(-1, 1), New Size(74, 20), New Font(Label20.Font.Name, 12, FontStyle.Bold))
        ' The tree ends at X 275 (1 + 274), leaving a 5 px gap before the items list at X 280.
        ' Both lists are 506 tall and end at Y 528.
        AdjustControl(trvPlaylists, New Point(1, 22), New Size(274, 506), New Font(trvPlaylists.Font.Name, 12, FontStyle.Regular))
        AdjustControl(lblPlaylistItems, New Point(278, 2), New Size(115, 20), New Font(lblPlaylistItems.Font.Name, 12, FontStyle.Bold))
        AdjustControl(lvwPlaylistItems, New Point(280, 22), New Size(736, 506), New Font(lvwPlaylistItems.Font.Name, 12, FontStyle.Regular))

        AdjustControl(btnClearFind, New Point(385, 4), New Size(18, 22), New Font(btnClearFind.Font.Name, 11, FontStyle.Regular))

        ' This must follow the btnFindNext adjustment because it reads that button's new location.
        ' With a 33 px wide button the label lands at X 445 + 33 + 4 = 482 and Y 4 + 3 = 7.
        lblFindStatus.Location = New Point(btnFindNext.Location.X + btnFindNext.Width + 4, btnFindNext.Location.Y + 3)
        ' The text is measured with the 10-point font set above, so the panel's width fits its
        ' current text.
        panPlayCount.Width = TextRenderer.MeasureText(panPlayCount.Text, panPlayCount.Font).Width

        ' These calls run after every control has its tablet size. VideoFull is called twice in a
        ' row whenever CalroMex.FullScreen is set.
        If CalroMex.FullScreen Then
            VideoFull()
            VideoFull()
        End If

        ' The height is set to the value stored at the start before CollapseTabs runs, so the
        ' collapse starts from 271.
        TabControl1.Height = mTabHeightCollapsed
        CollapseTabs()
    End Sub

End Class
