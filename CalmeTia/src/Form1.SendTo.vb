' Sends plays or playlist items to other users and refreshes play rows once background play data
' arrives. Both send handlers follow the same path. Each shows a user-selection dialog and finds
' the current user's "My Clipboard" system playlist under their root item. Inside it each builds a
' temporary playlist named from the user and the current time, fills it, and calls SendTo once per
' chosen user. It then removes the temporary playlist and can open a pre-filled Outlook message.
' The play handler builds new items from the selected list view plays, while the media-item
' handler copies existing items chosen in the playlist view. The data callback may arrive on a
' worker thread and re-invokes itself on the UI thread before touching controls.
#Region " Imports "
Imports JalnoTra
Imports NFLMessageBox
Imports Microsoft.Office.Interop
#End Region

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Class Variables"
#End Region

#Region "SendTo Play"
    ''' <summary>
    ''' Sends clips of the plays selected in lvwPlays to the users picked in the dialog, with an
    ''' optional comment attached to every sent item. Plays that carry a league, game key and play
    ''' ID become play items that keep their game context; other plays become plain video clips.
    ''' Which clips of a play are sent depends on gPreferencesPlaylistsPlayTagging and the source
    ''' check boxes.
    ''' </summary>
    Private Sub cMnuPlaySendTo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cMnuPlaySendTo.Click
        Dim MatchFound As Boolean
        Dim annot As UserAnnotation
        Dim PlayVC As VideoClip
        Dim vc As JalnoTra.Play
        Dim selPlay As Play
        Dim vcMl As JalnoTra.VideoClip
        Dim lvwItem As ListViewItem
        Dim mpl As MediaPlayList
        Dim myMp As MediaPlayList
        Dim sendtoplaylist As MediaPlayList
        Dim MsgTxt As String = ""
        Dim EmailMsgTxt As String = ""
        Dim DisplayMessage As String
        Dim DlgClipSelection As frmUserSelection
        Dim mlstPlaylists As List(Of MediaPlayList)
        Dim playLeague As JalnoTra.League
        Dim userIndex As Integer

        DlgClipSelection = Nothing
        mlstPlaylists = New List(Of MediaPlayList)
        Try
            ' Nothing is sent when there is no selection or no current clip, while tagging,
            ' telestrating or in training video mode, when tagging is disabled, or for an MXF file
            ' that has no tag.
            If lvwPlays.SelectedItems.Count = 0 Or curVideoClipIndex = -1 Or gAppState = eAppState.Tagging Or gAppState = eAppState.Telestration Or gAppState = eAppState.TrainingVideo Or gDisableTagging Or (mPlayingMXFFile And Not mTagAvailable) Then Exit Sub

            If CalroMex.PlayRate > 0 Then
                'stop video first by taking screenshot
                VideoStill()
            End If

            If gMPLManager Is Nothing Then
                Try
                    Me.Cursor = Cursors.WaitCursor
                    ' MatchFound briefly holds the dirty flag across initialization; it is reset
                    ' to False before the clipboard search below.
                    MatchFound = gPlaylistsDirty
                    InitializePlaylistManager()
                    gPlaylistsDirty = MatchFound 'initializing the playlist manager marks the playlists as dirty, but they contain no changes, so set the flag back to false
                Catch ex As Exception
                    NFLMessageBox.Messagebox.Show("Error initializing Playlist Manager." + ControlChars.CrLf + ControlChars.CrLf + ex.Message, gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
                    Exit Sub
                Finally
                    Me.Cursor = Cursors.Arrow
                End Try
            End If

            DlgClipSelection = New frmUserSelection
            DlgClipSelection.mDialogType = frmUserSelection.dialogType.SendToWithComment
            ShowCursor()

            ' Cancel leaves before anything is built; the outer Finally still disposes the dialog
            ' and restores the cursor.
            If DlgClipSelection.ShowDialog() = DialogResult.Cancel Then Exit Sub

            Me.Cursor = Cursors.WaitCursor
            myMp = Nothing
            sendtoplaylist = Nothing
            MatchFound = False
            mpl = gMPLManager.GetMediaPlaylist(gMPLManager.CurrentUser.RootMediaItemID)


            'check whether the user has a 'My Clipboard' playlist
            For Each myMp In mpl.MediaItems
                ' Exit For leaves myMp on the matching playlist, which the block below uses as the
                ' parent of the temporary playlist.
                If myMp.Name = "My Clipboard" And myMp.IsSystemPlaylist Then
                    'yes this user has a root playlist created
                    MatchFound = True
                    Exit For
                End If
            Next

            'create the 'SendTo' playlist
            If MatchFound Then
                sendtoplaylist = New MediaPlayList
                sendtoplaylist.InheritPermissions = True
                sendtoplaylist.Name = "From " + gMPLManager.CurrentUser.Description + " " + Date.Now
                sendtoplaylist.Description = ""
                myMp.MediaItems.Add(sendtoplaylist)
                ' mlstPlaylists holds only this one playlist, so the per-playlist loops below run
                ' once per clip. When no clipboard playlist exists the list stays empty and no
                ' items are added. The first use of sendtoplaylist after the clip loops then
                ' throws, and the outer handler reports it as an error sending the play.
                mlstPlaylists.Add(sendtoplaylist)
            End If


            'add clips in selected list view plays
            For Each lvwItem In lvwPlays.SelectedItems
                selPlay = lvwItem.Tag
                playLeague = Nothing
                If selPlay.League <> "" Then
                    ' A play whose league can't be resolved stops the whole send before any user
                    ' receives anything. Plays with an empty league keep playLeague as Nothing.
                    playLeague = GetLeague(selPlay.League)
                    If playLeague Is Nothing Then
                        NFLMessageBox.Messagebox.Show("League '" + selPlay.League + "' was not found in the 'GameVideoUser' database. The selected Play can't be sent to a user.", gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", NFLMessageBox.Messagebox.MsgBoxStyle.Normal, Nothing)
                        Exit Sub
                    End If
                End If

                For Each PlayVC In selPlay.VideoClips
                    ' Clips without a relative path are skipped in both branches.
                    If PlayVC.RelativePath = "" Then Continue For
                    ' Game key and play ID must each be neither -1 nor 0, and the league must be
                    ' set; otherwise the Else branch sends a plain video clip instead.
                    If selPlay.League <> "" And selPlay.Gamekey <> -1 And selPlay.Gamekey <> 0 And selPlay.PlayId <> -1 And selPlay.PlayId <> 0 Then 'prefer creating a Play.

                        For Each mpl In mlstPlaylists

                            vc = New JalnoTra.Play
                            vc.League = playLeague
                            vc.GameKey = selPlay.Gamekey
                            vc.PlayID = selPlay.PlayId
                            'set clipname
                            If selPlay.Down = 0 Or selPlay.YardsToGo = 0 Then
                                vc.Name = ""
                            Else
                                vc.Name = selPlay.PossessionTeam & " " & selPlay.Down & "-" & selPlay.YardsToGo & " " & selPlay.YardLine
                            End If
                            vc.Description = IIf(selPlay.PlayDescription IsNot Nothing, selPlay.PlayDescription, "")
                            ' An orientation string other than these four leaves vc.Orientation at
                            ' whatever a new Play starts with.
                            If PlayVC.Orientation = "North" Then
                                vc.Orientation = JalnoTra.Orientation.North
                            ElseIf PlayVC.Orientation = "South" Then
                                vc.Orientation = JalnoTra.Orientation.South
                            ElseIf PlayVC.Orientation = "East" Then
                                vc.Orientation = JalnoTra.Orientation.East
                            ElseIf PlayVC.Orientation = "West" Then
                                vc.Orientation = JalnoTra.Orientation.West
                            End If


                            'decide whether to add videoclip from case to case basis
                            MatchFound = False
                            ' In this mode the clip shown in the player replaces the loop's clip
                            ' and counts as a match when the play has a clip at that index. The Exit For after the playlist loop
                            ' then ends the clip loop, so each selected play sends at most one clip.
                            If gPreferencesPlaylistsPlayTagging = ePreferencesPlaylistsPlayTagging.CurrentVideoClip Then
                                If curVideoClipIndex < selPlay.VideoClips.Count Then
                                    PlayVC = selPlay.VideoClips.Item(curVideoClipIndex)
                                    MatchFound = True
                                End If
                            End If

                            ' The "Coach..." names are compared exactly, the short names
                            ' case-insensitively. In AllSelectedVideoClips mode a clip matches
                            ' only when its source's check box is checked, and in AllVideoClips
                            ' mode any of the four sources matches. In CurrentVideoClip mode
                            ' MatchFound comes only from the index test above. A source outside
                            ' these four leaves VideoSource unset and does not change MatchFound.
                            If PlayVC.Source = "CoachScoreboard" Or UCase(PlayVC.Source) = "SCOREBOARD" Then
                                vc.VideoSource = JalnoTra.VideoSource.Scoreboard
                                If (gPreferencesPlaylistsPlayTagging = ePreferencesPlaylistsPlayTagging.AllSelectedVideoClips And chkScoreboard.Checked) Or gPreferencesPlaylistsPlayTagging = ePreferencesPlaylistsPlayTagging.AllVideoClips Then MatchFound = True
                            ElseIf PlayVC.Source = "CoachSideline" Or UCase(PlayVC.Source) = "SIDELINE" Then
                                vc.VideoSource = JalnoTra.VideoSource.Sideline
                                If (gPreferencesPlaylistsPlayTagging = ePreferencesPlaylistsPlayTagging.AllSelectedVideoClips And chkSideline.Checked) Or gPreferencesPlaylistsPlayTagging = ePreferencesPlaylistsPlayTagging.AllVideoClips Then MatchFound = True
                            ElseIf PlayVC.Source = "CoachEndzone" Or UCase(PlayVC.Source) = "ENDZONE" Then
                                vc.VideoSource = JalnoTra.VideoSource.Endzone
                                If (gPreferencesPlaylistsPlayTagging = ePreferencesPlaylistsPlayTagging.AllSelectedVideoClips And chkEndzone.Checked) Or gPreferencesPlaylistsPlayTagging = ePreferencesPlaylistsPlayTagging.AllVideoClips Then MatchFound = True
                            ElseIf UCase(PlayVC.Source) = "NETWORK" Then
                                vc.VideoSource = JalnoTra.VideoSource.Network
                                If (gPreferencesPlaylistsPlayTagging = ePreferencesPlaylistsPlayTagging.AllSelectedVideoClips And chkNetwork.Checked) Or gPreferencesPlaylistsPlayTagging = ePreferencesPlaylistsPlayTagging.AllVideoClips Then MatchFound = True
                            End If

                            If MatchFound Then
                                vc.MarkIn = PlayVC.MarkIn
                                vc.MarkOut = PlayVC.MarkOut
                                vc.RelativePath = PlayVC.RelativePath
                                sendtoplaylist.MediaItems.Add(vc)
                                ' Each sent item gets its own Comment annotation carrying the
                                ' dialog text; an empty comment adds none.
                                If DlgClipSelection.txtComment.Text <> "" Then
                                    annot = New UserAnnotation
                                    annot.AnnotationName = "Comment"
                                    annot.Value = DlgClipSelection.txtComment.Text
                                    vc.UserAnnotations.Annotations.ContainsKey(annot.ID)
                                    vc.UserAnnotations.Add(annot)
                                End If
                            End If
                        Next mpl
                        If gPreferencesPlaylistsPlayTagging = ePreferencesPlaylistsPlayTagging.CurrentVideoClip Then Exit For

                    Else

                        ' Plain clips are added without any source or preference filtering, so
                        ' every clip with a path is sent, and CurrentVideoClip mode does not end
                        ' this clip loop early.
                        For Each mpl In mlstPlaylists
                            vcMl = New JalnoTra.VideoClip
                            vcMl.Name = PlayVC.Name
                            vcMl.Description = PlayVC.Description
                            vcMl.MarkIn = PlayVC.MarkIn
                            vcMl.MarkOut = PlayVC.MarkOut
                            vcMl.RelativePath = PlayVC.RelativePath
                            sendtoplaylist.MediaItems.Add(vcMl)
                            If DlgClipSelection.txtComment.Text <> "" Then
                                annot = New UserAnnotation
                                annot.AnnotationName = "Comment"
                                annot.Value = DlgClipSelection.txtComment.Text
                                vcMl.UserAnnotations.Annotations.ContainsKey(annot.ID)
                                vcMl.UserAnnotations.Add(annot)
                            End If

                        Next mpl
                    End If
                Next PlayVC
            Next

            'add user picked clip to sendto playlist
            For userIndex = 0 To DlgClipSelection.arrSelectedUsers.Count - 1
                ' The array may hold Nothing entries; the first one ends the loop, so users after
                ' it are not reached. Every SendTo here passes True, where the media-item handler
                ' passes its annotation check box instead.
                If DlgClipSelection.arrSelectedUsers(userIndex) Is Nothing Then Exit For
                sendtoplaylist.SendTo(DlgClipSelection.arrSelectedUsers(userIndex), True)
                MsgTxt += DlgClipSelection.arrSelectedUsers(userIndex).Name + "; "
                EmailMsgTxt += Replace(DlgClipSelection.arrSelectedUsers(userIndex).Name, Strings.Left(DlgClipSelection.arrSelectedUsers(userIndex).Name, InStr(DlgClipSelection.arrSelectedUsers(userIndex).Name, "\")), "", 1) + "; "
            Next
            ' Drops the trailing "; ", so "A; B; " becomes "A; B".
            If MsgTxt <> "" Then MsgTxt = MsgTxt.Substring(0, MsgTxt.Length - 2)
            If EmailMsgTxt <> "" Then EmailMsgTxt = Strings.Left(EmailMsgTxt, EmailMsgTxt.Length - 2)
            DisplayMessage = sendtoplaylist.Name
            ' The temporary playlist is taken out of its parent only after every chosen user has
            ' been sent it.
            sendtoplaylist.ParentObject.MediaItems.Remove(sendtoplaylist, True)

            ' DisplayMessage is reused only to pick singular or plural wording for the
            ' confirmation.
            If lvwPlays.SelectedItems.Count = 1 Then
                DisplayMessage = "play was"
            Else
                DisplayMessage = "plays were"
            End If
            NFLMessageBox.Messagebox.Show("The selected " + DisplayMessage + " successfully sent to the following users:" + ControlChars.CrLf + MsgTxt, gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Asterisk, "", NFLMessageBox.Messagebox.MsgBoxStyle.Normal, Nothing)

            Try
                ' The message is filled in and displayed for the user to send; nothing here sends
                ' it. Recipients go in as one semicolon-separated string of names stripped of any
                ' prefix up to a backslash.
                If DlgClipSelection.chkSendEmail.Checked Then 'email selected users

                    Dim nflOutlookApplication As Outlook.Application = New Outlook.ApplicationClass()
                    Dim nflMailItem As Outlook.MailItem = nflOutlookApplication.CreateItem(Outlook.OlItemType.olMailItem)

                    Dim recipientColl As Outlook.Recipients = nflMailItem.Recipients
                    recipientColl.Add(EmailMsgTxt)

                    ' Set the subject, body, and format of the mail item.
                    nflMailItem.Subject = "CalmeTia"
                    nflMailItem.Body = "I sent you playlist '" & mpl.Name & "' in your CalmeTia Inbox"
                    nflMailItem.BodyFormat = Outlook.OlBodyFormat.olFormatHTML
                    nflMailItem.Display()
                    nflMailItem = Nothing
                    nflOutlookApplication = Nothing
                End If
            Catch exc As Exception
                ' Any failure in this block is reported as Outlook being required, and by then the
                ' users have already been sent the playlist.
                NFLMessageBox.Messagebox.Show("Email to recipients of playlist could not be sent." + ControlChars.CrLf + ControlChars.CrLf + "Microsoft Outlook is required for this feature.", gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", NFLMessageBox.Messagebox.MsgBoxStyle.Normal, Nothing)
                Exit Sub
            End Try
        Catch ex As Exception
            NFLMessageBox.Messagebox.Show("Error sending selected play." + ControlChars.CrLf + ControlChars.CrLf + "Error Details: " + ex.Message, gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
            Exit Sub
        Finally
            ' Runs on every exit path, including each early Exit Sub, so the dialog is always
            ' disposed once created.
            If DlgClipSelection IsNot Nothing Then DlgClipSelection.Dispose()
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Sends copies of the items selected in lvwPlaylistItems to the chosen users through the same
    ''' temporary clipboard playlist as the play handler. Here the dialog has no comment field. The
    ''' annotation check box state is passed to both the copy and the send.
    ''' </summary>
    Private Sub cMnuSendToMediaItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cMnuSendToMediaItem.Click
        'The selected media item must be sent to the selected Users
        Dim MsgTxt As String = ""
        Dim EmailMsgTxt As String = ""
        Dim DlgClipSelection As frmUserSelection
        Dim mp As MediaPlayList

        ' mp is overwritten with the user's root playlist once the dialog is accepted, so this
        ' value is not used for the send.
        mp = CType(trvPlaylists.SelectedNode.Tag, MediaPlayList)
        DlgClipSelection = Nothing
        Try
            DlgClipSelection = New frmUserSelection
            DlgClipSelection.mDialogType = frmUserSelection.dialogType.SendTo
            ShowCursor()

            If DlgClipSelection.ShowDialog() = DialogResult.Cancel Then Exit Sub

            Me.Cursor = Cursors.WaitCursor
            Dim mpl As MediaPlayList = Nothing
            Dim sendtoplaylist As MediaPlayList = Nothing
            Dim MatchFound As Boolean = False
            mp = gMPLManager.GetMediaPlaylist(gMPLManager.CurrentUser.RootMediaItemID)

            'check whether the user has a 'My Clipboard' playlist
            For Each mpl In mp.MediaItems
                ' Exit For leaves mpl on the clipboard playlist, which the block below uses as the
                ' parent of the temporary playlist.
                If mpl.Name = "My Clipboard" And mpl.IsSystemPlaylist Then
                    'yes this user has a root playlist created
                    MatchFound = True
                    Exit For
                End If
            Next

            'create the 'SendTo' playlist
            If MatchFound Then
                sendtoplaylist = New MediaPlayList
                sendtoplaylist.InheritPermissions = True
                sendtoplaylist.Name = "From " + gMPLManager.CurrentUser.Description + " " + Date.Now
                sendtoplaylist.Description = ""
                mpl.MediaItems.Add(sendtoplaylist)
            End If

            Dim item As ListViewItem
            Dim mlitem As JalnoTra.MediaItem
            For Each item In lvwPlaylistItems.SelectedItems
                mlitem = item.Tag
                ' CopyHere receives the temporary playlist both as the target and as its second
                ' argument. With no clipboard playlist, sendtoplaylist is Nothing and the outer
                ' handler reports the failure.
                sendtoplaylist.CopyHere(mlitem, sendtoplaylist, DlgClipSelection.chkSendAnnotations.Checked)
            Next


            'add user picked clip to sendto playlist
            Dim userIndex As Integer
            For userIndex = 0 To DlgClipSelection.arrSelectedUsers.Count - 1
                If DlgClipSelection.arrSelectedUsers(userIndex) Is Nothing Then Exit For
                ' As in the play handler, the loop stops at the first Nothing entry; the
                ' annotation check box state goes to every SendTo.
                sendtoplaylist.SendTo(DlgClipSelection.arrSelectedUsers(userIndex), DlgClipSelection.chkSendAnnotations.Checked)
                MsgTxt += DlgClipSelection.arrSelectedUsers(userIndex).Name + "; "
                EmailMsgTxt += Replace(DlgClipSelection.arrSelectedUsers(userIndex).Name, Strings.Left(DlgClipSelection.arrSelectedUsers(userIndex).Name, InStr(DlgClipSelection.arrSelectedUsers(userIndex).Name, "\")), "", 1) + "; "
            Next

            If MsgTxt <> "" Then MsgTxt = MsgTxt.Substring(0, MsgTxt.Length - 2)
            If EmailMsgTxt <> "" Then EmailMsgTxt = Strings.Left(EmailMsgTxt, EmailMsgTxt.Length - 2)

            ' The name is captured here because the playlist is removed next and the email body
            ' still needs it.
            Dim DisplayMessage As String = sendtoplaylist.Name
            sendtoplaylist.ParentObject.MediaItems.Remove(sendtoplaylist, True)

            NFLMessageBox.Messagebox.Show("The selected media items were successfully sent to the following users:" + ControlChars.CrLf + MsgTxt, gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Asterisk, "", NFLMessageBox.Messagebox.MsgBoxStyle.Normal, Nothing)

            Try
                If DlgClipSelection.chkSendEmail.Checked Then 'email selected users

                    Dim nflOutlookApplication As Outlook.Application = New Outlook.ApplicationClass()
                    Dim nflMailItem As Outlook.MailItem = nflOutlookApplication.CreateItem(Outlook.OlItemType.olMailItem)

                    Dim recipientColl As Outlook.Recipients = nflMailItem.Recipients
                    recipientColl.Add(EmailMsgTxt)

                    ' Set the subject, body, and format of the mail item.
                    nflMailItem.Subject = "CalmeTia"
                    nflMailItem.Body = "I sent you playlist '" & DisplayMessage & "' in your CalmeTia Inbox"
                    nflMailItem.BodyFormat = Outlook.OlBodyFormat.olFormatHTML
                    nflMailItem.Display()
                    nflMailItem = Nothing
                    nflOutlookApplication = Nothing
                End If
            Catch exc As Exception
                NFLMessageBox.Messagebox.Show("Email to recipients of playlist could not be sent." + ControlChars.CrLf + ControlChars.CrLf + "Microsoft Outlook is required for this feature.", gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", NFLMessageBox.Messagebox.MsgBoxStyle.Normal, Nothing)
                Exit Sub
            End Try
        Catch ex As Exception
            NFLMessageBox.Messagebox.Show("Error sending selected media items." + ControlChars.CrLf + ControlChars.CrLf + "Error Details: " + ex.Message, gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
            Exit Sub
        Finally
            If DlgClipSelection IsNot Nothing Then DlgClipSelection.Dispose()
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

#End Region

''' <summary>
''' Called when background loading of a play's data finishes, to copy that data into row
''' lvwPlayIndex. Calls from another thread re-enter through Invoke, so all control access happens
''' on the UI thread. Any exception is swallowed, which can leave the row partly updated.
''' </summary>
Private Sub FinishedGetPlayGSISData(ByVal lvwPlayIndex As Integer, ByVal olvwItem As ListViewItem)
    Try
        If lvwPlays.InvokeRequired Then
            Dim d As New DelegateFinishedGetPlayGSISData(AddressOf FinishedGetPlayGSISData)
            Me.Invoke(d, New Object() {lvwPlayIndex, olvwItem})
        Else
            ' An empty list means the rows are gone, so the worker is told to stop through bAbort
            ' and the progress display is hidden.
            If lvwPlays.Items.Count = 0 Then
                'the user most probably left the application
                mGetPlayGSISDataClass.bAbort = True
                panProgress.Visible = False
                panProgressLbl.Visible = False
                Exit Sub
            End If

            ' The updated Play comes in olvwItem.Tag, while the row written to is looked up by
            ' index in lvwPlays.
            Dim gsisPlay As Play = olvwItem.Tag
            Dim sTxt As String
            ' Season 2015 becomes "15", and SeasonType is proper-cased, so "REG" becomes "Reg".
            ' With week 3 and clubs AA and BB the row reads "15-Reg-3 AA@BB". A season of 0 leaves
            ' the first column unchanged.
            If gsisPlay.Season <> 0 Then
                sTxt = Strings.Right(gsisPlay.Season, 2) & "-" & StrConv(gsisPlay.SeasonType, VbStrConv.ProperCase) & "-" + gsisPlay.Week + " " + gsisPlay.VisitClubCode + "@" + gsisPlay.HomeclubCode
                lvwPlays.Items(lvwPlayIndex).Text = sTxt
            End If
            ' Columns 3 to 9 receive quarter, clock, possession team, down, distance, yard line
            ' and description. The description is written only when the worker was set to fetch
            ' it.
            lvwPlays.Items(lvwPlayIndex).SubItems(3).Text = gsisPlay.Quarter
            lvwPlays.Items(lvwPlayIndex).SubItems(4).Text = gsisPlay.ClockTime
            lvwPlays.Items(lvwPlayIndex).SubItems(5).Text = gsisPlay.PossessionTeam
            lvwPlays.Items(lvwPlayIndex).SubItems(6).Text = gsisPlay.Down
            lvwPlays.Items(lvwPlayIndex).SubItems(7).Text = gsisPlay.YardsToGo
            lvwPlays.Items(lvwPlayIndex).SubItems(8).Text = gsisPlay.YardLine
            If mGetPlayGSISDataClass.bGetPlayDescription Then lvwPlays.Items(lvwPlayIndex).SubItems(9).Text = gsisPlay.PlayDescription

            ' Only the first selected row drives the top label and the presentation-mode text.
            If lvwPlays.SelectedItems.Count > 0 AndAlso lvwPlays.SelectedIndices(0) = lvwPlayIndex Then

                sTxt = ""
                ' Example: play ID 123, quarter 2, clock "05:12", team "AB", down 3, 7 to go and
                ' yard line "40" give "(123) - Q2 05:12  AB 3-7 40". Quarter 0 drops everything up
                ' to the team, and an empty result shows the description alone.
                If gsisPlay.Quarter <> 0 Then
                    sTxt = "(" & gsisPlay.PlayId & ") - " & "Q" & gsisPlay.Quarter & " " & gsisPlay.ClockTime & "  " & gsisPlay.PossessionTeam & " "
                End If
                If gsisPlay.Down <> 0 And gsisPlay.YardsToGo <> 0 Then
                    sTxt += gsisPlay.Down & "-" & gsisPlay.YardsToGo
                End If
                If gsisPlay.YardLine <> "" Then
                    sTxt += " " & gsisPlay.YardLine
                End If
                If sTxt <> "" Then
                    lblTopText.Text = sTxt & "   " & gsisPlay.PlayDescription
                Else
                    lblTopText.Text = gsisPlay.PlayDescription
                End If
                mPresentationMode.SetTopText(lblTopText.Text)
                mPresentationMode.SetBottomText(lblBottomText.Text)
            End If

            ' Progress is set from the row index, so the bar hides only when the reporting row's
            ' index plus one equals Maximum; with rows reported in order, that is the last row.
            panProgress.Value = lvwPlayIndex + 1
            If panProgress.Value = panProgress.Maximum Then
                panProgress.Visible = False
                panProgressLbl.Visible = False
            End If
        End If
    Catch ex As Exception
    End Try
End Sub

End Class
