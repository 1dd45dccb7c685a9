' Loads a clip or chunk media file into the presentation player, starts playback and then unloads
' the media that was playing before. It also looks ahead in the filtered play list and queues
' cloud downloads for the selected camera angles that a play lacks. Both play routines follow the
' same order: show the index form, set the current media, close the form, refresh text sizing,
' start playback, and only then unload the old media. Shared state includes the two
' gLoadedMediaFiles slots, prevAspectRatioWidth, _currentPlayRate and currentChunkIndex, which
' GetPrevMediaFile moves.
Imports System.Collections.Concurrent
Imports CloudDownloadService
Imports NFLEncryption
Imports CalmeTia.Models
Imports CalmeTia.UserControls.Chunk
Imports CalmeTia.XMLData


Namespace UserControls
Partial Public Class PlaySelectorControl
    Inherits UserControl
    Implements ISubscriber


    ''' <summary>
    ''' Paths containing "_TVBroadcast" or "_Network" are kept in slot 0 of gLoadedMediaFiles and
    ''' "_All29" paths in slot 1. A path already in its slot falls through to the Else branch, which
    ''' sets the media without touching the slots.
    ''' </summary>
    Private Sub PlayFileMediaAtEnd(ByVal curMedia As String, ByVal oVideoClip As VideoClip)
        Dim videoIndexForm As Form = Nothing

        If IO.File.Exists(oVideoClip.FullPath) Then

            CheckForIndexFile(oVideoClip.FullPath, videoIndexForm)

            Me.Cursor = Cursors.WaitCursor
            If (InStr(oVideoClip.FullPath, "_TVBroadcast") <> 0 OrElse InStr(oVideoClip.FullPath, "_Network") <> 0) And gLoadedMediaFiles(0) <> oVideoClip.FullPath Then
                ' The new media is set before the slot's previous occupant is unloaded, so the old
                ' file is still loaded while the switch happens.
                If Not Me.presentationMode.SetCurrentMedia(oVideoClip) Then
                    DisplayMediaNotLoadedMessage()
                End If

                ' An empty slot means nothing was loaded there, so there is nothing to unload.
                If gLoadedMediaFiles(0) <> "" Then
                    Me.presentationMode.UnloadMedia(gLoadedMediaFiles(0))
                End If
                gLoadedMediaFiles(0) = oVideoClip.FullPath
            ElseIf InStr(oVideoClip.FullPath, "_All29") <> 0 And gLoadedMediaFiles(1) <> oVideoClip.FullPath Then
                If Not Me.presentationMode.SetCurrentMedia(oVideoClip) Then
                    DisplayMediaNotLoadedMessage()
                End If
                If gLoadedMediaFiles(1) <> "" Then
                    Me.presentationMode.UnloadMedia(gLoadedMediaFiles(1))
                End If
                gLoadedMediaFiles(1) = oVideoClip.FullPath
            Else
                If Not presentationMode.SetCurrentMedia(oVideoClip) Then
                    DisplayMediaNotLoadedMessage()
                End If
            End If

            ' Closing the index form may fail; the exception is swallowed so playback still
            ' starts.
            Try
                If videoIndexForm IsNot Nothing Then
                    videoIndexForm.Close()
                End If
            Catch exError As Exception

            End Try


            ' Text sizing is recalculated only when the aspect width differs from the last one
            ' seen, and the new width is then remembered.
            If Me.prevAspectRatioWidth <> Me.CalroMex.VideoAspectRatioWidth Then
                SetTopBottomTextSize()
                Me.prevAspectRatioWidth = Me.CalroMex.VideoAspectRatioWidth
            End If

            ' A stored rate of 0.0 means no rate is kept, so the Play action's parameter is used
            ' instead.
            If Me._currentPlayRate <> 0.0 Then
                VideoPlay(Me._currentPlayRate)
            Else
                VideoPlay(gGetAction("Play").FuncParam)
            End If
            Me.Cursor = Cursors.Arrow
            ' Broadcast, network and All29 files stay loaded in their slots, so they are not
            ' unloaded here.
            If curMedia <> oVideoClip.FullPath And InStr(curMedia, "_TVBroadcast") = 0 And InStr(curMedia, "_Network") = 0 And InStr(curMedia, "_All29") = 0 And curMedia <> "" Then
                ' This runs after playback of the new media has started. An empty curMedia means
                ' nothing was playing before.
                Me.presentationMode.UnloadMedia(curMedia)
            End If

        Else
            ' The selected camera angle string is passed so the not-found message can name the
            ' angles that were requested.
            ShowVideoNotFound(oVideoClip.FullPath, GetSelectedPlayShots())
        End If
    End Sub

    ''' <summary>
    ''' Same sequence as PlayFileMediaAtEnd, but for a chunk media file and without the
    ''' gLoadedMediaFiles slots. Any non-empty curMedia that differs from the new path is unloaded,
    ''' whatever its name.
    ''' </summary>
    Private Sub PlayFileMediaAtEndChunks(ByVal curMedia As String, ByVal oMediaFile As Chunk.MediaFile)
        Dim videoIndexForm As Form = Nothing

        If IO.File.Exists(oMediaFile.FullPath) Then

            Models.SYRITRALogging.Debug("PlayFileMediaAtEndChunks: Start", Nothing)
            Models.SYRITRALogging.Debug("PlayFileMediaAtEndChunks: Checking for index file", Nothing)
            CheckForIndexFile(oMediaFile.FullPath, videoIndexForm)

            Me.Cursor = Cursors.WaitCursor
            Models.SYRITRALogging.Debug($"PlayFileMediaAtEndChunks: Setting current media {oMediaFile.FullPath}", Nothing)
            Dim successfullyLoaded = presentationMode.SetCurrentMedia(oMediaFile)
            Models.SYRITRALogging.Debug("PlayFileMediaAtEndChunks: Current media set", Nothing)
            ' A failed load only shows a message; playback and the unload below still run.
            If Not successfullyLoaded Then
                DisplayMediaNotLoadedMessage()
            End If

            Try
                If videoIndexForm IsNot Nothing Then
                    videoIndexForm.Close()
                End If
            Catch exError As Exception

            End Try

            Models.SYRITRALogging.Debug("PlayFileMediaAtEndChunks: Setting top/bottom text size", Nothing)
            If Me.prevAspectRatioWidth <> Me.CalroMex.VideoAspectRatioWidth Then
                SetTopBottomTextSize()
                Me.prevAspectRatioWidth = Me.CalroMex.VideoAspectRatioWidth
            End If

            Models.SYRITRALogging.Debug("PlayFileMediaAtEndChunks: Starting playback", Nothing)
            If Me._currentPlayRate <> 0.0 Then
                VideoPlay(Me._currentPlayRate)
            Else
                VideoPlay(gGetAction("Play").FuncParam)
            End If
            Me.Cursor = Cursors.Arrow

            ' PME-36 - Revised code to have the player unload the previous media properly
            If curMedia <> oMediaFile.FullPath And curMedia <> "" Then
                Models.SYRITRALogging.Debug($"PlayFileMediaAtEndChunks: Using presentation mode to unload media {curMedia}", Nothing)
                presentationMode.UnloadMedia(curMedia)
            End If

        Else
            ShowVideoNotFound(oMediaFile.FullPath, GetSelectedPlayShots())
        End If
        Models.SYRITRALogging.Debug("PlayFileMediaAtEndChunks: Complete", Nothing)
    End Sub

    ''' <summary>
    ''' Walks backward from currentChunkIndex toward 0 and returns the first chunk for which
    ''' GetPlayViewAndChunkDetails yields a media file, leaving currentChunkIndex on that chunk. If
    ''' none is found, currentChunkIndex is set to one past the start. For example, starting at 3
    ''' with no match, the loop ends at -1 and the index becomes 4.
    ''' </summary>
    Private Function GetPrevMediaFile(ByVal oVideoClip As VideoClip) As Chunk.MediaFile
        Dim prevChunk As Short = CShort(currentChunkIndex)
        Dim oMediaFile As Chunk.MediaFile = Nothing

        Do While currentChunkIndex >= 0
            Dim oChunk As Chunk = oVideoClip.collChunks(currentChunkIndex)
            oMediaFile = GetPlayViewAndChunkDetails(oVideoClip, currentChunkIndex)
            If oMediaFile IsNot Nothing Then
                Return oMediaFile
            End If
            currentChunkIndex -= 1
        Loop

        currentChunkIndex = prevChunk + 1

        Return Nothing
    End Function

    ''' <summary>
    ''' Builds angle codes for the selected thumbnails in a fixed order (Sideline, EndZone,
    ''' EndZone2, Truck, All29). With nothing selected the array is empty, and every missing angle
    ''' is then dropped by PeekPlayListItemAndQueue.
    ''' </summary>
    Private Function GetAnglePriority() As String()
        Dim cameraAnglePriority As List(Of String) = New List(Of String)

        If cameraAngleThumbs.GetCameraAngle(CameraSourceId.Sideline).IsSelected Then
            cameraAnglePriority.Add("0003")
        End If

        If cameraAngleThumbs.GetCameraAngle(CameraSourceId.EndZone).IsSelected Then
            cameraAnglePriority.Add("0004")
        End If

        If cameraAngleThumbs.GetCameraAngle(CameraSourceId.EndZone2).IsSelected Then
            cameraAnglePriority.Add("0006")
        End If

        If cameraAngleThumbs.GetCameraAngle(CameraSourceId.Truck).IsSelected Then
            cameraAnglePriority.Add("0001")
        End If

        If cameraAngleThumbs.GetCameraAngle(CameraSourceId.All29).IsSelected Then
            cameraAnglePriority.Add("0002")
        End If

        Return cameraAnglePriority.ToArray
    End Function

    Private Function GetSelectedPlayShots() As String

        Return cameraAngleThumbs.GetSelectedCameraAnglesString
    End Function

    ''' <summary>
    ''' An index past the end of the filtered list, or an empty list, does nothing.
    ''' </summary>
    Private Sub PeekPlayListItemAndQueue(ByVal mIndexNextPlay As Integer)
        If ucPlayList.FilteredPlays.Count > 0 Then
            If ucPlayList.FilteredPlays.Count - 1 >= mIndexNextPlay Then

                Dim play As Play = ucPlayList.FilteredPlays(mIndexNextPlay)

                For Each clip As VideoClip In play.VideoClips
                    ' Scoreboard sources have no video file, so an empty path for them does not
                    ' count as missing video.
                    If clip.FullPath = "" And clip.Source <> "CoachScoreboard" And clip.Source <> "Scoreboard" Then
                        play.IsVideoFound = False
                        Exit For
                    End If
                Next

                ' Plays with a zero PlayId or Season are skipped entirely.
                If Not (play.PlayId = 0 Or play.Season = 0) Then
                    Dim playNeedsDownloading As Boolean = False
                    ' Forcing this to False makes the finder search below run, unless a vendor
                    ' disk or MXF file is playing.
                    play.IsVideoFound = False

                    If Not play.IsVideoFound And Not Me.isPlayingVendorDisk And Not Me.isPlayingMXFFile Then
                        Try
                            Me.Cursor = Cursors.WaitCursor
                            ' A fresh finder shares the search setting of the control's own
                            ' finder. Any failure is ignored, and the cursor is restored in
                            ' Finally.
                            Dim videoFinder As VideoFinder = New VideoFinder(mediaCenterRequests, notifier)
                            With videoFinder
                                .findVideoForSearch = Me.videoFinder.findVideoForSearch
                                .FindVideoForPlay(play, "")
                            End With
                        Catch ex As Exception
                        Finally
                            Me.Cursor = Cursors.Arrow
                        End Try
                    End If

                    Dim cameraAnglePriority As String() = GetAnglePriority()

                    ' The loop iterates over a cloned array, so removing items from
                    ' play.VideoMissingAngles inside it is allowed.
                    Dim missingCameraAngles As String() = play.VideoMissingAngles.ToArray.Clone
                    Dim isSelectePriorityFound As Boolean = False

                    For Each missingVideoAngle In missingCameraAngles
                        For Each cameraAngle In cameraAnglePriority
                            ' if we find a match for the camera angle then keep the missing video angle
                            ' because it is still missing video
                            If Strings.Left(missingVideoAngle, 5) = "_" & cameraAngle Then
                                isSelectePriorityFound = True
                                Exit For
                            End If

                        Next

                        ' if we did not find a match then remove the missing angle from the missing video angles collection
                        If Not isSelectePriorityFound Then
                            play.VideoMissingAngles.Remove(missingVideoAngle)
                        Else
                            ' The flag is reset so the next missing angle starts unmatched.
                            isSelectePriorityFound = False
                        End If

                    Next

                    If play.VideoMissingAngles.Count > 0 Then
                        playNeedsDownloading = True
                    End If

                    If playNeedsDownloading Then
                        ' The download is queued only if the play is neither queued nor already
                        ' downloading. Files go to a "Cloud" folder under the full path of
                        ' gCloudVideoDownloadPath.
                        If Not CloudDownloadService.CloudDownloadServiceAPI.PlayIsQueued(play.PlayId) And Not videoFinder.IsPlayDownloading(play.PlayId) Then
                            CloudDownloadService.CloudDownloadServiceAPI.QueueDownload(gLeague, play.Season, play.SeasonType, play.Week, play.Gamekey, play.PlayId, IO.Path.Combine(IO.Path.GetFullPath(gCloudVideoDownloadPath), "Cloud"), play.VideoMissingAngles.ToArray)
                        End If

                        ' The list is cleared whether or not a download was queued.
                        play.VideoMissingAngles.Clear()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ignored while a file is playing or when no plays are selected; otherwise the delta is
    ''' forwarded to ChangeVideoClip with True.
    ''' </summary>
    Public Sub ChangeClip(ByVal DeltaIndex As Double)
        If Not _isPlayingFile Then
            If ucPlayList.SelectedPlays.Count <> 0 Then
                ChangeVideoClip(DeltaIndex, True)
            End If
        End If
    End Sub

End Class
End Namespace
