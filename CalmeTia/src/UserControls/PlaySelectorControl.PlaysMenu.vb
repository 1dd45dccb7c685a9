' Builds the right-click menu for the play list and carries out its Send To and Add To Playlist
' commands, and resolves where a play's video clip or chunk file lives on disk. GetPlayViewDetails
' finds the clip for a camera view next to currentVideoClipIndex and fills in its FullPath from
' the configured video shares. GetPlayViewAndChunkDetails then picks a chunk's media file that
' matches the user's bitrate. The menu handlers read the selected plays from ucPlayList and copy
' their clips into JalnoTra playlist items, creating the playlist manager in gMPLManager on first
' use. The camera angle thumbs decide which clips go along.
#Region " Imports "

Imports CalmeTia.Models
Imports System.IO
Imports CalmeTia.Services
Imports System.ComponentModel
Imports Telerik.WinControls

#End Region

Namespace UserControls

    Partial Public Class PlaySelectorControl
        Inherits UserControl
        Implements ISubscriber

#Region "Variables"

        ''' <summary>
        ''' Holds the playlist items made by the latest Add To Playlist run that had exactly one
        ''' play selected; that kind of run clears it first, while a run over several plays leaves
        ''' it as it was.
        ''' </summary>
        Private taggedMediaItems As New ArrayList

#End Region

#Region "Controls"

#End Region


        ''' <summary>
        ''' Returns the clip of oPlay whose source matches view, searching from
        ''' currentVideoClipIndex forward when direction is positive and backward otherwise, with
        ''' its FullPath set to an existing file, or Nothing when no file can be found.
        ''' </summary>
        Private Function GetPlayViewDetails(ByVal oPlay As Play, ByVal view As String, ByVal direction As Integer) As VideoClip
            Dim oVideoClip As VideoClip = Nothing
            Dim oVideoClips As VideoClips = oPlay.VideoClips
            Dim oVideoPath As VideoPath
            Dim strVideoFilePath As String
            Dim strVideoFilePathCameraSource As String
            Dim strFiles() As String
            Dim index As Integer = 0
            Dim sVideoFilePath As String
            Dim bFound As Boolean = False

            'get video file
            If direction > 0 Then
                ' The first match from the current index onward wins, so a play with two clips of
                ' the same view gives the nearer one in the search direction.
                For index = currentVideoClipIndex To oVideoClips.Count - 1
                    oVideoClip = oVideoClips(index)
                    ' Both sides are upper-cased and lose "COACH", so "CoachSideline" and
                    ' "Sideline" both become "SIDELINE" and count as the same view.
                    If (UCase(view).Replace("COACH", "")) = (UCase(oVideoClip.Source).Replace("COACH", "")) Then
                        bFound = True
                        Exit For
                    End If
                Next
            Else
                For index = currentVideoClipIndex To 0 Step -1
                    oVideoClip = oVideoClips(index)
                    If (UCase(view).Replace("COACH", "")) = (UCase(oVideoClip.Source).Replace("COACH", "")) Then
                        bFound = True
                        Exit For
                    End If
                Next
            End If

            ' oVideoClip still holds the last clip visited when the loop ends without a match, so
            ' bFound is what decides if a clip was really found.
            If (Not oVideoClip Is Nothing) And bFound Then
                'see if we have FullPath in database
                If oVideoClip.FullPath <> "" Then
                    ' A stored path whose file is missing returns Nothing here; the video shares
                    ' are searched only when FullPath is empty.
                    If File.Exists(oVideoClip.FullPath) Then
                        Return oVideoClip
                    End If
                Else
                    'To get here, "database" FullPath value was not valid.
                    'This occurs for media stored in the Cloud and MediaDB.

                    'build possible video file path
                    For Each oVideoPath In gArrVideoBasePath
                        'Ignore offline or disabled video shares
                        If oVideoPath.State <> VideoPathState.Offline And oVideoPath.State <> VideoPathState.Disabled Then
                            ' Shares are tried in the order of gArrVideoBasePath and the first one
                            ' that yields a file wins; a clip with no RelativePath cannot be found
                            ' this way.
                            If oVideoClip.RelativePath <> "" Then

                                ' Only the directory part of RelativePath is joined to the share
                                ' root; the file name is matched by pattern below, so any
                                ' extension on disk is accepted.
                                strVideoFilePath = Path.Combine(oVideoPath.Path, Path.GetDirectoryName(oVideoClip.RelativePath))
                                If Not oVideoClip.RelativePathCameraSource Is Nothing Then
                                    ' The camera-source directory is a second place to look for
                                    ' GvAll files; it stays empty when the clip has none, and
                                    ' Directory.Exists is false for an empty path.
                                    strVideoFilePathCameraSource = Path.Combine(oVideoPath.Path, Path.GetDirectoryName(oVideoClip.RelativePathCameraSource))
                                Else
                                    strVideoFilePathCameraSource = ""
                                End If

                                If Directory.Exists(strVideoFilePath) Then
                                    ' A GvAll name has exactly four underscores and two numeric
                                    ' leading fields, for example "123_45_2_1_900.mp4" splits into
                                    ' five parts.
                                    Dim fileSplit() As String = Path.GetFileName(oVideoClip.RelativePath).Split("_")
                                    ' For a GvAll name the pattern keeps everything up to and
                                    ' including the last underscore, so "123_45_2_1_900" searches
                                    ' "123_45_2_1_*.*" and matches any mark-in value and
                                    ' extension.
                                    If fileSplit.Count = 5 AndAlso IsNumeric(fileSplit(0)) AndAlso IsNumeric(fileSplit(1)) Then 'GvAll
                                        'File name is gameKey_play_cameraSource_videoSource_markIn.extension
                                        If Path.GetExtension(oVideoClip.RelativePath).Length = 3 Then
                                            'RelativePath is to a folder.
                                            strFiles = Directory.GetFiles(strVideoFilePath, Path.GetFileNameWithoutExtension(oVideoClip.RelativePath).Substring(0, Path.GetFileNameWithoutExtension(oVideoClip.RelativePath).LastIndexOf("_") + 1) & "*.*")
                                            ' The camera-source directory is searched only when
                                            ' the main directory gave no match.
                                            If strFiles.Length = 0 And Directory.Exists(strVideoFilePathCameraSource) Then
                                                strFiles = Directory.GetFiles(strVideoFilePathCameraSource, Path.GetFileNameWithoutExtension(oVideoClip.RelativePath).Substring(0, Path.GetFileNameWithoutExtension(oVideoClip.RelativePath).LastIndexOf("_") + 1) & "*.*")
                                            End If
                                        Else
                                            'RelativePath is to a file.
                                            strFiles = Directory.GetFiles(strVideoFilePath, Path.GetFileName(oVideoClip.RelativePath).Substring(0, Path.GetFileName(oVideoClip.RelativePath).LastIndexOf("_") + 1) & "*.*")
                                            If strFiles.Length = 0 And Directory.Exists(strVideoFilePathCameraSource) Then
                                                strFiles = Directory.GetFiles(strVideoFilePathCameraSource, Path.GetFileName(oVideoClip.RelativePath).Substring(0, Path.GetFileName(oVideoClip.RelativePath).LastIndexOf("_") + 1) & "*.*")
                                            End If
                                        End If
                                    Else
                                        ' Path.GetExtension includes the dot, so a length of 3 is
                                        ' a two-character extension; then the name without it is
                                        ' used as the search stem, otherwise the full file name
                                        ' is.
                                        If Path.GetExtension(oVideoClip.RelativePath).Length = 3 Then
                                            'RelativePath is to a folder.
                                            strFiles = Directory.GetFiles(strVideoFilePath, Path.GetFileNameWithoutExtension(oVideoClip.RelativePath) & ".*")
                                        Else
                                            'RelativePath is to a file.
                                            strFiles = Directory.GetFiles(strVideoFilePath, Path.GetFileName(oVideoClip.RelativePath) & ".*")
                                        End If
                                    End If 'GvAll

                                    'Get top priority media file path
                                    sVideoFilePath = returnMediaFilePath(strFiles)

                                    ' An empty result moves on to the next share. A hit is stored
                                    ' in FullPath, so the next call for this clip takes the
                                    ' FullPath branch and skips the share search.
                                    If sVideoFilePath <> "" Then
                                        oVideoClip.FullPath = sVideoFilePath
                                        Return oVideoClip
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            End If

            Return Nothing

        End Function

        ''' <summary>
        ''' Returns the media file of chunk chunkIndex whose bitrate matches either of the user's
        ''' quality choices for the clip's camera source, with FullPath pointing at an existing
        ''' file, or Nothing.
        ''' </summary>
        Private Function GetPlayViewAndChunkDetails(ByVal oVideoClip As VideoClip, ByVal chunkIndex As Int16) As Chunk.MediaFile
            ' The camera source is looked up in the game of _currentPlay, not of the clip, so that
            ' field must be set to the play that owns oVideoClip before the call.
            Dim oLocatorCameraSource As LocatorCameraSource = gLocatorGames.GetGame(Me._currentPlay.Gamekey).LocatorCameraSources.GetCameraSource(oVideoClip.LocationCameraSourceID)
            Dim sVideoFilePath As String
            Dim oChunkMediaFile As Chunk.MediaFile = Nothing

            'get video file
            If oVideoClip.collChunks.Count > 0 Then

                ' Only the first media file with a matching bitrate is taken; chunkIndex must be
                ' within collChunks, since only an empty list is guarded.
                For Each oMediaFile As Chunk.MediaFile In oVideoClip.collChunks(chunkIndex).collMediaFiles
                    If oMediaFile.Bitrate = Helpers.UserVideoQualityBitrate(oLocatorCameraSource) Or oMediaFile.Bitrate = Helpers.UserVideoQualityBitrateOption2(oLocatorCameraSource) Then
                        oChunkMediaFile = oMediaFile
                        Exit For
                    End If
                Next

                ' When no media file has a matching bitrate the method returns Nothing without
                ' checking any path.
                If Not oChunkMediaFile Is Nothing Then
                    'Browse FullPath w/ Filename set by the xml data
                    If oChunkMediaFile.FullPath <> "" Then
                        If File.Exists(oChunkMediaFile.FullPath) Then
                            'Cloud not in use or Media not cached
                            Return oChunkMediaFile
                        End If
                    End If

                    ' Falls back to the directory of the clip's resolved file, which
                    ' GetPlayViewDetails fills, joined with the chunk's own file name; a hit is
                    ' stored so later calls return at once.
                    If oVideoClip.FullPath <> "" Then
                        'Browse FullPath w/ Filename set by DB Filename
                        sVideoFilePath = Path.Combine(Path.GetDirectoryName(oVideoClip.FullPath), oChunkMediaFile.FileName)
                        If File.Exists(sVideoFilePath) Then
                            oChunkMediaFile.FullPath = sVideoFilePath
                            Return oChunkMediaFile
                        End If
                    End If
                End If
            End If

            Return Nothing

        End Function

        ''' <summary>
        ''' Opens the plays menu at the cursor only for a right click on an element while the
        ''' filtered list has plays and something is selected; any other click hides it.
        ''' </summary>
        Private Sub ucPlayList_MouseClick(sender As Object, e As MouseEventArgs) Handles ucPlayList.PlayListClicked
            Dim rowView As Object

            If e.Button = MouseButtons.Right And Me.ucPlayList.FilteredPlayCount > 0 And Me.ucPlayList.SelectedPlays.Count > 0 Then
                rowView = Me.ucPlayList.GetElementAtPoint(e.Location)

                If Not rowView Is Nothing Then
                    ' Video properties describe one play, so the item is enabled only when exactly
                    ' one play is selected.
                    If Me.ucPlayList.SelectedPlays.Count = 0 Or Me.ucPlayList.SelectedPlays.Count > 1 Then
                        Me.mnuVideoProperties.Enabled = False
                    Else
                        Me.mnuVideoProperties.Enabled = True
                    End If

                    Me.cmnuPlays.Show(Windows.Forms.Cursor.Position)
                Else
                    Me.cmnuPlays.Hide()
                End If
            Else
                Me.cmnuPlays.Hide()
            End If
        End Sub

        ''' <summary>
        ''' Passes the play list's search status text on to listeners of this control, with this
        ''' control as the sender.
        ''' </summary>
        Private Sub ucPlayList_UpdateSearchStatus(sender As Object, e As String) Handles ucPlayList.UpdateSearchStatus
            RaiseEvent UpdateSearchStatus(Me, e)
        End Sub

        ''' <summary>
        ''' Sets which menu items are usable each time the menu opens, after calling VideoStill.
        ''' </summary>
        Private Sub cMnuPlays_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmnuPlays.Opening
            VideoStill()

            ' Adding, sending and taking offline need the "GamevideoUser" connection and tagging
            ' turned on; without either all three are disabled.
            If gDisableTagging = True Or Not gSqlConnsAppConfig.ContainsKey("GamevideoUser") Then
                mnuAddToPlaylist.Enabled = False
                cMnuPlaySendTo.Enabled = False
                cMnuPlayTakeOffline.Enabled = False
            Else
                mnuAddToPlaylist.Enabled = True
                cMnuPlaySendTo.Enabled = True
                cMnuPlayTakeOffline.Enabled = True
            End If

            ' Delete is enabled only when the first clip of the first selected play has a playlist
            ' parent; an empty selection or a play with no clips throws and falls into the catch,
            ' which disables it.
            Try
                If ucPlayList.SelectedPlays(0).VideoClips(0).oMPLParent Is Nothing Then
                    cMnuPlayDelete.Enabled = False
                Else
                    cMnuPlayDelete.Enabled = True
                End If
            Catch ex As Exception
                cMnuPlayDelete.Enabled = False
            End Try
        End Sub

        ''' <summary>
        ''' Sends the clips of the selected plays to the users picked in a dialog, through a carrier
        ''' playlist under the sender's "My Clipboard" that is removed again once sent, and opens an
        ''' e-mail to them on request.
        ''' </summary>
        Private Sub cMnuPlaySendTo_Click(sender As Object, e As EventArgs) Handles cMnuPlaySendTo.Click
            Dim dlgUserSelection As frmUserSelection = Nothing
            Dim sendToPlaylist As JalnoTra.MediaPlayList = Nothing
            Dim msgTxt As String = ""
            Dim emailMsgTxt As String = ""
            Try
                ' Sending is refused with nothing selected, no current clip, while tagging,
                ' telestrating or in training video, or when tagging is disabled or an MXF file
                ' without tags is playing.
                If ucPlayList.SelectedPlays.Count = 0 Or currentVideoClipIndex = -1 Or [Global].gAppState = [Global].eAppState.Tagging Or [Global].gAppState = [Global].eAppState.Telestration Or [Global].gAppState = [Global].eAppState.TrainingVideo Or gDisableTagging Or (isPlayingMXFFile And Not isTagAvailable) Then Exit Sub

                VideoStill()

                If gMPLManager Is Nothing Then
                    Try
                        Cursor = Cursors.WaitCursor
                        ' Initializing marks the playlists dirty although nothing changed.
                        Dim playlistsDirty As Boolean = gPlaylistsDirty
                        ' The saved flag is put back afterwards, so a failed initialization leaves
                        ' gPlaylistsDirty at whatever the call set it to before it threw.
                        Me.InitializePlaylistManager()
                        gPlaylistsDirty = playlistsDirty
                    Catch ex As Exception
                        RadMessageBox.Show("Error initializing Playlist Manager." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                        Exit Sub
                    Finally
                        Cursor = Cursors.Arrow
                    End Try
                End If

                dlgUserSelection = New frmUserSelection With {.mDialogType = frmUserSelection.dialogType.SendToWithComment}
                ShowCursor()
                ' Cancel ends here; the Finally block still disposes the dialog and resets the
                ' cursor.
                If dlgUserSelection.ShowDialog(Me) = DialogResult.Cancel Then Exit Sub

                Cursor = Cursors.WaitCursor
                ' The carrier playlist goes under the first system playlist named "My Clipboard"
                ' among the current user's root items, and its name carries the sender's
                ' description and the current time.
                For Each clipboard As JalnoTra.MediaPlayList In gMPLManager.GetMediaPlaylist(gMPLManager.CurrentUser.RootMediaItemID).MediaItems
                    If clipboard.Name = "My Clipboard" And clipboard.IsSystemPlaylist Then
                        sendToPlaylist = New JalnoTra.MediaPlayList With {.InheritPermissions = True, .Name = "From " + gMPLManager.CurrentUser.Description + " " + Date.Now, .Description = ""}
                        clipboard.MediaItems.Add(sendToPlaylist)
                        Exit For
                    End If
                Next

                ' A single play whose league is not in the user database stops the whole send,
                ' including plays already copied into the carrier playlist.
                For Each selPlay As Play In ucPlayList.SelectedPlays
                    Dim playLeague As JalnoTra.League = Nothing
                    If selPlay.League <> "" Then
                        playLeague = Helpers.GetLeague(selPlay.League)
                        If playLeague Is Nothing Then
                            RadMessageBox.Show(String.Format("League '{0}' was not found in the 'GameVideoUser' database. The selected Play can't be sent to a user.", selPlay.League), gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                            Exit Sub
                        End If
                    End If

                    For Each playClip As VideoClip In selPlay.VideoClips
                        ' Clips without a RelativePath have no video to point at and are skipped
                        ' in every mode.
                        If playClip.RelativePath = "" Then Continue For
                        Dim sentItem As Object
                        ' A play with a league and real game key and play ID (neither 0 nor -1) is
                        ' sent as a JalnoTra.Play with game data; otherwise each clip goes as a
                        ' plain JalnoTra.VideoClip.
                        If selPlay.League <> "" And selPlay.Gamekey <> -1 And selPlay.Gamekey <> 0 And selPlay.PlayId <> -1 And selPlay.PlayId <> 0 Then
                            Dim sentPlay As New JalnoTra.Play With {.League = playLeague, .GameKey = selPlay.Gamekey, .PlayID = selPlay.PlayId,
                                                                    .Description = IIf(selPlay.PlayDescription IsNot Nothing, selPlay.PlayDescription, "")}
                            ' With down 3 and 7 to go the name reads like "team 3-7 yardline"; a
                            ' zero down or distance leaves the name empty.
                            sentPlay.Name = If(selPlay.Down = 0 Or selPlay.YardsToGo = 0, "", selPlay.PossessionTeam & " " & selPlay.Down & "-" & selPlay.YardsToGo & " " & selPlay.YardLine)
                            ' Only the four compass names are parsed into the orientation, so any
                            ' other value keeps the default.
                            If {"North", "South", "East", "West"}.Contains(playClip.Orientation) Then sentPlay.Orientation = [Enum].Parse(GetType(JalnoTra.Orientation), playClip.Orientation)

                            ' In current-clip mode the clip in the player is sent, once per play that has it.
                            Dim sendClip As Boolean = False
                            ' In current-clip mode the clip at currentVideoClipIndex replaces the
                            ' loop's clip; a play with fewer clips than that index sends nothing
                            ' from this branch unless its source rule below applies.
                            If gPreferencesPlaylistsPlayTagging = ePreferencesPlaylistsPlayTagging.CurrentVideoClip AndAlso currentVideoClipIndex < selPlay.VideoClips.Count Then
                                playClip = selPlay.VideoClips.Item(currentVideoClipIndex)
                                sendClip = True
                            End If

                            Dim angle As CameraSourceId? = Nothing
                            ' Source names are matched either as the exact "Coach" form or in any
                            ' case without it; a source outside these four leaves angle empty and
                            ' the clip is sent only in current-clip mode.
                            If playClip.Source = "CoachScoreboard" Or UCase(playClip.Source) = "SCOREBOARD" Then
                                sentPlay.VideoSource = JalnoTra.VideoSource.Scoreboard
                                angle = CameraSourceId.Scoreboard
                            ElseIf playClip.Source = "CoachSideline" Or UCase(playClip.Source) = "SIDELINE" Then
                                sentPlay.VideoSource = JalnoTra.VideoSource.Sideline
                                angle = CameraSourceId.Sideline
                            ElseIf playClip.Source = "CoachEndzone" Or UCase(playClip.Source) = "ENDZONE" Then
                                sentPlay.VideoSource = JalnoTra.VideoSource.EndZone
                                angle = CameraSourceId.EndZone
                            ElseIf UCase(playClip.Source) = "NETWORK" Then
                                sentPlay.VideoSource = JalnoTra.VideoSource.Network
                                angle = CameraSourceId.Truck
                            End If
                            ' A known source goes along in all-clips mode, or in selected-clips mode while its angle is selected.
                            If angle.HasValue AndAlso (gPreferencesPlaylistsPlayTagging = ePreferencesPlaylistsPlayTagging.AllVideoClips Or
                                (gPreferencesPlaylistsPlayTagging = ePreferencesPlaylistsPlayTagging.AllSelectedVideoClips AndAlso cameraAngleThumbs.GetCameraAngle(angle.Value).IsSelected)) Then sendClip = True
                            ' For example in selected-clips mode with only the end zone angle
                            ' selected, a play with sideline and end zone clips sends just the end
                            ' zone one.
                            If Not sendClip Then Continue For
                            sentPlay.MarkIn = playClip.MarkIn
                            sentPlay.MarkOut = playClip.MarkOut
                            sentPlay.RelativePath = playClip.RelativePath
                            sentItem = sentPlay
                        Else
                            sentItem = New JalnoTra.VideoClip With {.Name = playClip.Name, .Description = playClip.Description, .MarkIn = playClip.MarkIn, .MarkOut = playClip.MarkOut, .RelativePath = playClip.RelativePath}
                        End If

                        ' The comment from the dialog is attached to each sent item as a "Comment"
                        ' annotation, so every recipient sees it on every clip.
                        sendToPlaylist.MediaItems.Add(sentItem)
                        If dlgUserSelection.txtComment.Text <> "" Then
                            sentItem.UserAnnotations.Add(New JalnoTra.UserAnnotation With {.AnnotationName = "Comment", .Value = dlgUserSelection.txtComment.Text})
                        End If
                        ' In current-clip mode one Play item per selected play is enough, so the
                        ' clip loop ends after it; plain video clips are not limited this way.
                        If TypeOf sentItem Is JalnoTra.Play And gPreferencesPlaylistsPlayTagging = ePreferencesPlaylistsPlayTagging.CurrentVideoClip Then Exit For
                    Next
                Next

                For Each user In dlgUserSelection.arrSelectedUsers
                    ' The loop stops at the first empty slot, so users after a Nothing entry are
                    ' never sent to.
                    If user Is Nothing Then Exit For
                    ' Each user is sent the same carrier playlist; the names are gathered as "a;
                    ' b; " for the message and the mail recipients.
                    sendToPlaylist.SendTo(user, True)
                    msgTxt += user.Name + "; "
                    ' "DOMAIN\jdoe" is mailed as "jdoe".
                    emailMsgTxt += CStr(user.Name).Substring(InStr(user.Name, "\")) + "; "
                Next
                ' Drops the trailing "; " added after the last name.
                If msgTxt <> "" Then msgTxt = msgTxt.Substring(0, msgTxt.Length - 2)
                If emailMsgTxt <> "" Then emailMsgTxt = emailMsgTxt.Substring(0, emailMsgTxt.Length - 2)
                ' The carrier playlist has done its work once every user has a copy.
                sendToPlaylist.ParentObject.MediaItems.Remove(sendToPlaylist, True)

                ' The success message is shown once for all users, and only after the carrier
                ' playlist is removed.
                RadMessageBox.Show("The selected " + If(ucPlayList.SelectedPlays.Count = 1, "play was", "plays were") + " successfully sent to the following users:" + vbCrLf + msgTxt, gAppName, MessageBoxButtons.OK, RadMessageIcon.Info)

                Try
                    If dlgUserSelection.chkSendEmail.Checked Then
                        ' Opens a draft in Outlook for the user to send.
                        Dim outlookApplication As Object = CreateObject("Outlook.Application")
                        Dim mailItem As Object = outlookApplication.CreateItem(0)
                        mailItem.Recipients.Add(emailMsgTxt)
                        mailItem.Subject = "CalmeTia"
                        mailItem.Body = "I sent you playlist '" & sendToPlaylist.Name & "' in your CalmeTia Inbox"
                        mailItem.BodyFormat = 2
                        ' Display opens the draft for the user instead of sending it.
                        mailItem.Display()
                    End If
                Catch exc As Exception
                    RadMessageBox.Show("Email to recipients of playlist could not be sent." + vbCrLf + vbCrLf + "Microsoft Outlook is required for this feature.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                End Try
            Catch ex As Exception
                RadMessageBox.Show("Error sending selected play." + vbCrLf + vbCrLf + "Error Details: " + ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
            Finally
                ' Runs on every exit path, including the early Exit Sub ones, so the dialog is
                ' always disposed once created.
                If dlgUserSelection IsNot Nothing Then dlgUserSelection.Dispose()
                Cursor = Cursors.Arrow
            End Try
        End Sub

        ''' <summary>
        ''' Copies the clips of the selected plays into a playlist the user picks, then on a single
        ''' play shows a comment prompt over the video, or on several plays reports how many were
        ''' added.
        ''' </summary>
        Private Sub mnuAddToPlaylist_Click(sender As System.Object, e As System.EventArgs) Handles mnuAddToPlaylist.Click
            VideoStill()

            If gMPLManager Is Nothing Then
                Try
                    Cursor = Cursors.WaitCursor
                    Application.DoEvents()

                    ' Unlike Send To, this path marks the playlists dirty after creating the
                    ' manager.
                    Me.InitializePlaylistManager()

                    'reset playlist changed flags
                    gPlaylistsDirty = True
                Catch ex As Exception
                    RadMessageBox.Show("Error initializing Playlist Manager." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                    Exit Sub
                Finally
                    Cursor = Cursors.Arrow
                End Try
            End If

            ' We want to populate the treeview with the list of playlists without having to refresh the mediaitems
            ' contained in those playlists.
            Dim nodeRoot As New TreeNode
            ' Only top-level playlists are loaded; a blank child node makes a playlist with
            ' children show as expandable without reading its items now.
            For Each oMediaPlaylist As JalnoTra.MediaPlayList In gMPLManager.Root.MediaItems
                Dim nodePL As New TreeNode
                With nodePL
                    .Text = oMediaPlaylist.Name
                    .Tag = oMediaPlaylist
                    .ToolTipText = oMediaPlaylist.Description
                End With

                nodeRoot.Nodes.Add(nodePL)

                If oMediaPlaylist.HasChildren Then
                    'Add blank child node so it can be expanded.
                    nodePL.Nodes.Add("")
                End If
            Next
            ' End of change for performance.

            Dim targetPlaylist As JalnoTra.MediaPlayList
            Dim srcPlay As Play
            Dim newClip As JalnoTra.Play = Nothing
            Dim srcClip As VideoClip
            Dim newVideoClip As JalnoTra.VideoClip = Nothing
            Dim newCClip As JalnoTra.Play
            Dim include As Boolean
            Dim playAdded As Boolean
            Dim i As Integer = 0

            ShowCursor()

            gFrmAddToPlaylist = New frmAddToPlaylist("Select Playlist")
            gFrmAddToPlaylist.mInitTreeNodes = nodeRoot.Nodes
            ' The dialog reports the chosen node in mTargetNode, which stays Nothing when the user
            ' cancels.
            gFrmAddToPlaylist.ShowDialog(Me)

            Application.DoEvents()

            Try
                If gFrmAddToPlaylist.mTargetNode Is Nothing Then
                    ' Return inside the Try still runs the Finally block, which disposes the
                    ' dialog form.
                    Return
                Else
                    targetPlaylist = gFrmAddToPlaylist.mTargetNode.Tag
                End If

                ' Only the system playlist of that name is refused; a user playlist also called
                ' "Recycle Bin" is accepted.
                If targetPlaylist.Name = "Recycle Bin" And targetPlaylist.IsSystemPlaylist = True Then
                    RadMessageBox.Show("The selected items can't be added to the 'Recycle Bin' playlist.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                    Exit Sub
                End If

                Cursor = Cursors.WaitCursor

                ' taggedMediaItems tracks only single-play adds, so it is cleared only then and
                ' left alone when several plays are selected.
                If ucPlayList.SelectedPlays.Count = 1 Then
                    taggedMediaItems.Clear()
                End If
                For Each srcPlay In ucPlayList.SelectedPlays
                    playAdded = False
                    ' Only create Playlist contents from video content added to the thumbnail.
                    ' Using the video path confirms that the video exists in the database.
                    For Each srcClip In srcPlay.VideoClips
                        ' Change made for Telestration since multiple video sources may exist for the same play.
                        If srcClip.RelativePath <> "" Then
                            ' The same test as in Send To picks a full Play item with game data or
                            ' a plain VideoClip.
                            If srcPlay.League <> "" And srcPlay.Gamekey <> -1 And srcPlay.Gamekey <> 0 And srcPlay.PlayId <> -1 And srcPlay.PlayId <> 0 Then
                                newClip = New JalnoTra.Play

                                ' Copy the origin play properties to the MPL play media item.
                                Dim sport = Helpers.GetLeague(srcPlay.League)
                                ' A missing league ends the whole add; items of plays already
                                ' handled stay in the target playlist.
                                If sport Is Nothing Then
                                    RadMessageBox.Show(String.Format("League '{0}' was not found in the 'GameVideoUser' database. The plays can't be added to the selected Playlist.", srcPlay.League), gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                                    Exit Sub
                                End If
                                newClip.League = sport

                                newClip.GameKey = srcPlay.Gamekey
                                newClip.PlayID = srcPlay.PlayId

                                If srcPlay.Down = 0 Or srcPlay.YardsToGo = 0 Then
                                    newClip.Name = ""
                                Else
                                    newClip.Name = srcPlay.PossessionTeam & " " & srcPlay.Down & "-" & srcPlay.YardsToGo & " " & srcPlay.YardLine
                                End If

                                newClip.Description = IIf(srcPlay.PlayDescription IsNot Nothing, srcPlay.PlayDescription, "")

                                'Copy the play orientation and camera source category information.
                                If srcClip.Orientation = "North" Then
                                    newClip.Orientation = JalnoTra.Orientation.North
                                ElseIf srcClip.Orientation = "South" Then
                                    newClip.Orientation = JalnoTra.Orientation.South
                                ElseIf srcClip.Orientation = "East" Then
                                    newClip.Orientation = JalnoTra.Orientation.East
                                ElseIf srcClip.Orientation = "West" Then
                                    newClip.Orientation = JalnoTra.Orientation.West
                                End If

                                'Set the include flag based on the source and default state of the camera angle.
                                include = False
                                If srcClip.Source = "CoachScoreboard" Or UCase(srcClip.Source) = "SCOREBOARD" Then 'gvAll
                                    newClip.VideoSource = JalnoTra.VideoSource.Scoreboard
                                    If Me.cameraAngleThumbs.GetCameraAngle(CameraSourceId.Scoreboard).IsSelected Then
                                        include = True
                                    End If
                                ElseIf srcClip.Source = "CoachSideline" Or UCase(srcClip.Source) = "SIDELINE" Then 'gvAll
                                    newClip.VideoSource = JalnoTra.VideoSource.Sideline
                                    If Me.cameraAngleThumbs.GetCameraAngle(CameraSourceId.Sideline).IsSelected Then
                                        include = True
                                    End If
                                ElseIf srcClip.Source = "CoachEndzone" Or UCase(srcClip.Source) = "ENDZONE" Then 'gvAll
                                    newClip.VideoSource = JalnoTra.VideoSource.EndZone
                                    If Me.cameraAngleThumbs.GetCameraAngle(CameraSourceId.EndZone).IsSelected Then
                                        include = True
                                    End If
                                ElseIf srcClip.Source = "CoachEndzone2" Or UCase(srcClip.Source) = "ENDZONE2" Then 'gvAll
                                    newClip.VideoSource = JalnoTra.VideoSource.EndZone2
                                    If Me.cameraAngleThumbs.GetCameraAngle(CameraSourceId.EndZone2).IsSelected Then
                                        include = True
                                    End If
                                ElseIf UCase(srcClip.Source) = "NETWORK" Then 'gvAll
                                    newClip.VideoSource = JalnoTra.VideoSource.Network
                                    If Me.cameraAngleThumbs.GetCameraAngle(CameraSourceId.Truck).IsSelected Then
                                        include = True
                                    End If
                                ElseIf UCase(srcClip.Source) = "ALL29" Then
                                    newClip.VideoSource = JalnoTra.VideoSource.All29
                                    If Me.cameraAngleThumbs.GetCameraAngle(CameraSourceId.All29).IsSelected Then
                                        include = True
                                    End If
                                End If

                                If include Then
                                    newClip.MarkIn = srcClip.MarkIn
                                    newClip.MarkOut = srcClip.MarkOut
                                    newClip.RelativePath = srcClip.RelativePath

                                    ' Add new video clips to the MPL play media item collection.
                                    targetPlaylist.MediaItems.Add(newClip)
                                    playAdded = True

                                    ' Add new Play media item to the "taggedMediaItems" collection.
                                    If Me.ucPlayList.SelectedPlays.Count = 1 Then
                                        taggedMediaItems.Add(newClip)
                                    End If
                                End If

                                ' If a play has more than two coaching views, also create an MPL MediaItem for each coaching view.
                                ' Add a new shallow copy of Videoclip object and add it to the MPL play media item collection.
                                If gPreferencesPlaylistsIncludeChunks AndAlso srcClip.collChunks.Count > 0 Then 'gvAll
                                    Dim chunkCameraSource As LocatorCameraSource = gLocatorGames.GetGame(srcPlay.Gamekey).LocatorCameraSources.GetCameraSource(srcClip.LocationCameraSourceID)

                                    For Each oChunk As Chunk In srcClip.collChunks
                                        ' Chunks with ID 0 are skipped; each other chunk adds at
                                        ' most one item, from its first media file whose bitrate
                                        ' matches the user's quality, named for example "Chunk 3".
                                        If oChunk.ID <> 0 Then
                                            For Each oMediaFile As Chunk.MediaFile In oChunk.collMediaFiles
                                                If oMediaFile.Bitrate = Helpers.UserVideoQualityBitrate(chunkCameraSource) Or oMediaFile.Bitrate = Helpers.UserVideoQualityBitrateOption2(chunkCameraSource) Then
                                                    newCClip = New JalnoTra.Play()

                                                    newCClip.League = newClip.League
                                                    newCClip.GameKey = newClip.GameKey
                                                    newCClip.PlayID = newClip.PlayID
                                                    newCClip.Name = "Chunk " & oChunk.ID
                                                    newCClip.VideoSource = newClip.VideoSource
                                                    newCClip.Description = newClip.Description
                                                    ' The chunk item uses the media file's own frame
                                                    ' range and camera-source path instead of the clip's
                                                    ' marks and path.
                                                    newCClip.MarkIn = oMediaFile.MarkInFrame
                                                    newCClip.MarkOut = oMediaFile.MarkOutFrame
                                                    newCClip.RelativePath = oMediaFile.RelativePathCameraSource

                                                    targetPlaylist.MediaItems.Add(newCClip)
                                                    playAdded = True
                                                    If Me.ucPlayList.SelectedPlays.Count = 1 Then
                                                        taggedMediaItems.Add(newCClip)
                                                    End If

                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    Next
                                End If
                            Else
                                ' Recombobulate relative path and add clip to the selected playlist.
                                newVideoClip = New JalnoTra.VideoClip
                                newVideoClip.Name = srcClip.Name
                                newVideoClip.Description = srcClip.Description
                                ' CInt rounds the marks to whole numbers for the plain video clip.
                                newVideoClip.MarkIn = CInt(srcClip.MarkIn)
                                newVideoClip.MarkOut = CInt(srcClip.MarkOut)
                                newVideoClip.RelativePath = srcClip.RelativePath
                                targetPlaylist.MediaItems.Add(newVideoClip)
                                playAdded = True

                                If Me.ucPlayList.SelectedPlays.Count = 1 Then
                                    taggedMediaItems.Add(newVideoClip)
                                End If
                            End If
                        End If
                    Next

                    ' i counts plays, not items; a play counts only when it added an item.
                    If playAdded Then i += 1
                Next

                ' The list is refreshed and listeners told once for every add; the single-play
                ' branch does it a second time after the comment prompt.
                targetPlaylist.MediaItems.Refresh()
                Me.notifier.Notify(Me, MessageType.PlaylistsRefreshMediaItems)

                ' Prompt for comment and save in database.
                If Me.ucPlayList.SelectedPlays.Count = 1 Then
                    ' The overlay is turned off while a new bitmap is drawn and handed over, and
                    ' turned back on afterwards.
                    If Me.CalroMex.OverlayEnabled Then
                        Me.CalroMex.OverlayEnabled = False
                    End If

                    'Prompt for video comments if preference is enabled.
                    If gPreferencesPlaylistsPromptForComments Then
                        ' Create overlay bitmap.
                        Dim pxUnit As GraphicsUnit = GraphicsUnit.Point
                        ' Drawing happens on a copy, so the overlayPlayTagged template is left
                        ' unchanged for the next add.
                        Dim overlay As Bitmap = CType(Me.overlayPlayTagged.Clone(), Bitmap)
                        Dim g As Graphics = Graphics.FromImage(overlay)
                        Dim sb As SolidBrush = New SolidBrush(Color.Black)
                        Dim sb2 As SolidBrush = New SolidBrush(Color.Blue)
                        Dim textFont As Font = New Font("Tahoma", 16, FontStyle.Bold, GraphicsUnit.Point)
                        Dim stringSize As SizeF
                        Dim strBottomText As String = ""
                        Dim strBottomText2 As String = ""
                        Dim strBottomText3 As String = ""

                        ' Set comments and prompt comment area.
                        Me.txtNotes.Text = ""
                        Me.txtNotes.Enabled = True
                        Me.txtNotes.Visible = True
                        Me.txtNotes.BringToFront()
                        Me.txtNotes.Focus()

                        Me.presentationMode.SetBottomText("")
                        Me.rlblBottomText.Text = ""

                        ' Add comment overlay to media player.
                        strBottomText = "Play added to: "
                        strBottomText2 = Microsoft.VisualBasic.Left(targetPlaylist.Name, 19)
                        strBottomText3 = "Enter comments now..."
                        stringSize = g.MeasureString(strBottomText, textFont)
                        g.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
                        g.DrawString(strBottomText, textFont, sb, 10, overlay.Height - 70)
                        If strBottomText2 <> "" Then
                            stringSize = g.MeasureString(strBottomText2, textFont)
                            stringSize.Height = stringSize.Height + 5
                            g.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
                            g.DrawString(strBottomText2, textFont, sb2, 145, overlay.Height - 70)
                        End If
                        stringSize = g.MeasureString(strBottomText3, textFont)
                        g.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
                        g.DrawString(strBottomText3, textFont, sb, 10, overlay.Height - 50)
                        g.Dispose()

                        sb.Dispose()
                        sb2.Dispose()
                        textFont.Dispose()

                        Dim rect As Rectangle = Rectangle.Round(overlay.GetBounds(pxUnit))
                        ' The pixel pointer from LockBits is valid only until UnlockBits, so
                        ' SetOverlay is called between the two, with a 32-bit ARGB format matching
                        ' the 32 passed as bits per pixel.
                        Dim bits As System.Drawing.Imaging.BitmapData = overlay.LockBits(rect, Drawing.Imaging.ImageLockMode.ReadOnly, Drawing.Imaging.PixelFormat.Format32bppArgb)
                        Me.CalroMex.SetOverlay(bits.Width, bits.Height, bits.Stride, 32, bits.Scan0)
                        overlay.UnlockBits(bits)
                        overlay.Dispose()

                        If Me.CalroMex.OverlayEnabled = False Then
                            Me.CalroMex.OverlayEnabled = True
                        End If
                    End If

                    targetPlaylist.MediaItems.Refresh()
                    Me.notifier.Notify(Me, MessageType.PlaylistsRefreshMediaItems)
                Else
                    ' i counts only plays that added at least one item, so plays left out by their
                    ' angle selection are not in the total.
                    RadMessageBox.Show(String.Format("{0} plays were succesfully added to Playlist '{1}'.", i, targetPlaylist.Name), gAppName, MessageBoxButtons.OK, RadMessageIcon.Info)
                End If

            Catch ex As Exception
                RadMessageBox.Show("Error adding items to selected Playlist." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
            Finally
                Me.Cursor = Cursors.Arrow
                ' The shared gFrmAddToPlaylist is disposed and cleared on every exit path, so the
                ' next call always builds a new dialog.
                gFrmAddToPlaylist.Dispose()
                gFrmAddToPlaylist = Nothing
            End Try

        End Sub

    End Class
End Namespace
