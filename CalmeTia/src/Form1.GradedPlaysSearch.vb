' Drives an officiating search screen. Picking a season type rebuilds the week list, and the
' playlist buttons pick or clear a destination playlist. The search button checks each required
' selection and runs the stored procedure p_searchGradedPlays on the OfficialDB connection. The
' query runs through a worker object whose done and canceled flags are polled while a searching
' form offers cancellation. The resulting reader goes to the on-screen play loader or to the
' playlist creator, depending on whether mMPLTargetOffSearch is set. As video lookups report back,
' FinishedFindVideoOffSearch copies the per-row annotations in mArrAnnGradedPlays onto each play's
' clips.
Imports NFLMessageBox

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region


    '#################################################
    '******** Officiating Search Routines     ********
    '#################################################

#Region " Officiating Search Functions"
#End Region

#Region " Officiating Search - Checkbox handling "

    ''' <summary>
    ''' Rebuilds the week choices for the selected season type: five numbered weeks for Preseason,
    ''' seventeen for Regular, and five named rounds for Postseason. The named rounds carry tags "1"
    ''' to "5", so a round's tag differs from its text while numbered weeks use the same string for
    ''' both. Any other text adds nothing, leaving only the first entry.
    ''' </summary>
    Private Sub cboSeasonTypeOffSearch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSeasonTypeOffSearch.SelectedIndexChanged

        ' Removes from the end until one item is left, so the first entry survives every rebuild
        ' and is never regenerated here.
        While lvwWeekOffSearch.Items.Count > 1
            lvwWeekOffSearch.Items(lvwWeekOffSearch.Items.Count - 1).Remove()
        End While

        Dim olvwItem As ListViewItem

        If cboSeasonTypeOffSearch.Text = "Preseason" Then
            For i As Int32 = 1 To 5
                olvwItem = lvwWeekOffSearch.Items.Add(i.ToString)
                olvwItem.Tag = i.ToString
            Next
        ElseIf cboSeasonTypeOffSearch.Text = "Regular" Then
            For i As Int32 = 1 To 17
                olvwItem = lvwWeekOffSearch.Items.Add(i.ToString)
                olvwItem.Tag = i.ToString
            Next
        ElseIf cboSeasonTypeOffSearch.Text = "Postseason" Then
            olvwItem = lvwWeekOffSearch.Items.Add("Wildcard")
            olvwItem.Tag = "1"
            olvwItem = lvwWeekOffSearch.Items.Add("Divisional")
            olvwItem.Tag = "2"
            olvwItem = lvwWeekOffSearch.Items.Add("Conference")
            olvwItem.Tag = "3"
            olvwItem = lvwWeekOffSearch.Items.Add("Super Bowl")
            olvwItem.Tag = "4"
            olvwItem = lvwWeekOffSearch.Items.Add("Pro Bowl")
            olvwItem.Tag = "5"
        End If


        ' Selects the retained first entry so the week list is never left with no selection after
        ' a change, which the search button would reject.
        lvwWeekOffSearch.Items(0).Selected = True
    End Sub

#End Region

#Region " Officiating Search - Playlist Selection "

    ''' <summary>
    ''' Lets the user pick the playlist that search results are written into instead of the
    ''' on-screen list. The chosen playlist is kept in mMPLTargetOffSearch.
    ''' </summary>
    Private Sub btnSelectPlaylistOffSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectPlaylistOffSearch.Click
        Dim cpath As String = ""

        Try
            ' The playlist manager is created lazily on first use. The wait cursor and DoEvents
            ' let the cursor repaint before initialization blocks the UI, and the Finally restores
            ' the arrow even when Exit Sub runs after a failure.
            If gMPLManager Is Nothing Then
                Try
                    Cursor = Cursors.WaitCursor

                    Application.DoEvents()

                    InitializePlaylistManager()
                Catch ex As Exception
                    Messagebox.Show("Error initializing Playlist Manager." & ControlChars.NewLine & ControlChars.NewLine & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
                    Exit Sub
                Finally
                    Cursor = Cursors.Arrow
                End Try
            End If

            ' Modal picker. If no node is chosen, mTargetNode stays Nothing and the current target
            ' and label are left unchanged.
            gFrmAddToPlaylist.ShowDialog(Me)
            Application.DoEvents()

            If Not gFrmAddToPlaylist.mTargetNode Is Nothing Then

                Dim mpl As JalnoTra.MediaPlayList = CType(gFrmAddToPlaylist.mTargetNode.Tag, JalnoTra.MediaPlayList)

                ' Only the system playlist named "Recycle Bin" is refused; a user playlist with
                ' that name passes because IsSystemPlaylist must also be true.
                If mpl.Name = "Recycle Bin" And mpl.IsSystemPlaylist Then
                    Messagebox.Show("Search results can't be sent to the 'Recycle Bin' playlist.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", Messagebox.MsgBoxStyle.DefaultIsOK, Nothing)
                    Exit Sub
                End If

                mMPLTargetOffSearch = CType(gFrmAddToPlaylist.mTargetNode.Tag, JalnoTra.MediaPlayList)
                cpath = mMPLTargetOffSearch.GetPlaylistPath

                ' Shows at most the last 100 characters, so a 130-character path drops its first
                ' 30 and keeps the end. The tooltip carries the full path.
                lblTargetPlaylistOffSearch.Text = Strings.Right(cpath, 100)
                ToolTip1.SetToolTip(lblTargetPlaylistOffSearch, cpath)
            End If
        Catch ex2 As Exception
            Messagebox.Show("Error selecting destination playlist." & ControlChars.NewLine & ControlChars.NewLine & ex2.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex2)
        End Try
    End Sub

    ''' <summary>
    ''' Clearing the target returns the search to on-screen list mode, because the search button
    ''' branches on mMPLTargetOffSearch being Nothing. The playlist name is cleared with it.
    ''' </summary>
    Private Sub btnClearPlaylistOffSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearPlaylistOffSearch.Click
        mMPLTargetOffSearch = Nothing
        lblTargetPlaylistOffSearch.Text = ""
        ToolTip1.SetToolTip(lblTargetPlaylistOffSearch, "")


        txtPlaylistNameOffSearch.Text = ""
    End Sub

    Private Sub btnUnCheckAllOffSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnCheckAllOffSearch.Click
        chkCCOffSearch.Checked = False
        chkICOffSearch.Checked = False
        chkNCOffSearch.Checked = False
        chkIJOffSearch.Checked = False
        chkIMOffSearch.Checked = False
        chkPCOffSearch.Checked = False
    End Sub

#End Region

#Region " Officiating Search "

    ''' <summary>
    ''' Validates the selections, opens OfficialDB, builds the stored procedure call, runs it
    ''' through the worker while polling for cancellation, then routes the reader to the list loader
    ''' or the playlist creator. The nested Finally closes the reader and connection on every exit
    ''' path from the inner Try.
    ''' </summary>
    Private Sub btnSearchGradedPlays_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchGradedPlays.Click
        Try
            ' Stops any running video lookup first, so callbacks for earlier results do not write
            ' into the list this search will refill.
            AbortFindVideo()
            panProgress.Visible = False
            panProgressLbl.Visible = False
            Application.DoEvents()

            If lvwSeasonOffSearch.SelectedItems.Count = 0 Then
                Messagebox.Show("'Season' selection is missing.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", Messagebox.MsgBoxStyle.DefaultIsOK, Nothing)
                Exit Sub
            End If

            If lvwWeekOffSearch.SelectedItems.Count = 0 Then
                Messagebox.Show("'Week' selection is missing.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", Messagebox.MsgBoxStyle.DefaultIsOK, Nothing)
                Exit Sub
            End If

            If lvwPlayTypeOffSearch.SelectedItems.Count = 0 Then
                Messagebox.Show("'Play Type' selection is missing.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", Messagebox.MsgBoxStyle.DefaultIsOK, Nothing)
                Exit Sub
            End If

            If lvwQtrOffSearch.SelectedItems.Count = 0 Then
                Messagebox.Show("'Quarter' selection is missing.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", Messagebox.MsgBoxStyle.DefaultIsOK, Nothing)
                Exit Sub
            End If

            If lvwDownOffSearch.SelectedItems.Count = 0 Then
                Messagebox.Show("'Down' selection is missing.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", Messagebox.MsgBoxStyle.DefaultIsOK, Nothing)
                Exit Sub
            End If

            If lvwOffPositionOffSearch.SelectedItems.Count = 0 Then
                Messagebox.Show("'Position' selection is missing.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", Messagebox.MsgBoxStyle.DefaultIsOK, Nothing)
                Exit Sub
            End If

            If lvwOfficialOffSearch.SelectedItems.Count = 0 Then
                Messagebox.Show("'Official' selection is missing.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", Messagebox.MsgBoxStyle.DefaultIsOK, Nothing)
                Exit Sub
            End If

            If lvwFoulCodeOffSearch.SelectedItems.Count = 0 Then
                Messagebox.Show("'Foul Code' selection is missing.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", Messagebox.MsgBoxStyle.DefaultIsOK, Nothing)
                Exit Sub
            End If

            ' A playlist name is required only in playlist mode; with no target the name box is
            ' ignored.
            If Not mMPLTargetOffSearch Is Nothing And txtPlaylistNameOffSearch.Text = "" Then
                Messagebox.Show("You must enter a name for the playlist the search results will be sent to.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", Messagebox.MsgBoxStyle.DefaultIsOK, Nothing)
                Exit Sub
            End If

            ' The annotation list is emptied before the new results. FinishedFindVideoOffSearch
            ' reads it by play row index, so entries must line up with the rows of lvwPlays.
            mArrAnnGradedPlays.Clear()

            Dim conn As System.Data.SqlClient.SqlConnection

            Try
                ' The connection string is looked up by the key "OfficialDB". A missing key stops
                ' the search before any command is built.
                If gSqlConnsAppConfig.ContainsKey("OfficialDB") Then
                    conn = New System.Data.SqlClient.SqlConnection(gSqlConnsAppConfig("OfficialDB"))
                    conn.Open()
                Else
                    Messagebox.Show("OfficialDB connection doesn't exist, can't perform search.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", Messagebox.MsgBoxStyle.DefaultIsOK, Nothing)
                    Exit Sub
                End If
            Catch ex As Exception
                Messagebox.Show("Error connecting to OfficialDB database" & ControlChars.NewLine & ControlChars.NewLine & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Error, ex)
                Exit Sub
            End Try

            Dim Comm As System.Data.SqlClient.SqlCommand = Nothing

            Try
                Comm = New System.Data.SqlClient.SqlCommand("p_searchGradedPlays", conn)
                ' Multi-select lists are passed as comma-delimited VarChar values. Each length
                ' caps its list; for example, 41 for @Week is the exact length of 1 through 17
                ' joined by single commas, which is 25 digits plus 16 separators.
                AddParameter(Comm, True, "@Season", SqlDbType.VarChar, 100, GetCommaDelimitedList(lvwSeasonOffSearch))
                ' SelectedItem is late-bound, so the combo items must expose an mValue member.
                AddParameter(Comm, True, "@SeasonType", SqlDbType.VarChar, 13, cboSeasonTypeOffSearch.SelectedItem.mValue)
                AddParameter(Comm, True, "@Week", SqlDbType.VarChar, 41, GetCommaDelimitedList(lvwWeekOffSearch))
                AddParameter(Comm, True, "@PlayType", SqlDbType.VarChar, 20, GetCommaDelimitedList(lvwPlayTypeOffSearch))
                AddParameter(Comm, True, "@Quarter", SqlDbType.VarChar, 20, GetCommaDelimitedList(lvwQtrOffSearch))
                AddParameter(Comm, True, "@Down", SqlDbType.VarChar, 10, GetCommaDelimitedList(lvwDownOffSearch))
                ' ClubId is the only integer parameter. It comes from the club combo's selected
                ' item, not from a delimited list.
                AddParameter(Comm, False, "@ClubId", SqlDbType.Int, 0, cboClubOffSearch.SelectedItem.mValue)
                AddParameter(Comm, True, "@OfficialPosition", SqlDbType.VarChar, 20, GetCommaDelimitedList(lvwOffPositionOffSearch))
                AddParameter(Comm, True, "@Official", SqlDbType.VarChar, 2000, GetCommaDelimitedList(lvwOfficialOffSearch))
                AddParameter(Comm, True, "@FoulCode", SqlDbType.VarChar, 1000, GetCommaDelimitedList(lvwFoulCodeOffSearch))
                ' Each checkbox becomes a one-character "Y" or "N" flag. IIf returns Object, and
                ' the flag is passed as such.
                AddParameter(Comm, True, "@CC", SqlDbType.VarChar, 1, IIf(chkCCOffSearch.Checked, "Y", "N"))
                AddParameter(Comm, True, "@PC", SqlDbType.VarChar, 1, IIf(chkPCOffSearch.Checked, "Y", "N"))
                AddParameter(Comm, True, "@NC", SqlDbType.VarChar, 1, IIf(chkNCOffSearch.Checked, "Y", "N"))
                AddParameter(Comm, True, "@IC", SqlDbType.VarChar, 1, IIf(chkICOffSearch.Checked, "Y", "N"))
                AddParameter(Comm, True, "@IJ", SqlDbType.VarChar, 1, IIf(chkIJOffSearch.Checked, "Y", "N"))
                AddParameter(Comm, True, "@IM", SqlDbType.VarChar, 1, IIf(chkIMOffSearch.Checked, "Y", "N"))
            Catch
                conn.Close()
                conn.Dispose()
                Throw
            End Try

            ' 300 seconds is the five-minute limit quoted in the timeout message below.
            Comm.CommandTimeout = 300

            Cursor = Cursors.WaitCursor

            Dim drGAPs As System.Data.SqlClient.SqlDataReader = Nothing

            btnSearchGradedPlays.Enabled = False
            btnClearGradedPlays.Enabled = False
            ' These are reset only when they have entries, so setting index 0 cannot fail on an
            ' empty list.
            If drpGames.Items.Count > 0 Then
                drpGames.SelectedIndex = 0
            End If
            If cboGamesTeam.Items.Count > 0 Then
                cboGamesTeam.SelectedIndex = 0
            End If

            Try
                Dim dtStart As DateTime = DateTime.Now
                Comm.CommandType = CommandType.StoredProcedure

                Dim frm As New frmSearching

                Dim tWorker As New SQLWorker

                ' The query is started before the handlers are attached. The loop below is what
                ' waits for it to finish.
                tWorker.RunQuery(Comm)

                ' Both the cancel button and closing the searching form cancel the query.
                AddHandler frm.btnCancelSearch.Click, AddressOf tWorker.CancelQuery
                AddHandler frm.FormClosed, AddressOf tWorker.CancelQuery

                frm.StartPosition = FormStartPosition.CenterScreen

                frm.Show(Me)

                ' Polls every 100 ms and pumps messages so the searching form repaints and its
                ' cancel button can fire. The elapsed time is shown in whole seconds; for example,
                ' 12.6 s formats as "13".
                While Not tWorker.mDone And Not tWorker.mCanceled
                    frm.lblSearchTime.Text = "Search Time: " & Format(DateTime.Now.Subtract(dtStart).TotalSeconds, "0") & " sec"

                    Application.DoEvents()
                    System.Threading.Thread.Sleep(100)
                End While

                Try
                    If Not frm Is Nothing Then
                        ' The FormClosed handler is detached before the form is closed here, so a
                        ' normal close after completion does not cancel a query that already
                        ' finished.
                        RemoveHandler frm.FormClosed, AddressOf tWorker.CancelQuery
                        frm.Close()
                        Application.DoEvents()
                        frm.Dispose()
                    End If
                Catch

                End Try

                btnSearchGradedPlays.Enabled = True
                btnClearGradedPlays.Enabled = True
                ' On cancel, the connection's pool is cleared and the connection is disposed and
                ' set to Nothing. The Finally below then finds no connection to close.
                If tWorker.mCanceled Then
                    Cursor = Cursors.Arrow

                    If Not drGAPs Is Nothing Then
                        If Not drGAPs.IsClosed Then
                            drGAPs.Close()
                        End If
                        drGAPs = Nothing
                    End If

                    If Not conn Is Nothing Then
                        System.Data.SqlClient.SqlConnection.ClearPool(conn)
                        If conn.State = ConnectionState.Open Then
                            conn.Close()
                        End If
                        conn.Dispose()
                        conn = Nothing
                    End If

                    Exit Sub
                End If
                ' A worker error is rethrown inside this Try, so SqlExceptions reach the timeout
                ' check and other errors reach the general handler.
                If tWorker.mError IsNot Nothing Then
                    Throw tWorker.mError
                End If
                drGAPs = tWorker.mReader

                ' List mode loads results into the screen before the end time is taken. The
                ' elapsed time therefore includes loading in list mode but excludes playlist
                ' creation in playlist mode.
                If mMPLTargetOffSearch Is Nothing Then
                    loadPlaysSearchGradedPlays(drGAPs)
                End If


                Dim dtEnd As DateTime = DateTime.Now

                Dim l As Double

                Try
                    l = dtEnd.Subtract(dtStart).TotalSeconds
                    panSearchTime.Text = "Search Time: " & Format(l, "0.0") & " sec"
                Catch
                End Try

                If Not mMPLTargetOffSearch Is Nothing Then
                    createPlaylistSearchGradedPlays(drGAPs)
                End If
                tWorker = Nothing
            Catch ex As System.Data.SqlClient.SqlException

                ' SqlClient reports a command timeout as error number -2, which here means the
                ' 300-second CommandTimeout was reached.
                If ex.Number = -2 Then
                    Messagebox.Show("The search exceeded the maximum time allowed of 5 minutes. Please refine your search and try again.", "Search Timeout Expired", Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Information, "", Messagebox.MsgBoxStyle.DefaultIsOK, Nothing)
                Else
                    Messagebox.Show("Error performing search against OfficialDB database." & ControlChars.NewLine & ControlChars.NewLine & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
                End If
                ' Exit Sub still runs the Finally, which re-enables the buttons, closes the reader
                ' and connection, and restores the cursor.
                Exit Sub
            Catch ex As Exception
                Cursor = Cursors.Arrow
                Messagebox.Show("Error performing search against OfficialDB database." & ControlChars.NewLine & ControlChars.NewLine & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
                Exit Sub
            Finally
                ' These steps run on every exit from the inner Try, including Exit Sub in the
                ' catches and the cancel branch.
                If Not btnSearchGradedPlays.Enabled Then
                    btnSearchGradedPlays.Enabled() = True
                End If
                If Not btnClearGradedPlays.Enabled Then
                    btnClearGradedPlays.Enabled = True
                End If
                If Not drGAPs Is Nothing Then
                    If Not drGAPs.IsClosed Then
                        drGAPs.Close()
                        drGAPs = Nothing
                    End If
                End If
                If Not conn Is Nothing Then
                    If conn.State = ConnectionState.Open Then
                        conn.Close()
                        conn.Dispose()
                    End If
                End If

                Cursor = Cursors.Arrow
            End Try
        Catch ex As Exception
            Messagebox.Show("Error performing Officiating search." & ControlChars.NewLine & ControlChars.NewLine & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Error, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Callback from the video lookup for one play row. When called from another thread it
    ''' re-invokes itself on the UI thread with the same arguments and does all its work there.
    ''' </summary>
    Private Sub FinishedFindVideoOffSearch(ByVal lvwPlayIndex As Integer, ByVal olvwItem As ListViewItem)
        Try
            ' Once an abort is flagged, late callbacks return at once and leave the list
            ' untouched.
            If mFindVideoClass.bAbortFindVideo Then Exit Sub

            If lvwPlays.InvokeRequired Then
                Dim d As New DelegateFinishedFindVideoOffSearch(AddressOf FinishedFindVideoOffSearch)

                Invoke(d, New Object() {lvwPlayIndex, olvwItem})

            Else
                ' If the plays list has been emptied, the abort flag is set so later callbacks
                ' also stop, and the progress display is hidden.
                If lvwPlays.Items.Count = 0 Then
                    mFindVideoClass.bAbortFindVideo = True
                    panProgress.Visible = False
                    panProgressLbl.Visible = False
                    Exit Sub
                End If

                ' The looked-up Play replaces the row's tag. Rows whose video was not found are
                ' colored yellow.
                lvwPlays.Items(lvwPlayIndex).Tag = olvwItem.Tag

                If Not CType(lvwPlays.Items(lvwPlayIndex).Tag, Play).IsVideoFound Then
                    lvwPlays.Items(lvwPlayIndex).ForeColor = Color.Yellow
                End If

                ' Progress is index plus one, so the callback for row 9 sets it to 10. The bar
                ' hides once the value equals Maximum, which happens when the highest-index row
                ' reports, whatever the order of arrival.
                panProgress.Value = lvwPlayIndex + 1

                ' Each clip of the play gets the annotation stored at the same row index. An
                ' exception here, such as an index past the end of the annotation list, is
                ' swallowed, leaving that row's clips without annotations.
                Try
                    Dim v As VideoClip
                    For Each v In lvwPlays.Items(lvwPlayIndex).Tag.VideoClips
                        v.Annotations = CType(mArrAnnGradedPlays(lvwPlayIndex), String)
                    Next
                Catch

                End Try


                If panProgress.Value = panProgress.Maximum Then
                    panProgress.Visible = False
                    panProgressLbl.Visible = False
                End If
            End If
        Catch

        End Try
    End Sub

#End Region

End Class
