' Moves playback of the selected play between its video clips and their chunks, reacts to
' start-of-media and end-of-media events from CalroMex, and edits the bottom-text notes.
' ChangeVideoClip is the hub. A delta of 0 reloads the current position, 1 steps forward through
' chunks, then clips, then plays, and -1 steps backward. All of this works through the shared
' indexes currentVideoClipIndex, currentChunkIndex and currentPlayIndex. The media event handlers
' call it with _autoPlay, and when a play runs out it hands off to ucPlayList.NextPlay or
' PrevPlay. The notes box mirrors its text into the presentation and, on losing focus, stores it
' as a Comment annotation on the tagged media items and the current clip.
Option Explicit On

Imports CalmeTia.Models
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports Telerik.WinControls.Data
Imports Telerik.WinControls.UI.Docking
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.ServiceModel
Imports JalnoTra

Namespace UserControls

    Partial Public Class PlaySelectorControl
        Inherits UserControl


        ''' <summary>
        ''' Only the values 0, 1 and -1 of DeltaIndex select a branch; any other value skips
        ''' straight to the label, overlay and annotation steps at the end. In the stepping branches
        ''' the clip and chunk indexes are changed before GetNextVideoClip or GetPrevVideoClip is
        ''' called. bChangePlaysIfNeeded allows moving to another play in the list when the current
        ''' play has nothing left in the requested direction.
        ''' </summary>
        Public Sub ChangeVideoClip(DeltaIndex As Double, bChangePlaysIfNeeded As Boolean)

            Dim frm As Form = Nothing
            ' The file loaded before the switch is kept so the play helpers and the unload checks
            ' below can compare it with the new file and unload it only when it differs.
            Dim sLoadedMediaFile As String = CalroMex.CurrentMedia
            Dim newVideoClip As VideoClip = Nothing
            ' Cleared in the forward branch when no further clip is found and in the backward
            ' branch during reverse playback; while it stays True, the telestration overlays of
            ' the current clip are reset near the end.
            Dim bAutoPlayAllowed As Boolean = True
            Dim newChunk As Chunk.MediaFile = Nothing

            SYRITRALogging.Debug("ChangeVideoClip: Start", Nothing)

            SYRITRALogging.Debug("ChangeVideoClip: Resetting zoom level", Nothing)
            ResetZoomLevel()

            SYRITRALogging.Debug(String.Format("ChangeVideoClip: DeltaIndex = {0}", DeltaIndex), Nothing)

            ' Delta 0 re-resolves the current position without moving any index. It prefers the
            ' next chunk of the current clip when chunks are shown for its angle and otherwise
            ' falls back to the clip lookup.
            If DeltaIndex = 0 Then

                rlblVideoNotFound.Visible = False
                rlblVideoNotFoundPath.Visible = False
                ctrlCloudDownloadStatus.Visible = False

                ' AndAlso checks collChunks for Nothing before Count is read, so a clip without a
                ' chunk collection goes straight to GetNextVideoClip.
                If _currentPlay.VideoClips.Item(currentVideoClipIndex).collChunks IsNot Nothing AndAlso _currentPlay.VideoClips.Item(currentVideoClipIndex).collChunks.Count > 0 AndAlso ShowChunksForAngle(_currentPlay.VideoClips.Item(currentVideoClipIndex)) Then
                    newChunk = GetNextMediaFile(_currentPlay.VideoClips.Item(currentVideoClipIndex))
                    If newChunk IsNot Nothing Then
                        newVideoClip = _currentPlay.VideoClips.Item(currentVideoClipIndex)
                    Else
                        newVideoClip = GetNextVideoClip(_currentPlay)
                    End If
                Else
                    newVideoClip = GetNextVideoClip(_currentPlay)
                End If


                ' A found chunk takes priority over the whole clip. When neither was found, the
                ' not-found label shows the current clip's relative path, or an empty path when
                ' the clip index is negative.
                If newChunk IsNot Nothing Then
                    PlayFileMediaAtEndChunks(sLoadedMediaFile, newChunk)
                Else
                    If newVideoClip IsNot Nothing Then
                        PlayFileMediaAtEnd(sLoadedMediaFile, newVideoClip)
                    Else
                        If currentVideoClipIndex >= 0 Then
                            ShowVideoNotFound(_currentPlay.VideoClips.Item(currentVideoClipIndex).RelativePath, GetSelectedPlayShots)
                        Else
                            ShowVideoNotFound("", GetSelectedPlayShots)
                        End If

                    End If

                End If


            ElseIf DeltaIndex = 1 Then

                ' Forward step, the one the end-of-media handler uses.
                SYRITRALogging.Debug("ChangeVideoClip: Playing at speed 1", Nothing)

                Dim bHasChunks As Boolean = False
                Dim bLastChunk As Boolean = False

                ' Records whether the current clip has chunks and whether currentChunkIndex is on
                ' the last one; e.g. with 3 chunks and currentChunkIndex 2, bLastChunk is True.
                If _currentPlay.VideoClips.Item(currentVideoClipIndex).collChunks.Count > 0 Then
                    bHasChunks = True
                    If currentChunkIndex = (_currentPlay.VideoClips.Item(currentVideoClipIndex).collChunks.Count - 1) Then
                        bLastChunk = True
                    End If
                End If


                SYRITRALogging.Debug(String.Format("ChangeVideoClip: bHasChunks = {0} bLastChunk = {1}", bHasChunks, bLastChunk), Nothing)

                'need to see if a play is playing here and if so, only change clips if there are more in the play
                If currentVideoClipIndex <> _currentPlay.VideoClips.Count - 1 Or (bHasChunks And bLastChunk = False) Then

                    ' Reached when the current clip is not the last of the play, or when it has
                    ' chunks and is not on the last chunk. For example, clip 2 of 3 passes, and so
                    ' does clip 3 of 3 while it is on chunk 1 of 4.
                    rlblVideoNotFound.Visible = False
                    rlblVideoNotFoundPath.Visible = False
                    ctrlCloudDownloadStatus.Visible = False

                    SYRITRALogging.Debug("ChangeVideoClip: getting next clip", Nothing)

                    ' Chunks are stepped only when the clip has chunks and ShowChunksForAngle
                    ' accepts it; otherwise the index moves to the next clip and the chunk index
                    ' restarts at 0.
                    If _currentPlay.VideoClips.Item(currentVideoClipIndex).collChunks.Count > 0 And ShowChunksForAngle(_currentPlay.VideoClips.Item(currentVideoClipIndex)) Then
                        ' Inside the clip this moves to the next chunk and fetches it. If
                        ' GetNextMediaFile returns Nothing, it jumps to the next clip at chunk 0.
                        If currentChunkIndex < (_currentPlay.VideoClips.Item(currentVideoClipIndex).collChunks.Count - 1) Then
                            currentChunkIndex += 1
                            newChunk = GetNextMediaFile(_currentPlay.VideoClips.Item(currentVideoClipIndex))
                            If newChunk IsNot Nothing Then
                                newVideoClip = _currentPlay.VideoClips.Item(currentVideoClipIndex)
                            Else
                                currentVideoClipIndex += 1
                                currentChunkIndex = 0
                                newVideoClip = GetNextVideoClip(_currentPlay)
                            End If
                        Else
                            ' At the last chunk the clip index advances. If no next clip is found,
                            ' only the chunk index is restored to its saved value.
                            Dim tmp = currentChunkIndex
                            currentVideoClipIndex += 1
                            currentChunkIndex = 0
                            newVideoClip = GetNextVideoClip(_currentPlay)
                            If newVideoClip Is Nothing Then
                                currentChunkIndex = tmp
                            End If
                        End If
                    Else
                        currentVideoClipIndex += 1
                        currentChunkIndex = 0
                        newVideoClip = GetNextVideoClip(_currentPlay)
                    End If
                    SYRITRALogging.Debug("ChangeVideoClip: Get next clip complete", Nothing)

                    ' The highlight is cleared before the new media plays and set again
                    ' afterwards, so the camera-angle border follows the new clip.
                    If newVideoClip IsNot Nothing Then

                        Try
                            SYRITRALogging.Debug("ChangeVideoClip: Loading annotations", Nothing)
                            ' The annotations come from the clip at currentVideoClipIndex, not
                            ' from newVideoClip. Any exception in this block is swallowed so that
                            ' the bottom-text update cannot stop playback.
                            Dim newVideoClip1 As VideoClip = _currentPlay.VideoClips.Item(currentVideoClipIndex)
                            rlblBottomText.Text = newVideoClip1.Annotations
                            CalroMex.BottomText = rlblBottomText.Text
                            presentationMode.SetBottomText(newVideoClip1.Annotations)
                            rlblBottomText.Refresh()

                        Catch ex As Exception

                        End Try

                        SYRITRALogging.Debug("ChangeVideoClip: Clearing camera highlight", Nothing)
                        ClearCurrentCameraAngleHighlight()

                        SYRITRALogging.Debug("ChangeVideoClip: Playing media files", Nothing)
                        If newChunk IsNot Nothing Then
                            PlayFileMediaAtEndChunks(sLoadedMediaFile, newChunk)
                        Else
                            PlayFileMediaAtEnd(sLoadedMediaFile, newVideoClip)
                        End If

                        '7/28/2014 
                        SYRITRALogging.Debug("ChangeVideoClip: Setting camera highlight", Nothing)
                        SetCurrentCameraAngleHighlight()
                        SYRITRALogging.Debug("ChangeVideoClip: Setting camera highlight complete", Nothing)

                    Else

                        ' No clip was found although the range check passed. With plays left after
                        ' this one, the list advances and newVideoClip is read from CurrentPlay at
                        ' whatever currentVideoClipIndex holds after NextPlay.
                        If bChangePlaysIfNeeded Then

                            'need to check if there is another play before trying this
                            If currentPlayIndex < ucPlayList.Plays.Count - 1 Then

                                'put this code here to clear the play border. 3/26/2014
                                ClearCurrentCameraAngleHighlight()
                                ucPlayList.NextPlay()
                                newVideoClip = CurrentPlay.VideoClips(currentVideoClipIndex)
                                'put this code here to set the play border. 3/26/2014
                                SetCurrentCameraAngleHighlight()

                            End If
                        End If


                        ' Set whether or not the play changed, so the overlay reset near the end
                        ' is skipped for this step.
                        bAutoPlayAllowed = False

                    End If

                Else

                    ' The current clip and chunk are the last of the play. This uses the same
                    ' next-play handoff as above, bracketed by clearing and setting the camera
                    ' highlight, and on the last play in the list the position is left unchanged.
                    If bChangePlaysIfNeeded Then

                        If currentPlayIndex < ucPlayList.Plays.Count - 1 Then

                            'put this code here to clear the play border. 3/26/2014
                            ClearCurrentCameraAngleHighlight()
                            ucPlayList.NextPlay()
                            newVideoClip = CurrentPlay.VideoClips(currentVideoClipIndex)
                            'put this code here to set the play border. 3/26/2014
                            SetCurrentCameraAngleHighlight()
                        Else

                            If gLoopPlayback Then

                            End If

                        End If
                    End If

                    bAutoPlayAllowed = False

                End If

            ElseIf DeltaIndex = -1 Then

                ' The backward step mirrors the forward one: bFirstChunk is True when the clip has
                ' chunks and currentChunkIndex is 0.
                Dim bHasChunks As Boolean = False
                Dim bFirstChunk As Boolean = False

                If _currentPlay.VideoClips.Item(currentVideoClipIndex).collChunks.Count > 0 Then
                    bHasChunks = True
                    If currentChunkIndex = 0 Then
                        bFirstChunk = True
                    End If
                End If

                ' Proceeds unless the position is clip 0 with no earlier chunk; e.g. clip 0 at
                ' chunk 2 of 3 still steps back to chunk 1.
                If currentVideoClipIndex <> 0 Or (bHasChunks And bFirstChunk = False) Then

                    rlblVideoNotFound.Visible = False
                    rlblVideoNotFoundPath.Visible = False
                    ctrlCloudDownloadStatus.Visible = False

                    ' Unlike the forward step, moving within the current clip's chunks does not
                    ' consult ShowChunksForAngle; that check applies only to the clip being
                    ' stepped into.
                    If _currentPlay.VideoClips.Item(currentVideoClipIndex).collChunks.Count > 0 Then
                        ' This moves to the previous chunk of the same clip. If GetPrevMediaFile
                        ' returns Nothing, it drops to the previous clip and lands on that clip's
                        ' last chunk when its chunks are shown; e.g. a clip with 4 shown chunks
                        ' gives currentChunkIndex 3, and otherwise it lands on 0.
                        If currentChunkIndex > 0 Then
                            currentChunkIndex -= 1
                            newChunk = GetPrevMediaFile(_currentPlay.VideoClips.Item(currentVideoClipIndex))
                            If newChunk IsNot Nothing Then
                                newVideoClip = _currentPlay.VideoClips.Item(currentVideoClipIndex)
                            Else
                                If currentVideoClipIndex > 0 Then
                                    currentVideoClipIndex -= 1
                                    If ShowChunksForAngle(_currentPlay.VideoClips.Item(currentVideoClipIndex)) Then
                                        currentChunkIndex = _currentPlay.VideoClips.Item(currentVideoClipIndex).collChunks.Count - 1
                                    Else
                                        currentChunkIndex = 0
                                    End If
                                    newVideoClip = GetPrevVideoClip(_currentPlay)
                                Else
                                    newVideoClip = Nothing
                                End If
                            End If
                        Else
                            ' At chunk 0 the entry check guarantees the clip index is not 0. The
                            ' step moves to the previous clip's last chunk and tries to fetch a
                            ' chunk there. If that fails, it steps back one more clip the same
                            ' way, or ends with no clip at clip 0.
                            currentVideoClipIndex -= 1
                            If ShowChunksForAngle(_currentPlay.VideoClips.Item(currentVideoClipIndex)) Then
                                currentChunkIndex = _currentPlay.VideoClips.Item(currentVideoClipIndex).collChunks.Count - 1
                            Else
                                currentChunkIndex = 0
                            End If
                            newVideoClip = GetPrevVideoClip(_currentPlay)
                            If newVideoClip IsNot Nothing Then
                                newChunk = GetPrevMediaFile(_currentPlay.VideoClips.Item(currentVideoClipIndex))
                                If newChunk IsNot Nothing Then
                                    newVideoClip = _currentPlay.VideoClips.Item(currentVideoClipIndex)
                                Else
                                    If currentVideoClipIndex > 0 Then
                                        currentVideoClipIndex -= 1
                                        If ShowChunksForAngle(_currentPlay.VideoClips.Item(currentVideoClipIndex)) Then
                                            currentChunkIndex = _currentPlay.VideoClips.Item(currentVideoClipIndex).collChunks.Count - 1
                                        Else
                                            currentChunkIndex = 0
                                        End If
                                        newVideoClip = GetPrevVideoClip(_currentPlay)
                                    Else
                                        newVideoClip = Nothing
                                    End If
                                End If
                            End If
                        End If
                    Else
                        ' The current clip has no chunks, so the entry check guarantees the clip
                        ' index is not 0. The previous clip is entered at its last chunk when its
                        ' chunks are shown, otherwise at chunk 0.
                        currentVideoClipIndex -= 1
                        If ShowChunksForAngle(_currentPlay.VideoClips.Item(currentVideoClipIndex)) Then
                            currentChunkIndex = _currentPlay.VideoClips.Item(currentVideoClipIndex).collChunks.Count - 1
                        Else
                            currentChunkIndex = 0
                        End If
                        newVideoClip = GetPrevVideoClip(_currentPlay)
                    End If

                    If newVideoClip IsNot Nothing Then

                        ' With a negative rate, the AtStart helpers load the media and autoplay is
                        ' turned off. Otherwise the media is loaded and played directly in the
                        ' branch below.
                        If _currentPlayRate < 0 Then

                            If newChunk IsNot Nothing Then
                                PlayFileMediaAtStartChunks(sLoadedMediaFile, newChunk)
                            Else
                                PlayFileMediaAtStart(sLoadedMediaFile, newVideoClip)
                            End If

                            bAutoPlayAllowed = False
                        Else
                            'end reverse logic

                            If newChunk IsNot Nothing Then

                                ' The chunk is loaded only when its file exists; otherwise the
                                ' not-found label shows the chunk path. CheckForIndexFile may set
                                ' frm, which is closed once loading finishes, and errors on
                                ' closing are ignored.
                                If IO.File.Exists(newChunk.FullPath) Then
                                    CheckForIndexFile(newChunk.FullPath, frm)
                                    Cursor = Cursors.WaitCursor
                                    If presentationMode.SetCurrentMedia(newChunk) = False Then
                                        DisplayMediaNotLoadedMessage()
                                    End If

                                    Try
                                        If frm IsNot Nothing Then
                                            frm.Close()
                                        End If
                                    Catch ex As Exception

                                    End Try


                                    ' prevAspectRatioWidth caches the last width, so the top and
                                    ' bottom text size is recalculated only when the loaded media
                                    ' changes the aspect-ratio width.
                                    If prevAspectRatioWidth <> CalroMex.VideoAspectRatioWidth Then
                                        SetTopBottomTextSize()
                                        prevAspectRatioWidth = CalroMex.VideoAspectRatioWidth
                                    End If

                                    ' A nonzero rate is kept, including a negative one. When
                                    ' paused at rate 0, playback starts with the parameter of the
                                    ' "Play" action.
                                    If (_currentPlayRate <> 0) Then
                                        VideoPlay(_currentPlayRate)
                                    Else
                                        VideoPlay(gGetAction("Play").FuncParam)
                                    End If


                                    Cursor = Cursors.Arrow

                                    ' The previous file is unloaded only when it is not empty and
                                    ' differs from the new chunk, so reloading the same file never
                                    ' unloads what was just loaded.
                                    If sLoadedMediaFile <> newChunk.FullPath And sLoadedMediaFile <> "" Then
                                        presentationMode.UnloadMedia(sLoadedMediaFile)
                                    End If
                                Else
                                    ShowVideoNotFound(newChunk.FullPath, GetSelectedPlayShots)
                                End If

                            Else
                                If IO.File.Exists(newVideoClip.FullPath) Then
                                    CheckForIndexFile(newVideoClip.FullPath, frm)
                                    Cursor = Cursors.WaitCursor

                                    ' Slot 0 of gLoadedMediaFiles tracks the loaded _TVBroadcast
                                    ' file and slot 1 the _All29 file. A matching path that
                                    ' differs from its slot is loaded, the slot's old file is
                                    ' unloaded, and the slot is updated. A path already in its
                                    ' slot, or matching neither, takes the plain load. InStr
                                    ' returns 0 when the text is absent, and CompareMethod.Binary
                                    ' makes the match case-sensitive.
                                    If InStr(newVideoClip.FullPath, "_TVBroadcast", CompareMethod.Binary) <> 0 And gLoadedMediaFiles.Item(0) <> newVideoClip.FullPath Then
                                        If presentationMode.SetCurrentMedia(newVideoClip) = False Then
                                            DisplayMediaNotLoadedMessage()
                                        End If

                                        If gLoadedMediaFiles.Item(0) <> "" Then
                                            presentationMode.UnloadMedia(gLoadedMediaFiles.Item(0))
                                        End If

                                        gLoadedMediaFiles.Item(0) = newVideoClip.FullPath

                                    ElseIf InStr(newVideoClip.FullPath, "_All29", CompareMethod.Binary) <> 0 And gLoadedMediaFiles.Item(1) <> newVideoClip.FullPath Then
                                        If presentationMode.SetCurrentMedia(newVideoClip) = False Then
                                            DisplayMediaNotLoadedMessage()
                                        End If

                                        If gLoadedMediaFiles.Item(1) <> "" Then
                                            presentationMode.UnloadMedia(gLoadedMediaFiles.Item(1))
                                        End If

                                        gLoadedMediaFiles.Item(1) = newVideoClip.FullPath
                                    Else
                                        If presentationMode.SetCurrentMedia(newVideoClip) = False Then
                                            DisplayMediaNotLoadedMessage()
                                        End If
                                    End If

                                    Try
                                        If frm IsNot Nothing Then
                                            frm.Close()
                                        End If
                                    Catch ex As Exception

                                    End Try


                                    If prevAspectRatioWidth <> CalroMex.VideoAspectRatioWidth Then
                                        SetTopBottomTextSize()
                                        prevAspectRatioWidth = CalroMex.VideoAspectRatioWidth
                                    End If

                                    If (_currentPlayRate <> 0) Then
                                        VideoPlay(_currentPlayRate)
                                    Else
                                        VideoPlay(gGetAction("Play").FuncParam)
                                    End If


                                    Cursor = Cursors.Arrow

                                    ' Comparing InStr with False tests for 0, meaning not found.
                                    ' The old file is therefore unloaded only when it is not
                                    ' empty, differs from the new path, and contains none of
                                    ' _TVBroadcast, _Network or _All29.
                                    If sLoadedMediaFile <> newVideoClip.FullPath And InStr(sLoadedMediaFile, "_TVBroadcast", CompareMethod.Binary) = False And InStr(sLoadedMediaFile, "_Network", CompareMethod.Binary) = False And InStr(sLoadedMediaFile, "_All29", CompareMethod.Binary) = False And sLoadedMediaFile <> "" Then
                                        presentationMode.UnloadMedia(sLoadedMediaFile)

                                    End If
                                Else
                                    ShowVideoNotFound(newVideoClip.FullPath, GetSelectedPlayShots)
                                End If
                            End If
                        End If


                    Else

                        ' No previous clip was found while stepping back; the branch below may
                        ' open the previous play instead.
                        If bChangePlaysIfNeeded Then

                            ' Stepping back past the first clip opens the previous play at its
                            ' last clip and last chunk, using the override values. They are
                            ' computed from the previous play before PrevPlay is called. When
                            ' currentPlayIndex is 0 no overrides are set.
                            If ucPlayList.SelectedPlayIndex > 0 Then

                                If currentPlayIndex > 0 Then

                                    Dim prevPlay = ucPlayList.FilteredPlays(currentPlayIndex - 1)
                                    ' When the current play has a single clip, the clip index is
                                    ' forced to 0 before the play changes.
                                    If _currentPlay.VideoClips.Count = 1 Then
                                        currentVideoClipIndex = 0
                                    End If
                                    ' A previous play with no clips leaves both overrides as they
                                    ' were. Example: a previous play with 3 clips whose last clip
                                    ' shows 5 chunks sets override clip 2 and chunk 4.
                                    If prevPlay.VideoClips.Count > 0 Then
                                        gCurVideoClipIndexOverride = prevPlay.VideoClips.Count - 1
                                        If ShowChunksForAngle(prevPlay.VideoClips.Item(gCurVideoClipIndexOverride)) Then
                                            currentChunkIndexOverride = prevPlay.VideoClips.Item(gCurVideoClipIndexOverride).collChunks.Count - 1
                                        Else
                                            currentChunkIndexOverride = 0
                                        End If
                                    End If

                                End If

                                ' The camera highlight is cleared before PrevPlay and set after
                                ' it, the same bracket used around NextPlay.
                                ClearCurrentCameraAngleHighlight()
                                ucPlayList.PrevPlay()

                                SetCurrentCameraAngleHighlight()

                            End If


                        End If

                    End If
                Else

                    ' Already at the first clip and first chunk, so this uses the same
                    ' previous-play handoff. SelectedPlayIndex gates the move while
                    ' currentPlayIndex gates the overrides, so the two checks are independent.
                    If bChangePlaysIfNeeded Then

                        If ucPlayList.SelectedPlayIndex > 0 Then

                            If currentPlayIndex > 0 Then
                                Dim prevPlay = ucPlayList.FilteredPlays(currentPlayIndex - 1)
                                If prevPlay.VideoClips.Count > 0 Then
                                    gCurVideoClipIndexOverride = prevPlay.VideoClips.Count - 1
                                    If ShowChunksForAngle(prevPlay.VideoClips.Item(gCurVideoClipIndexOverride)) Then
                                        currentChunkIndexOverride = prevPlay.VideoClips.Item(gCurVideoClipIndexOverride).collChunks.Count - 1
                                    Else
                                        currentChunkIndexOverride = 0
                                    End If
                                End If

                            End If

                            ClearCurrentCameraAngleHighlight()
                            ucPlayList.PrevPlay()
                            SetCurrentCameraAngleHighlight()

                        End If

                    End If

                End If
            End If

            SYRITRALogging.Debug("ChangeVideoClip: Updating labels", Nothing)

            ' After a PrevPlay handoff newVideoClip is still Nothing, so no event is raised. For a
            ' chunked clip the second argument is a 1-based position; e.g. currentChunkIndex 1 of
            ' 4 chunks gives "2 / 4".
            If newVideoClip IsNot Nothing Then
                If newVideoClip.collChunks.Count > 0 Then
                    SYRITRALogging.Debug("ChangeVideoClip: Raising MediaFileChanged event", Nothing)
                    RaiseEvent MediaFileChanged(Me, New MediaFileChangedEventArgs(newVideoClip.FullPath, String.Format("{0} / {1}", currentChunkIndex + 1, newVideoClip.collChunks.Count)))
                    SYRITRALogging.Debug("ChangeVideoClip: MediaFileChangedEvent complete", Nothing)
                    gLocatorGames.GetGame(_currentPlay.Gamekey).LocatorCameraSources.GetCameraSource(newVideoClip.LocationCameraSourceID)
                Else
                    RaiseEvent MediaFileChanged(Me, New MediaFileChangedEventArgs(newVideoClip.FullPath, ""))
                End If
            End If

            SYRITRALogging.Debug("ChangeVideoClip: Resetting overlays", Nothing)

            ' When autoplay is still allowed, every telestration overlay of the current clip is
            ' marked as not shown, so each can display again on the new clip.
            If bAutoPlayAllowed Then

                If _currentPlay.VideoClips.Count > 0 Then

                    Dim clip As VideoClip = _currentPlay.VideoClips.Item(currentVideoClipIndex)
                    If clip IsNot Nothing Then
                        'resetlist
                        If clip.telestrationOverlays IsNot Nothing Then
                            For Each d As VideoClip.TelestrationOverlay In clip.telestrationOverlays
                                d.mTelestrationShown = False
                            Next

                        End If
                    End If
                End If
            End If

            SYRITRALogging.Debug("ChangeVideoClip: Showing annotations", Nothing)

            ' The bottom text is refreshed from the clip at currentVideoClipIndex. Any exception
            ' here is ignored so that a failed lookup does not interrupt the clip change.
            Try

                Dim currentVideoClip As VideoClip = _currentPlay.VideoClips.Item(currentVideoClipIndex)

                If currentVideoClip IsNot Nothing Then
                    rlblBottomText.Text = currentVideoClip.Annotations
                    presentationMode.SetBottomText(currentVideoClip.Annotations)
                End If

                If currentVideoClip IsNot Nothing Then
                    If currentVideoClip.PlaylistIndex <> -1 Then

                    End If
                End If

            Catch ex As Exception

            End Try

        End Sub 'End ChangeVideoClip

        ''' <summary>
        ''' Requires a "GamevideoUser" entry in gSqlConnsAppConfig; without one it shows an error
        ''' and returns before gMPLManager is replaced. Otherwise it loads playlists for the current
        ''' Windows user name, resets playlist attribute annotations while ignoring failures, and
        ''' marks playlists as not dirty.
        ''' </summary>
        Private Sub InitializePlaylistManager()

            If gSqlConnsAppConfig.ContainsKey("GamevideoUser") = False Then

                RadMessageBox.Show("Connection to 'GamevideoUser' database not found. Please select 'File->Configure DB Connections', setup the 'GamevideoUser' connection and then try again.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                Exit Sub
            End If

            gMPLManager = New MediaPlayListManager
            gMPLManager.ConnectionString = CStr(gSqlConnsAppConfig.Item("GamevideoUser"))
            gMPLManager.Load(System.Security.Principal.WindowsIdentity.GetCurrent.Name)

            Try

                frmPlaylistAttributes.ResetAnnotations()

            Catch ex As Exception

            End Try

            gPlaylistsDirty = False

        End Sub

        ''' <summary>
        ''' In tablet mode with the virtual keyboard shown, the notes go to the presentation's top
        ''' text; in every other case they go to the bottom text. The local bottom label always
        ''' receives them.
        ''' </summary>
        Private Sub txtNotes_TextChanged(sender As Object, e As EventArgs) Handles txtNotes.TextChanged

            If gTabletMode Then

                If gShowedVirtualKeyboard Then
                    presentationMode.SetTopText(txtNotes.Text)
                Else
                    presentationMode.SetBottomText(txtNotes.Text)

                End If
            Else
                presentationMode.SetBottomText(txtNotes.Text)
            End If

            rlblBottomText.Text = txtNotes.Text
        End Sub

        ''' <summary>
        ''' Enter (character code 13) only disables the box; the text is saved in the LostFocus
        ''' handler.
        ''' </summary>
        Private Sub txtNotes_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtNotes.KeyPress

            If Asc(e.KeyChar) = 13 Then

                txtNotes.Enabled = False

            End If

        End Sub

        ''' <summary>
        ''' Any exception outside the inner Try blocks ends in the "Error saving comments
        ''' annotation." message, so a partial save is possible: for example, tagged items may
        ''' already have received the comment.
        ''' </summary>
        Private Sub txtNotes_LostFocus(sender As Object, e As EventArgs) Handles txtNotes.LostFocus

            Dim mItem As MediaItem = Nothing

            Try

                Try
                    If CalroMex.OverlayEnabled Then
                        CalroMex.OverlayEnabled = False
                    End If
                Catch ex As Exception

                End Try

                If gTabletMode Then
                    If gShowedVirtualKeyboard Then
                        ' Restores the play description as the top text, which the TextChanged
                        ' handler overwrote with the notes while the keyboard was shown.
                        presentationMode.SetTopText(lblPlayDesc.Text)
                    End If
                End If


                ' Disabling the box and sending it behind the bottom label hides the editor again.
                txtNotes.Enabled = False
                txtNotes.SendToBack()

                ' Each tagged item gets a new "Comment" annotation holding the notes text. mItem
                ' is declared outside the loop, so afterwards it holds the last tagged item for
                ' the refresh check below. With no tagged items it stays Nothing and the refresh
                ' is skipped.
                For Each mItem In taggedMediaItems

                    Dim UserAnn As New UserAnnotation
                    UserAnn.AnnotationName = "Comment"
                    UserAnn.Value = txtNotes.Text

                    Dim id = 0
                    mItem.UserAnnotations.Annotations.ContainsKey(id)
                    mItem.UserAnnotations.Add(UserAnn)

                Next

                'refresh the tagged media items in media player if currently selected playlist is the parent playlist
                Try
                    If (PlayListsForm IsNot Nothing) AndAlso (PlayListsForm.trvPlayLists.SelectedNode IsNot Nothing) And (mItem IsNot Nothing) AndAlso (mItem.ParentObject IsNot Nothing) Then

                        Dim selectedPlaylist As MediaPlayList = CType(PlayListsForm.trvPlayLists.SelectedNode.Tag, MediaPlayList)

                        ' The selected playlist is refreshed only when its MediaItemID equals that
                        ' of the parent of the last tagged item; the notifier then tells listeners
                        ' to refresh their media items.
                        If selectedPlaylist.MediaItemID = CType(mItem.ParentObject, MediaItem).MediaItemID Then

                            selectedPlaylist.MediaItems.Refresh()
                            notifier.Notify(Me, MessageType.PlaylistsRefreshMediaItems)
                        End If

                    End If


                Catch ex As Exception

                End Try

                ' The text is also stored on the clip at currentVideoClipIndex of the first
                ' selected play, which ChangeVideoClip later shows again through its Annotations.
                If ucPlayList.SelectedPlays.Count > 0 Then

                    currentPlayIndex = ucPlayList.SelectedPlayIndex

                    Dim videoClip As VideoClip = ucPlayList.SelectedPlays(0).VideoClips.Item(currentVideoClipIndex)
                    If videoClip IsNot Nothing Then
                        videoClip.Annotations = txtNotes.Text
                    End If


                End If

                ' Playback resumes only when paused at rate 0 and the control is not being
                ' disposed.
                If Disposing = False AndAlso CalroMex.PlayRate = 0 Then
                    VideoPlay(gGetAction("Play").FuncParam)
                End If

            Catch ex As Exception

                RadMessageBox.Show("Error saving comments annotation.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
            End Try

        End Sub

        ''' <summary>
        ''' On every resize the notes box is laid exactly over the bottom label with matching
        ''' white-on-black styling, then kept behind it until editing brings it forward.
        ''' </summary>
        Private Sub splitBottomLabel_Resize(sender As Object, e As EventArgs) Handles splitBottomLabel.Resize

            txtNotes.Location = rlblBottomText.Location
            txtNotes.Font = New Font("Arial", 10, FontStyle.Bold, GraphicsUnit.Point)
            txtNotes.Multiline = True
            txtNotes.Size = rlblBottomText.Size
            txtNotes.BackColor = Color.Black
            txtNotes.ForeColor = Color.White
            txtNotes.BorderStyle = BorderStyle.None
            txtNotes.SendToBack()

        End Sub

        Private Sub lblPlaylist_Click(sender As Object, e As EventArgs) Handles lblPlaylist.Click

        End Sub

        Private Sub lblAggregate_Click(sender As Object, e As EventArgs) Handles lblAggregate.Click

        End Sub

        ''' <summary>
        ''' Acts as a single-choice menu: every other item is unchecked. "All" restores the "Filter"
        ''' caption and inactive colour, while any other item shows its own text with the active
        ''' colour.
        ''' </summary>
        Private Sub FilterMenuClicked(sender As Object, e As EventArgs) Handles rmnuFilterAll.Click, rmnuFilterOffense.Click, rmnuFilterDefense.Click, rmnuFilterKicks.Click, rmnuFilterPregame.Click

            Dim selectedMenu As RadMenuItem = sender

            For Each m As RadMenuItem In rddbtnFilter.Items

                If selectedMenu.Name <> m.Name Then

                    If m.IsChecked Then
                        m.IsChecked = False
                    End If

                End If
            Next

            If selectedMenu.Name = rmnuFilterAll.Name Then
                rddbtnFilter.Text = "Filter"

                rddbtnFilter.DropDownButtonElement.ArrowButton.Fill.BackColor = FilterInactiveColor

                rddbtnFilter.DropDownButtonElement.ActionButton.ButtonFillElement.BackColor = FilterInactiveColor
            Else
                rddbtnFilter.Text = selectedMenu.Text
                rddbtnFilter.DropDownButtonElement.ArrowButton.Fill.BackColor = FilterActiveColor
                rddbtnFilter.DropDownButtonElement.ActionButton.ButtonFillElement.BackColor = FilterActiveColor
            End If


            ' When cloud video is enabled and requests are pending, all downloads are cancelled
            ' and both the request list and the download queues are cleared before the new filter
            ' is applied.
            If gCloudVideoEnabled And mediaCenterRequests.Count > 0 Then

                CloudDownloadService.CloudDownloadServiceAPI.CancelAllDownloads(-1)

                mediaCenterRequests.Clear()


                CloudDownloadService.CloudDownloadServiceAPI.ClearDownloadQueues()

            End If


            ' The filter is applied by the menu item's text, together with the fixed "Home"
            ' argument.
            ucPlayList.ApplyFilter(selectedMenu.Text, "Home")


        End Sub

        ''' <summary>
        ''' While _isPlaying is set, the clip never changes: with looping on, the media rewinds to
        ''' position 0 and plays at rate 1, and otherwise the handler returns. Only when _isPlaying
        ''' is False does it step forward one chunk or clip, and _autoPlay decides whether the next
        ''' play may open.
        ''' </summary>
        Private Sub CalroMex_MediaAtEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles CalroMex.MediaAtEnd

            SYRITRALogging.Debug("Media at end. Changing chunk/angle/play", Nothing)

            If _isPlaying Then

                If gLoopPlayback Then

                    CalroMex.Position = 0

                    VideoPlay(1)

                    Exit Sub

                Else

                    Exit Sub

                End If

            End If

            SYRITRALogging.Debug("Media at end changing clip", Nothing)

            ChangeVideoClip(1, _autoPlay)

            SYRITRALogging.Debug("Media at end complete", Nothing)

        End Sub


        ''' <summary>
        ''' Steps back only when _isPlaying is False and the rate is negative, that is, when reverse
        ''' playback has reached the beginning.
        ''' </summary>
        Private Sub CalroMex_MediaAtStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles CalroMex.MediaAtStart

            If _isPlaying = False Then

                If CurrentPlayRate < 0 Then
                    ChangeVideoClip(-1, _autoPlay)
                End If
            End If

        End Sub

        ''' <summary>
        ''' Marks the player as ready in both the instance flag and the global flag, reads the
        ''' monitor count and raises MediaPlayerInitialized. The decoding, aspect and brightness
        ''' settings are applied only when the control is visible, while the text colours and the
        ''' overlay timer are set in every case.
        ''' </summary>
        Private Sub CalroMex_Initialized(sender As Object, e As EventArgs) Handles CalroMex.Initialized

            'mute the audio at once if the user has muted it
            CalroMex.AudioEnabled = Not gVideoVolumeMuted

            calroMexInitialized = True
            gCalroMexInitialized = True

            numMonitors = CShort(CalroMex.NumberMonitors)

            RaiseEvent MediaPlayerInitialized(Me, numMonitors)

            If Me.Visible = True Then
                'added 12/11/2012 because setting the video
                'hardware acceleration on "Auto" gives you flickering
                'when zooming is active.
                CalroMex.AudioEnabled = Not gVideoVolumeMuted

                CalroMex.MaintainVideoAspectRatio = _maintainAspectRatio

                ' The H.264 and MPEG-2 acceleration flags are set only when the player reports
                ' hardware acceleration as available.
                If CalroMex.VideoHardwareAccelerationAvailable Then
                    CalroMex.AccelerateH264VideoDecoding = _accelerateH264
                    CalroMex.AccelerateMpeg2VideoDecoding = _accelerateMpeg2

                End If


                CalroMex.DualVideoEnabled = _dualVideo

                ' The absolute level is repeated in three byte positions and then given the
                ' level's sign; e.g. a level of -2 gives -(2·65536 + 2·256 + 2) = -131586. A level
                ' of 0 gives 0 even though the sign factor is -1.
                Dim absBrightness As Integer = Math.Abs(gBrightnessLevel)
                Dim calcBrightnessFinal As Integer = IIf(gBrightnessLevel > 0, 1, -1) * (absBrightness * 65536.0 + (absBrightness * 256.0) + absBrightness)
                CalroMex.ColorLevel = calcBrightnessFinal

            End If
            CalroMex.TopForeColor = Color.White
            CalroMex.BottomForeColor = Color.White

            timerOverlays.Enabled = True

        End Sub

    End Class

End Namespace
