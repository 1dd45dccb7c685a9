' Drives what the play viewer shows. It steps backward through a play's video clips and forward
' through a clip's chunks until a playable item turns up, and it builds the caption text above and
' below the video. It sizes those caption bands from the full-screen monitor's shape, handles zoom
' and telestration resets, and keeps one position mark per play. The search functions read and
' move index fields shared with the rest of the partial class, so callers set those indexes first.
' Host notifications go out as events.
Imports System.ServiceModel
Imports NFL.PowerPoint
Imports SYRITRA.Telestration
Imports NFLEncryption

Imports CalmeTia.DAL
Imports CalmeTia.Models
Imports CalmeTia.Helper
Imports CalmeTia.HttpServers
Imports CalmeTia.Interface
Imports NLog

Imports CalmeTia.HttpServers.AutopilotAPI
Namespace UserControls
    Partial Public Class PlaySelectorControl
        Inherits UserControl
        Implements ISubscriber

#Region "Private Member Variables"

        ''' <summary>
        ''' Maps a play's PlayId to the player position captured by AddMark; at most one mark per
        ''' play because AddMark replaces any earlier entry.
        ''' </summary>
        Dim markHashTable As Hashtable

#End Region

#Region "Events"

        ''' <summary>
        ''' A value of 1 means unzoomed; ResetZoomLevel only calls Zoom when the level differs from
        ''' 1.
        ''' </summary>
        Private curZoomLevel As Double
#End Region

        Private shuttleProPauseMode As Boolean

        ''' <summary>
        ''' Walks currentVideoClipIndex down toward 0, trying only clips whose camera-angle
        ''' thumbnail is selected, and returns the first clip found for that angle's view, leaving
        ''' the index on it. If none is found the index ends at startIndex + 1, e.g. a start of 3
        ''' leaves 4. The index must fit in a Short or the CShort conversion throws.
        ''' </summary>
        Private Function GetPrevVideoClip(play As Play) As VideoClip
            Dim startIndex As Short = CShort(currentVideoClipIndex)
            Dim prevClip As VideoClip = Nothing
            While currentVideoClipIndex >= 0
                Dim oVideoClip As VideoClip = play.VideoClips(currentVideoClipIndex)
                Dim cameraAngle As CameraAngleThumbnail = cameraAngleThumbs.GetCameraAngle(oVideoClip.Source)
                If cameraAngle IsNot Nothing AndAlso cameraAngle.IsSelected Then
                    Select Case cameraAngle.CameraSource.CameraSourceId
                        Case CameraSourceId.Scoreboard
                            prevClip = GetPlayViewDetails(play, "CoachScoreboard", -1)
                        Case CameraSourceId.Sideline
                            prevClip = GetPlayViewDetails(play, "CoachSideline", -1)
                        Case CameraSourceId.EndZone
                            prevClip = GetPlayViewDetails(play, "CoachEndzone", -1)
                        Case CameraSourceId.EndZone2
                            prevClip = GetPlayViewDetails(play, "CoachEndzone2", -1)
                        Case CameraSourceId.Truck
                            prevClip = GetPlayViewDetails(play, "Network", -1)
                        Case CameraSourceId.All29
                            prevClip = GetPlayViewDetails(play, "All29", -1)
                        ' Camera sources not listed here fall back to the generic clip lookup.
                        Case Else
                            prevClip = GetVideoClipDetails(play)
                    End Select
                    ' The highlight moves to each selected angle tried, before it is known whether
                    ' that angle produced a clip.
                    ClearCurrentCameraAngleHighlight()
                    currentCameraAngle = cameraAngle.CameraSource
                    SetCurrentCameraAngleHighlight()
                End If
                If prevClip IsNot Nothing Then
                    Return prevClip
                End If
                currentVideoClipIndex -= 1
            End While
            currentVideoClipIndex = startIndex + 1
            Return Nothing
        End Function

        ''' <summary>
        ''' Forward counterpart for chunks: scans from currentChunkIndex, clamped up to 0, and
        ''' returns the first chunk that yields a media file, leaving the index on it. On failure
        ''' the index becomes startIndex - 1, taken before the clamp, so a start of -1 with no match
        ''' ends at -2.
        ''' </summary>
        Private Function GetNextMediaFile(oVideoClip As VideoClip) As Chunk.MediaFile
            Dim startIndex As Short = CShort(currentChunkIndex)
            Dim mediaFile As Chunk.MediaFile = Nothing
            If currentChunkIndex < 0 Then
                currentChunkIndex = 0
            End If
            While currentChunkIndex <= oVideoClip.collChunks.Count - 1
                Dim oChunk = oVideoClip.collChunks(currentChunkIndex)
                mediaFile = GetPlayViewAndChunkDetails(oVideoClip, CShort(currentChunkIndex))
                If mediaFile IsNot Nothing Then
                    Return mediaFile
                End If
                currentChunkIndex += 1
            End While
            currentChunkIndex = startIndex - 1
            Return Nothing
        End Function

        ''' <summary>
        ''' On vendor discs the label shows only the play description, set thread-safely. Otherwise
        ''' a display text is placed before the description, and the same top text and the clip
        ''' annotations are mirrored to the presentation view.
        ''' </summary>
        Private Sub SetTopAndBottomText()
            Dim bottomText As String
            If isPlayingVendorDisk Then
                lblPlayDesc.SetTextThreadSafe(_currentPlay.PlayDescription)
            Else
                Dim displayText As String
                ' A Gamekey or PlayId of 0 or -1 outside MXF playback is treated as having no real
                ' play identity, so the clip's relative path is shown instead. And/Or do not
                ' short-circuit, so every test is evaluated.
                If Not isPlayingMXFFile And (_currentPlay.Gamekey = 0 Or _currentPlay.PlayId = 0 Or _currentPlay.Gamekey = -1 Or _currentPlay.PlayId = -1) Then
                    displayText = currentVideoClip?.RelativePath
                Else
                    displayText = _currentPlay.PlayDisplayText
                End If
                ' In VB a Nothing string compares equal to "", so a missing clip path falls
                ' through to the description-only branch.
                If displayText <> "" Then
                    lblPlayDesc.Text = displayText & "   " & _currentPlay.PlayDescription
                Else
                    lblPlayDesc.Text = _currentPlay.PlayDescription
                End If
            End If
            presentationMode.SetTopText(lblPlayDesc.Text)
            bottomText = ""
            Try
                ' With no current clip this yields Nothing; any exception leaves the bottom text
                ' empty.
                bottomText = currentVideoClip?.Annotations
            Catch ex As Exception
            End Try
            rlblBottomText.SetTextThreadSafe(bottomText)
            presentationMode.SetBottomText(bottomText)
        End Sub

        ''' <summary>
        ''' Acts only while a downloaded play is pending, and clears it at the end so this runs once
        ''' per download.
        ''' </summary>
        Friend Sub CheckVideoFinder()
            If videoFinder.mXMLDownloadPlay IsNot Nothing Then
                Me.Cursor = Cursors.Arrow
                videoFinder.findVideoForSearch = True
                If Plays.Count > 0 And CalroMex.CurrentMedia = "" Then
                    Plays.IndexOf(ucPlayList.SelectedPlays(0))
                End If
                videoFinder.mXMLDownloadPlay = Nothing
            End If
        End Sub

        ''' <summary>
        ''' Covers the player with the cloud download status control at the same size and position,
        ''' then clears the loaded media.
        ''' </summary>
        Private Sub ShowVideoDownloadingControl(sSource As String, sViewNotFound As String, numDownloading As Short)
            ctrlCloudDownloadStatus.ResetProgress(5)
            ctrlCloudDownloadStatus.Size = CalroMex.Size
            ctrlCloudDownloadStatus.Location = CalroMex.Location
            ctrlCloudDownloadStatus.BringToFront()
            ctrlCloudDownloadStatus.SetLabelText("Connecting to Cloud...")
            ctrlCloudDownloadStatus.Show()
            ' ClearMedia is marshalled to the player's thread when needed, and the early Return
            ' keeps it from running a second time.
            If CalroMex.InvokeRequired Then
                CalroMex.Invoke(Sub()
                                          Try
                                              CalroMex.ClearMedia()
                                          Catch ex As Exception
                                              logger.Error(ex)
                                          End Try
                                      End Sub)
                Return
            End If
            Try
                CalroMex.ClearMedia()
            Catch ex As Exception
                logger.Error(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Exceptions are swallowed, so an angle with no matching thumbnail leaves the highlight
        ''' unchanged instead of failing.
        ''' </summary>
        Private Sub SetCurrentCameraAngleHighlight()
            Try
                If currentCameraAngle IsNot Nothing Then
                    cameraAngleThumbs.GetCameraAngle(currentCameraAngle.CameraSourceId).CameraSourceControl.Highlighted = True
                End If
            Catch ex As Exception
            End Try
        End Sub

        Private Sub ClearCurrentCameraAngleHighlight()
            Try
                If currentCameraAngle IsNot Nothing Then
                    cameraAngleThumbs.GetCameraAngle(currentCameraAngle.CameraSourceId).CameraSourceControl.Highlighted = False
                End If
            Catch ex As Exception
            End Try
        End Sub

        Private Sub UpdateStatus(message As String)
            RaiseEvent StatusChanged(Me, New CameraAngleChangedEventArgs(message))
        End Sub

        ''' <summary>
        ''' After each play change, an empty RemoteCommand is raised as well.
        ''' </summary>
        Private Sub UpdatePlay(play As Play, playIndex As Integer, playCount As Integer)
            RaiseEvent PlayChanged(Me, New PlayChangedEventArgs(play, playIndex, playCount))
            UpdateCommand("")
        End Sub

        Private Sub UpdateCommand(message As String)
            RaiseEvent RemoteCommand(Me, message)
        End Sub

        Private Sub ResetZoomLevel()
            If curZoomLevel <> 1 Then
                curZoomLevel = 1
                ' 320, 240 is the midpoint of the 640 by 480 frame assumed in
                ' SetTopBottomTextSize.
                presentationMode.Zoom(1, 320, 240)
            End If
            ' Telestration is cleared only in the telestration and training-video states; the
            ' ShuttlePro pause flag is reset in every case.
            If [Global].gAppState = [Global].eAppState.Telestration Or [Global].gAppState = [Global].eAppState.TrainingVideo Then
                ClearTelestration()
            End If
            shuttleProPauseMode = False
        End Sub

        ''' <summary>
        ''' Clears the drawing both on the presentation view and locally, detaches the player
        ''' overlay with an empty rectangle and null handle, then repaints.
        ''' </summary>
        Private Sub ClearTelestration()
            presentationMode.ClearTelestration()
            CalroMex.SetOverlay(0, 0, 0, 0, IntPtr.Zero)
            telestration.Clear()
            CalroMex.Refresh()
        End Sub

        ''' <summary>
        ''' Computes the caption band heights once per application run, guarded by a global flag.
        ''' With aspect kept, a 1280x1024 monitor (ratio 1.25 &lt; 640/480) letterboxes the 4:3
        ''' picture to 960 high, so dTop = 32, dBottom = 992 and each band is 32. A 1920x1080
        ''' monitor is pillarboxed with no spare height, so both bands clamp to the 21-pixel
        ''' minimum.
        ''' </summary>
        Private Sub SetTopBottomTextSize()
            Try
                If [Global].gTopBottomSizeSet Then
                    Return
                End If
                Dim dAspect, dTop, dBottom, dLeft As Double
                Dim topSize, bottomSize As Integer
                If Not _maintainAspectRatio Then
                    bottomSize = 21
                    topSize = 21
                Else
                    Dim videoHeight As Double = 480
                    ' An out-of-range monitor index throws here; the exception is swallowed and
                    ' the flag stays unset, so the next call retries.
                    Dim screenWidth As Double = Screen.AllScreens(CInt(CalroMex.FullScreenMonitor)).Bounds.Width
                    Dim screenHeight As Double = Screen.AllScreens(CInt(CalroMex.FullScreenMonitor)).Bounds.Height
                    dAspect = 640 / videoHeight
                    If screenWidth / screenHeight > dAspect Then
                        dTop = 0
                        dBottom = screenHeight
                        dLeft = 0.5 * (screenWidth - screenHeight * dAspect)
                    Else
                        dLeft = 0
                        dTop = 0.5 * (screenHeight - screenWidth / dAspect)
                        dBottom = screenHeight - dTop
                    End If
                    ' Bottom gets half the spare height and top the remainder, so any rounding
                    ' difference lands on top; CInt rounds 32.5 to 32, leaving 33 for top.
                    bottomSize = CInt((screenHeight - (dBottom - dTop)) / 2)
                    topSize = CInt(screenHeight - (dBottom - dTop) - bottomSize)
                    If bottomSize < 21 Then
                        bottomSize = 21
                    End If
                    If topSize < 21 Then
                        topSize = 21
                    End If
                End If
                ' Hidden text forces a band to 0 even after the 21-pixel minimum.
                If Not _displayTopText Then
                    topSize = 0
                End If
                If Not _displayBottomText Then
                    bottomSize = 0
                End If
                CalroMex.TopSize = CUInt(topSize)
                CalroMex.BottomSize = CUInt(bottomSize)
                presentationMode.SetTopBottomTextSize()
                ' Set only after the sizes are applied, so a failure above allows a later retry.
                [Global].gTopBottomSizeSet = True
            Catch ex As Exception
            End Try
        End Sub

        Public Sub Clear()
            If [Global].gAppState = [Global].eAppState.Telestration Or [Global].gAppState = [Global].eAppState.TrainingVideo Then
                ClearTelestration()
            End If
        End Sub

        Public Sub AddMark()
            If CurrentPlay IsNot Nothing Then
                Dim oPlay As Play = CurrentPlay
                If markHashTable.ContainsKey(oPlay.PlayId) Then
                    markHashTable.Remove(oPlay.PlayId)
                End If
                ' The stored value is the player position at the moment of marking, keyed by
                ' PlayId.
                markHashTable.Add(oPlay.PlayId, CalroMex.Position)
            End If
        End Sub

        Public Sub RemoveMark()
            If CurrentPlay IsNot Nothing Then
                Dim oPlay As Play = CurrentPlay
                ' Hashtable.Remove does nothing when the key is absent, so removing a missing mark
                ' is harmless.
                markHashTable.Remove(oPlay.PlayId)
            End If
        End Sub

        ''' <summary>
        ''' Without a mark for the current play it restarts from the first clip, otherwise it seeks
        ''' to the stored position. In both cases it starts playback if the player is paused
        ''' (PlayRate 0).
        ''' </summary>
        Public Sub JumpToMark()
            Dim oPlay As Play = CurrentPlay
            If Not markHashTable.Contains(oPlay.PlayId) Then
                ChangeVideoClip(0, False)
            Else
                CalroMex.Position = CInt(markHashTable(oPlay.PlayId))
            End If
            If CalroMex.PlayRate = 0 Then
                VideoPlay([Global].gGetAction("Play").FuncParam)
            End If
        End Sub

    End Class
End Namespace
