' Handles shutting down the main form, switching tablet mode on and off from the menu, and
' restoring the standard desktop layout and colour scheme. Closing asks for confirmation,
' mentioning any queued cloud downloads. Once confirmed, it pauses those downloads and leaves
' presentation mode. It then signals the telestration forms, stops find-video processing, the
' microphone feed, the HTTP listener and cloud work, and ends the process. The tablet toggle flips
' gTabletMode, applies or reverts the layout, and subscribes to display-setting changes only while
' tablet mode is on. RevertTabletMode restores each control, refills dropdowns, clears the stored
' original font, location and size tables, then collapses the tabs.
Imports Microsoft.Win32
Imports SYRITRAMessageBox

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub Form1_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Any exception in the prompts or teardown falls to the Catch, which also calls End, so a
        ' failing step skips the rest but the application still exits.
        Try
            'let them know they have files in the middle of downloading from cloud
            If mFrmDownloadManager.ListViewEx.mNumQueued > 0 Then
                ' The prompt includes the queued count. Answering No sets e.Cancel so the form
                ' stays open and nothing below runs.
                If Messagebox.Show("You are currently downloading " & mFrmDownloadManager.ListViewEx.mNumQueued & " items from the cloud." & vbNewLine & vbNewLine & "Are you sure you want to close SYRITRA Vision?", gAppName, Messagebox.MessageBoxButtons.YesNo, MessageBoxIcon.Question, "", Messagebox.MsgBoxStyle.Normal, Me) = Messagebox.DialogResult.No Then
                    e.Cancel = True
                    Exit Sub
                Else
                    ' PerformClick runs the pause button's own Click handler, so queued downloads
                    ' are paused the same way as a user click before shutdown continues.
                    mFrmDownloadManager.btnPauseAll.PerformClick()
                End If
            Else
                If Messagebox.Show("Are you sure you want to close SYRITRA Vision?", gAppName, Messagebox.MessageBoxButtons.YesNo, MessageBoxIcon.Question, "", Messagebox.MsgBoxStyle.Normal, Me) = Messagebox.DialogResult.No Then
                    e.Cancel = True
                    Exit Sub
                End If
            End If

            ' The wait cursor stays until End, since the teardown below can take time.
            Me.Cursor = Cursors.WaitCursor

            'If we are an attendee, exit attendee mode
            If mPresentationMode.IsAttendee Then
                ' Leaving attendee mode uses the stored presenter address, and the telestration
                ' menu is re-enabled afterwards.
                mPresentationMode.ExitAttendeeMode(mPresenterIPAddress)
                mnuTelestration.Enabled = True
            End If

            'Deactivate presenter mode
            If mPresentationMode.IsPresenter Then
                mPresentationMode.IsPresenter = False
            End If

            'Foce the telestration form to shut down properly
            If Not mFormPresentation Is Nothing Then
                ' Setting ShutDown on the telestration forms before End is what lets them shut
                ' down properly instead of being cut off.
                mFormPresentation.ShutDown = True
            End If
            If Not ofrmTelestrationTools Is Nothing Then
                ofrmTelestrationTools.ShutDown = True
            End If
            'force find video to abort processing if it is processing
            'before closing.  Now it will just stop in its tracks at the currently processing view.
            AbortFindVideo()
            'Shut Down the training video audio feed as necessary
            If gAppState = eAppState.TrainingVideo Then
                ' The microphone is only stopped when the app is in the TrainingVideo state.
                StopListenToMicrophone()
            End If

            ' Stop listening for HTTP requests
            gHTTPListener.StopListener()

            ' end any active cloud operations
            EndCloudConnection()

            End
        Catch ex As Exception
            End
        End Try

    End Sub

    ''' <summary>
    ''' Puts back the system-colour desktop scheme: form and strip backgrounds, black panel and
    ''' group text, a 3D find box and standard-style arrow and find buttons.
    ''' </summary>
    Private Sub SetOldUI()
        'Resets the old default color scheme
        BackColor = System.Drawing.SystemColors.Control
        MainMenuStrip.BackColor = System.Drawing.SystemColors.Control
        StatusStrip1.BackColor = System.Drawing.SystemColors.Control
        panCommand.ForeColor = Drawing.Color.Black
        panMonitors.ForeColor = Drawing.Color.Black
        panPlayCount.ForeColor = Drawing.Color.Black
        panProgressLbl.ForeColor = Drawing.Color.Black
        panSearchTime.ForeColor = Drawing.Color.Black
        panRemote.ForeColor = Drawing.Color.Black
        btnVolumeMute.BackColor = System.Drawing.SystemColors.Control
        btnVolumeMute.FlatAppearance.BorderColor = Drawing.Color.DarkGray
        txtMenuFind.BackColor = Drawing.SystemColors.Window
        txtMenuFind.BorderStyle = Windows.Forms.BorderStyle.Fixed3D
        ' Child controls are handled here, before the group and label settings that follow, so
        ' those explicit values are the ones left in place.
        SetOldUIChildren(Controls)
        ' Reuses the form's BackColor, which was set to SystemColors.Control at the top of this
        ' method.
        grpVideoSelection.BackColor = BackColor
        grpVideoSelection.ForeColor = Drawing.Color.Black
        grpRemaining.ForeColor = Drawing.Color.Black
        grpStatisticYards.ForeColor = Drawing.Color.Black
        grpScoreDiff.ForeColor = Drawing.Color.Black
        grpYardLine.ForeColor = Drawing.Color.Black
        gprYardsToGo.ForeColor = Drawing.Color.Black
        lblTargetPlaylistOffSearch.BackColor = Drawing.SystemColors.Control
        lblTargetPlaylistOffSearch.ForeColor = Drawing.Color.Black
        lblTopText.ForeColor = Drawing.Color.White
        lblBottomText.ForeColor = Drawing.Color.White
        lblPosition.ForeColor = Drawing.Color.White
        panelGradeOff.BackColor = Drawing.SystemColors.Control
        ' Also switches the message box class to its old look, so dialogs match the restored
        ' scheme.
        Messagebox.OldUI = True
        'reset arrow button images
        moveUp.Image.Dispose()
        ' The previous image is disposed before replacement to release its GDI resources. The new
        ' one is loaded from the embedded resource by manifest name. A missing resource gives a
        ' Nothing stream, and FromStream then throws.
        moveUp.Image = Image.FromStream(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.UpArrow.png"))
        moveUp.FlatStyle = FlatStyle.Standard
        ' Only the up arrow is right-aligned; the other three arrow buttons use MiddleLeft.
        moveUp.ImageAlign = ContentAlignment.MiddleRight
        moveUp.BackColor = Color.Transparent

        moveDown.Image.Dispose()
        moveDown.Image = Image.FromStream(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.DownArrow.png"))
        moveDown.FlatStyle = FlatStyle.Standard
        moveDown.ImageAlign = ContentAlignment.MiddleLeft
        moveDown.BackColor = Color.Transparent

        moveToAgg.Image.Dispose()
        moveToAgg.Image = Image.FromStream(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.RightArrow.png"))
        moveToAgg.FlatStyle = FlatStyle.Standard
        moveToAgg.ImageAlign = ContentAlignment.MiddleLeft
        moveToAgg.BackColor = Color.Transparent

        moveToNonAgg.Image.Dispose()
        moveToNonAgg.Image = Image.FromStream(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.LeftArrow.png"))
        moveToNonAgg.FlatStyle = FlatStyle.Standard
        moveToNonAgg.ImageAlign = ContentAlignment.MiddleLeft
        moveToNonAgg.BackColor = Color.Transparent

        btnFindPrev.FlatStyle = FlatStyle.Standard
        btnFindNext.FlatStyle = FlatStyle.Standard

    End Sub

    ''' <summary>
    ''' Toggles tablet mode and keeps the menu check mark in step with gTabletMode.
    ''' </summary>
    Private Sub mnuTabletMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTabletMode.Click
        Try
            gTabletMode = Not gTabletMode 'toggle it
            mnuTabletMode.Checked = gTabletMode
            If gTabletMode Then
                SetTabletMode()
                ' The handler is added when turning on and removed when turning off. Because the
                ' toggle alternates, rotation detection stays subscribed only while tablet mode is
                ' on.
                AddHandler SystemEvents.DisplaySettingsChanged, AddressOf DetectScreenRotation
            Else
                RevertTabletMode()
                RemoveHandler SystemEvents.DisplaySettingsChanged, AddressOf DetectScreenRotation
            End If
        Catch ex As Exception
            ' gTabletMode and the check mark were already flipped before the failure, so they show
            ' the new state even if the layout change did not finish.
            Messagebox.Show("Unable to switch tablet mode setting." & vbNewLine & vbNewLine & "Error Details: " & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", Messagebox.MsgBoxStyle.Error, Me)
        End Try
    End Sub

    ''' <summary>
    ''' Undoes the tablet layout control by control, tab by tab, then resets the stored originals
    ''' and collapses the tab control.
    ''' </summary>
    Private Sub RevertTabletMode()
        'revert to the original UI
        TabControl1.SelectedTab = tabBasic
        ' This collapsed height is applied to TabControl1 at the end of the method, just before
        ' CollapseTabs.
        mTabHeightCollapsed = 139
        ' Keeps the current font family but returns to 8.25pt bold, and the tab header height goes
        ' back to 20 while the width is kept.
        TabControl1.HeaderFont = New System.Drawing.Font(TabControl1.HeaderFont.Name, 8.25!, System.Drawing.FontStyle.Bold)
        TabControl1.Multiline = True
        TabControl1.SizeMode = TabSizeMode.Normal
        TabControl1.ItemSize = New Drawing.Size(TabControl1.ItemSize.Width, 20)

        RevertControl(Label1)
        RevertControl(cboLeague)
        RevertControl(cboSeason)
        RevertControl(cboSeasonType)
        RevertControl(cboWeek)
        ' mRefreshingDropdowns is set while these four dropdowns are refilled and cleared
        ' afterwards. Each refreshList gets the current SelectedIndex so the user's selection
        ' survives the refill.
        mRefreshingDropdowns = True
        refreshList(cboLeague, cboLeague.SelectedIndex)
        refreshList(cboSeason, cboSeason.SelectedIndex)
        refreshList(cboSeasonType, cboSeasonType.SelectedIndex)
        refreshList(cboWeek, cboWeek.SelectedIndex)
        mRefreshingDropdowns = False
        RevertControl(Label2)
        RevertControl(drpGames)
        RevertControl(Label3)
        RevertControl(cboPlayType)
        RevertControl(btnRefreshGames)
        ' The play type list is refilled with the fixed index 3, not its current selection.
        refreshList(cboPlayType, 3)
        RevertControl(MainMenuStrip)

        txtMenuFind.Font = New System.Drawing.Font(txtMenuFind.Font.Name, 9.0!, System.Drawing.FontStyle.Regular)
        RevertControl(btnFindPrev)
        RevertControl(btnFindNext)

        ''' Recent Viewed Tab '''

        RevertControl(grpVideoSelection)
        RevertControl(chkScoreboard)
        RevertControl(chkSideline)
        RevertControl(chkEndzone)
        RevertControl(chkNetwork)
        tabPlayViews.Location = New System.Drawing.Point(2, 431)
        ' Fills the space below the tab strip. For example, form height 800, menu 24, Y 431 and
        ' status bar 22 give 800-24-431-22-7 = 316.
        tabPlayViews.Height = Me.Height - MainMenuStrip.Height - tabPlayViews.Location.Y - StatusStrip1.Height - 7
        tabPlayViews.HeaderFont = New System.Drawing.Font(tabPlayViews.HeaderFont.Name, 8.25!, System.Drawing.FontStyle.Bold)
        tabPlayViews.ItemSize = New Drawing.Size(tabPlayViews.ItemSize.Width, 20)
        ' BeginUpdate/EndUpdate stop the list repainting while the columns are resized. Column 2
        ' is not set here and keeps its width.
        lvwPlays.BeginUpdate()
        RevertControl(lvwPlays)
        lvwPlays.Columns.Item(0).Width = 137
        lvwPlays.Columns.Item(1).Width = 43
        lvwPlays.Columns.Item(3).Width = 29
        lvwPlays.Columns.Item(4).Width = 45
        lvwPlays.Columns.Item(5).Width = 40
        lvwPlays.Columns.Item(6).Width = 30
        lvwPlays.Columns.Item(7).Width = 35
        lvwPlays.Columns.Item(8).Width = 55
        ' The resize handler is called directly so the list lays out its columns at once. Its
        ' EventArgs is passed as Nothing.
        lvwPlays_Resize(lvwPlays, Nothing)
        lvwPlays.EndUpdate()
        RevertControl(panPlayCount)
        RevertControl(panRemote)
        RevertControl(panCommand)
        RevertControl(panMonitors)
        RevertControl(panSearchTime)
        RevertControl(panProgressLbl)

        ''' Browse Playlist Tab '''

        RevertControl(Label46)
        RevertControl(cboLeagueTeam)
        RevertControl(Label43)
        RevertControl(cboSeasonTeam)
        RevertControl(Label47)
        RevertControl(cboPlayTypeTeam)
        RevertControl(Label44)
        RevertControl(cboClubTeam)
        RevertControl(Label45)
        RevertControl(cboGamesTeam)
        ' Unlike the Basic and Game Selection tabs, these refills are not wrapped in
        ' mRefreshingDropdowns.
        refreshList(cboLeagueTeam, cboLeagueTeam.SelectedIndex)
        refreshList(cboSeasonTeam, cboSeasonTeam.SelectedIndex)
        refreshList(cboPlayTypeTeam, cboPlayTypeTeam.SelectedIndex)
        RevertControl(Label11)
        RevertControl(trvExplore)
        RevertControl(cboPlayTypeExplore)
        RevertControl(cboViewExplore)
        refreshList(cboPlayTypeExplore, cboPlayTypeExplore.SelectedIndex)
        refreshList(cboViewExplore, cboViewExplore.SelectedIndex)

        ''' Game Selection Tab '''

        RevertControl(grpGameSelection)
        RevertControl(Label21)
        RevertControl(cboLeagueGSIS)
        RevertControl(Label5)
        RevertControl(lvwSeasonGSIS)
        RevertControl(Label4)
        RevertControl(cboSeasonTypeGSIS)
        RevertControl(Label6)
        RevertControl(lvwWeekGSIS)
        RevertControl(Label8)
        RevertControl(cboClubGSIS)
        ' The flag brackets these two refills the same way as the Basic tab dropdowns above.
        mRefreshingDropdowns = True
        refreshList(cboLeagueGSIS, cboLeagueGSIS.SelectedIndex)
        refreshList(cboSeasonTypeGSIS, cboSeasonTypeGSIS.SelectedIndex)
        mRefreshingDropdowns = False

        ''' Other Search Info Tab '''

        RevertControl(grpPlaySituation)
        RevertControl(Label7)
        RevertControl(lvwVideoTypeGSIS)
        RevertControl(Label9)
        ' The label text is set back to the desktop wording.
        Label9.Text = "Quarter:"
        RevertControl(lvwQtrGSIS)
        RevertControl(Label10)
        RevertControl(lvwDownGSIS)
        RevertControl(gprYardsToGo)
        RevertControl(txtYDGFromGSIS)
        RevertControl(Label12)
        RevertControl(txtYDGThruGSIS)
        RevertControl(grpYardLine)
        RevertControl(txtYardLineFromGSIS)
        RevertControl(Label13)
        RevertControl(txtYardLineThruGSIS)
        RevertControl(grpScoreDiff)
        RevertControl(txtScoreDiffFromGSIS)
        RevertControl(Label22)
        RevertControl(txtScoreDiffToGSIS)
        RevertControl(grpRemaining)
        RevertControl(Label25)
        RevertControl(Label26)
        RevertControl(txtTimeRemainingGSIS)
        RevertControl(grpPlayStatistics)
        RevertControl(Label15)
        RevertControl(txtPlayerGSIS)
        RevertControl(btnPlayerLookup)
        RevertControl(btnPlayerClear)
        RevertControl(Label16)
        RevertControl(lvwStatisticsGSIS)
        RevertControl(radOffense)
        RevertControl(radDefense)
        RevertControl(radKicks)
        RevertControl(radTeam)
        RevertControl(radOther)
        RevertControl(grpStatisticYards)
        RevertControl(txtYardsFromGSIS)
        RevertControl(Label17)
        RevertControl(txtYardsThruGSIS)
        RevertControl(grpBoxPP)
        RevertControl(Label18)
        RevertControl(lstPlayersPP)
        RevertControl(btnPlayerLookupPP)
        RevertControl(btnPlayerDeletePP)
        RevertControl(radAndSearch)
        RevertControl(radOrSearch)
        RevertControl(radNOTSearch)
        RevertControl(grpPlayDescription)
        RevertControl(Label19)
        RevertControl(txtPlayDescGSIS)
        RevertControl(grpSortingGSIS)
        RevertControl(btnSearch)
        RevertControl(btnClear)
        RevertControl(btnSaveSearch)
        RevertControl(btnLoadSearch)

        ''' Playlist Tab '''

        RevertControl(Label20)
        RevertControl(trvPlaylists)
        RevertControl(lblPlaylistItems)
        RevertControl(lvwPlaylistItems)
        RevertControl(btnClearFind)
        ' Places the find status 4 pixels right of the Next button and 3 pixels lower. A button at
        ' (500, 2) with width 75 puts it at (579, 5).
        lblFindStatus.Location = New System.Drawing.Point(btnFindNext.Location.X + btnFindNext.Width + 4, btnFindNext.Location.Y + 3)
        ' Sizes the play count panel to fit its current text in its restored font.
        panPlayCount.Width = TextRenderer.MeasureText(panPlayCount.Text, panPlayCount.Font).Width
        'close the remote thumbstick as needed
        If mFrmThumbstick.Visible Then
            mFrmThumbstick.Hide()
        End If

        ' The tables of original fonts, locations and sizes are emptied once every control has
        ' been reverted.
        hashOriginalFonts.Clear()
        hashOriginalLocations.Clear()
        hashOriginalSizes.Clear()

        ' Restores the collapsed height from earlier in this method before CollapseTabs runs.
        TabControl1.Height = mTabHeightCollapsed
        CollapseTabs()
    End Sub

End Class
