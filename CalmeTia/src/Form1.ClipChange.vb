' Steps playback through the video clips of the play selected in lvwPlays, one clip forward or
' back. When a play has no more clips, it moves the selection to the neighbouring play, or back to
' the first play when gLoopPlayback is set. The CalroMex MediaAtEnd and MediaAtStart events drive
' this stepping, depending on play direction, so clips run back to back. Each clip is loaded
' through mPresentationMode, which keeps at most one "_TVBroadcast" file held in
' gLoadedHDNetworkFile and unloads the previous file once the new one plays. Keys are turned into
' names such as "Ctrl+F5", matched to a device behavior, and the Form1 method that behavior names
' is run through reflection; menu handlers cover frame capture and options saved to User.config.
Imports JalnoTra
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports NFLPivot
Imports System.Data.OleDb
Imports System.Drawing.Drawing2D
Imports System.Web.HttpUtility


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' DeltaIndex 0 replays at the current index, 1 steps forward, -1 steps back; any other value
    ''' only runs the bottom-text refresh at the end. When bChangePlaysIfNeeded is set and the play
    ''' has no clip in that direction, only the lvwPlays selection is changed here.
    ''' </summary>
    Public Sub ChangeVideoClip(ByVal DeltaIndex As Double, ByVal bChangePlaysIfNeeded As Boolean)

        Dim curMedia As String
        ' Taken before anything is loaded, so the old file can still be unloaded after the new
        ' clip starts.
        curMedia = CalroMex.CurrentMedia
        Dim frmWait As Form = Nothing
        ResetZoomLevel()

        ' Requires a selected play; nothing is done when none is selected.
        If lvwPlays.SelectedItems.Count = 0 Then Exit Sub
        Dim objPlay As Play = DirectCast(lvwPlays.SelectedItems(0).Tag, Play)

        Dim oVideoClip As VideoClip


        ' DeltaIndex is a Double and is tested against exact values, so a value such as 0.5
        ' matches none of the branches.
        If DeltaIndex = 0 Then
            lblVideoNotFound.Visible = False
            lblVideoNotFoundPath.Visible = False
            ' curVideoClipIndex is left unchanged on this path; the clip comes from
            ' GetNextVideoClip, and a missing clip is reported with the stored path of the clip at
            ' the current index.
            oVideoClip = GetNextVideoClip(objPlay)
            If Not oVideoClip Is Nothing Then
                PlayFileMediaAtEnd(curMedia, oVideoClip)
            Else
                ShowVideoNotFound(objPlay.VideoClips(curVideoClipIndex).RelativePath, GetSelectedPlayShots)
            End If

        ElseIf DeltaIndex = 1 Then
            ' At the last clip (index Count - 1) the play is exhausted and control goes to the
            ' play-change branch below. For example, with 3 clips, index 1 moves to 2, but index 2
            ' falls through.
            If curVideoClipIndex <> objPlay.VideoClips.Count - 1 Then
                lblVideoNotFound.Visible = False
                lblVideoNotFoundPath.Visible = False

                ' The index is raised before GetNextVideoClip is called, so that call sees the new
                ' position.
                curVideoClipIndex = CShort(curVideoClipIndex + 1)


                oVideoClip = GetNextVideoClip(objPlay)
                If Not oVideoClip Is Nothing Then
                    Try

                        'Without this snippet, when the video is finished and auto-play is enabled, the topic does not update the bottom text
                        objPlay = DirectCast(lvwPlays.SelectedItems(0).Tag, Play)
                        ' An index past the end, or an empty selection, throws here, and the Catch
                        ' below swallows it, so the bottom text just keeps its old value.
                        Dim oNewVideoClip As VideoClip = objPlay.VideoClips(curVideoClipIndex)
                        lblBottomText.Text = oNewVideoClip.Annotations
                        mPresentationMode.SetBottomText(lblBottomText.Text)
                        lblBottomText.Refresh()

                    Catch oExcept As Exception
                        'Ignore
                    End Try

                    PlayFileMediaAtEnd(curMedia, oVideoClip)
                Else
                    ' The index was already advanced but no clip came back, so the next play in
                    ' the list is selected instead, if there is one.
                    If bChangePlaysIfNeeded Then
                        'We are at the end of this play, change the selected index and update the video player
                        If mIndexCurPlay < lvwPlays.Items.Count - 1 Then
                            lvwPlays.SelectedItems.Clear()
                            lvwPlays.Items(mIndexCurPlay + 1).Selected = True
                            lvwPlays.Items(mIndexCurPlay).EnsureVisible()
                            lvwPlays.Items(mIndexCurPlay).Focused = True
                        End If
                    End If
                End If
            Else
                If bChangePlaysIfNeeded Then
                    'We are at the end of this play, change the selected index and update the video player
                    If mIndexCurPlay < lvwPlays.Items.Count - 1 Then
                        lvwPlays.SelectedItems.Clear()
                        lvwPlays.Items(mIndexCurPlay + 1).Selected = True
                        lvwPlays.Items(mIndexCurPlay).EnsureVisible()
                        lvwPlays.Items(mIndexCurPlay).Focused = True
                    Else
                        ' Already on the last play and looping is on, so the selection wraps to
                        ' the first item.
                        If gLoopPlayback Then
                            lvwPlays.SelectedItems.Clear()
                            lvwPlays.Items(0).Selected = True
                            lvwPlays.Items(0).EnsureVisible()
                            lvwPlays.Items(0).Focused = True
                        End If
                    End If
                End If
            End If

        ElseIf DeltaIndex = -1 Then
            ' At index 0 there is no earlier clip in this play, so the Else branch moves to the
            ' previous play.
            If curVideoClipIndex <> 0 Then
                lblVideoNotFound.Visible = False
                lblVideoNotFoundPath.Visible = False

                curVideoClipIndex = CShort(curVideoClipIndex - 1)

                oVideoClip = GetPrevVideoClip(objPlay)
                If Not oVideoClip Is Nothing Then
                    ' In reverse play the clip is opened through PlayFileMediaAtStart, which also
                    ' fires a MediaAtStart event so the reverse chain continues. In forward play
                    ' the same steps as PlayFileMediaAtEnd are done inline.
                    If curPlayRate < 0 Then
                        PlayFileMediaAtStart(curMedia, oVideoClip)
                    Else
                        If File.Exists(oVideoClip.FullPath) Then
                            CheckForIndexFile(oVideoClip.FullPath, frmWait)

                            Cursor = Cursors.WaitCursor

                            Dim bSuccessfulSet As Boolean

                            'If we are loading an HD channel, dont want to unload just because this new clip is also HD, it would just reconnect
                            'And we like a nice smooth transtion. Make the switch behind the scenes
                            If InStr(oVideoClip.FullPath, "_TVBroadcast") <> 0 And gLoadedHDNetworkFile <> oVideoClip.FullPath Then
                                bSuccessfulSet = mPresentationMode.SetCurrentMedia(oVideoClip)
                                If Not bSuccessfulSet Then displayMediaNotLoadedMessage()

                                ' The broadcast file that was held before is unloaded only after
                                ' the new one is set, so the switch happens with the new media
                                ' already in place.
                                If gLoadedHDNetworkFile <> "" Then mPresentationMode.UnloadMedia(gLoadedHDNetworkFile)
                                gLoadedHDNetworkFile = oVideoClip.FullPath
                            Else
                                bSuccessfulSet = mPresentationMode.SetCurrentMedia(oVideoClip)
                                If Not bSuccessfulSet Then displayMediaNotLoadedMessage()
                            End If

                            Try
                                If Not frmWait Is Nothing Then
                                    frmWait.Close()
                                End If
                            Catch oExcept As Exception
                                'Ignore
                            End Try

                            ' The top and bottom text are resized only when the aspect-ratio width
                            ' of the new clip differs from the last one seen.
                            If mPrevAspectRatioWidth <> CalroMex.VideoAspectRatioWidth Then
                                SetTopBottomTextSize()
                                mPrevAspectRatioWidth = CalroMex.VideoAspectRatioWidth
                            End If

                            ' A rate of 0 (paused) is replaced by the parameter of the "Play"
                            ' action, so loading a clip always starts playback.
                            If curPlayRate <> 0 Then
                                VideoPlay(curPlayRate)
                            Else
                                VideoPlay(gGetAction("Play").FuncParam)
                            End If

                            Cursor = Cursors.Arrow

                            ' The previous file is unloaded only when it is a different path, is
                            ' not a "_TVBroadcast" file and is not empty, so broadcast files stay
                            ' loaded here.
                            If curMedia <> oVideoClip.FullPath And InStr(curMedia, "_TVBroadcast") = 0 And curMedia <> "" Then
                                mPresentationMode.UnloadMedia(curMedia)
                            End If
                        Else
                            ShowVideoNotFound(oVideoClip.FullPath, GetSelectedPlayShots)
                        End If
                    End If
                Else
                    If bChangePlaysIfNeeded Then
                        'We are at the end of this play, change the selected index and update the video player
                        Dim iindex As Int32 = lvwPlays.Items(mIndexCurPlay).Index
                        If iindex > 0 Then
                            If mIndexCurPlay > 0 Then
                                objPlay = DirectCast(lvwPlays.Items(mIndexCurPlay - 1).Tag, Play)
                                ' Records the last clip of the previous play. For example, a play
                                ' with 4 clips gives 3, so stepping back from the next play lands
                                ' on its final clip and not its first.
                                curVideoClipIndexOverride = CShort(objPlay.VideoClips.Count - 1)
                            End If

                            lvwPlays.SelectedItems.Clear()
                            lvwPlays.Items(iindex - 1).Selected = True
                            lvwPlays.Items(mIndexCurPlay).EnsureVisible()
                            lvwPlays.Items(mIndexCurPlay).Focused = True

                        End If
                    End If
                End If
            Else
                If bChangePlaysIfNeeded Then
                    'We are at the end of this play, change the selected index and update the video player
                    Dim iindex As Int32 = lvwPlays.Items(mIndexCurPlay).Index
                    If iindex > 0 Then
                        If mIndexCurPlay > 0 Then
                            objPlay = DirectCast(lvwPlays.Items(mIndexCurPlay - 1).Tag, Play)
                            curVideoClipIndexOverride = CShort(objPlay.VideoClips.Count - 1)
                        End If

                        lvwPlays.SelectedItems.Clear()
                        lvwPlays.Items(iindex - 1).Selected = True
                        lvwPlays.Items(mIndexCurPlay).EnsureVisible()
                        lvwPlays.Items(mIndexCurPlay).Focused = True
                    End If
                End If
            End If
        End If


        'Without this snippet, when the video is finished and auto-play is enabled, the topic does not update the bottom text
        Try
            ' Runs after every branch. Without a selection or with an index out of range it
            ' throws, and the exception is ignored.
            objPlay = DirectCast(lvwPlays.SelectedItems(0).Tag, Play)
            Dim oNewVideoClip As VideoClip = objPlay.VideoClips(curVideoClipIndex)
            lblBottomText.Text = oNewVideoClip.Annotations
            mPresentationMode.SetBottomText(lblBottomText.Text)

            'Select the playlist item that is represented by the current video clip
            If oNewVideoClip.PlaylistIndex <> -1 Then
                Dim iPlaylistIndex As Int32 = oNewVideoClip.PlaylistIndex
                lvwPlaylistItems.SelectedItems.Clear()
                lvwPlaylistItems.Items(iPlaylistIndex).Selected = True
                lvwPlaylistItems.Items(iPlaylistIndex).Focused = True
                lvwPlaylistItems.Items(iPlaylistIndex).EnsureVisible()
            End If
        Catch oExcept As Exception
            'Ignore
        End Try

    End Sub
    ''' <summary>
    ''' Ignored while a single file is playing (mPlayingFile). The compressed timeline tab uses the
    ''' list-based stepping; any other tab uses ChangeTreeVideoClip.
    ''' </summary>
    Public Sub ChangeClip(ByVal DeltaIndex As Double)
        If mPlayingFile Then Exit Sub
        If tabPlayViews.SelectedIndex = PlayView.vCompressed Then 'Timeline View
            If lvwPlays.SelectedItems.Count = 0 Then Exit Sub
            ChangeVideoClip(DeltaIndex, True)
        Else
            ChangeTreeVideoClip(DeltaIndex, True)
        End If
    End Sub

    Private Sub mnuFile_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_Exit.Click
        Me.Close()
        Windows.Forms.Application.Exit()
    End Sub

    ''' <summary>
    ''' If the clipboard option is checked, the frame is first copied to the clipboard. Then,
    ''' whenever media is loaded, the frame is saved as a BMP, converted to a JPEG with the same
    ''' name, and the BMP is removed.
    ''' </summary>
    Private Sub mnuTools_CaptureCurrentFrame_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCaptureCurrentFrame.Click
        Dim sFileName As String = ""
        Dim bmpCapture As Bitmap = Nothing
        Dim imgCapture As Image = Nothing


        Try
            Cursor = Cursors.WaitCursor

            If mnuCaptureToClipboard.Checked And CalroMex.CurrentMedia <> "" Then
                Try
                    CalroMex.CaptureCurrentFrameToClipboard()
                Catch oExcept As Exception
                    Cursor = Cursors.Arrow
                    NFLMessageBox.Messagebox.Show("Error capturing current frame to clipboard." & vbLf & vbLf & oExcept.Message, gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Error, oExcept)
                End Try
            End If

            ' Frames go into a folder named after gAppName under gCaptureFramePath, which is
            ' created on first use.
            Dim dirCaptureFrames As New DirectoryInfo(gCaptureFramePath & "\" & gAppName)
            If Not dirCaptureFrames.Exists Then Directory.CreateDirectory(dirCaptureFrames.FullName)


            ' The name is the media file name without extension plus a _yyyyMMdd_HHmmss timestamp,
            ' padded to two digits by Format$, so captures taken in different seconds do not
            ' collide.
            sFileName = System.IO.Path.Combine(dirCaptureFrames.FullName, System.IO.Path.GetFileNameWithoutExtension(CalroMex.CurrentMedia) & "_" & Now.Year & Format$(Now.Month, "00") & Format$(Now.Day, "00") & "_" & Format$(Now.Hour, "00") & Format$(Now.Minute, "00") & Format$(Now.Second, "00"))

            If CalroMex.CurrentMedia <> "" Then
                CalroMex.CaptureCurrentFrameToBMP(sFileName & ".bmp")
                bmpCapture = New Bitmap(sFileName & ".bmp")
                ' A full-size thumbnail gives a separate Image to save as JPEG, so the Bitmap can
                ' be disposed afterwards.
                imgCapture = bmpCapture.GetThumbnailImage( _
                                        bmpCapture.Width, _
                                        bmpCapture.Height, _
                                        Nothing, IntPtr.Zero)
                imgCapture.Save(sFileName & ".jpg", ImageFormat.Jpeg)
            End If

        Catch oExcept As Exception
            Cursor = Cursors.Arrow
            NFLMessageBox.Messagebox.Show("Error capturing current frame to disk." & vbLf & vbLf & "Error Details:" & oExcept.Message, gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Error, oExcept)
        Finally
            Cursor = Cursors.Arrow
        End Try

        ' A Bitmap built from a file keeps that file locked, so it is disposed before the BMP is
        ' deleted. If no media was loaded, the objects are Nothing and the exception is ignored.
        Try
            bmpCapture.Dispose()
            imgCapture.Dispose()
            File.Delete(sFileName & ".bmp")
        Catch oExcept As Exception
            'ignore
        End Try
    End Sub
    ''' <summary>
    ''' Flips the menu check, applies it to the player and saves it as "AccelerateH264" in
    ''' User.config; any failure is ignored.
    ''' </summary>
    Private Sub mnuAccelerateH264_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccelerateH264.Click
        Try
            mnuAccelerateH264.Checked = Not mnuAccelerateH264.Checked
            CalroMex.AccelerateH264VideoDecoding = mnuAccelerateH264.Checked
            InsertConfigValue("AccelerateH264", CStr(mnuAccelerateH264.Checked), "User.config", "")
        Catch oExcept As Exception
            'Ignore
        End Try
    End Sub
    ''' <summary>
    ''' Same toggle-apply-save pattern, for MPEG-2 decoding under "AccelerateMPEG2".
    ''' </summary>
    Private Sub mnuAccelerateMPEG2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccelerateMPEG2.Click
        Try
            mnuAccelerateMPEG2.Checked = Not mnuAccelerateMPEG2.Checked
            CalroMex.AccelerateMpeg2VideoDecoding = mnuAccelerateMPEG2.Checked
            InsertConfigValue("AccelerateMPEG2", CStr(mnuAccelerateMPEG2.Checked), "User.config", "")
        Catch oExcept As Exception
            'Ignore
        End Try
    End Sub
    ''' <summary>
    ''' The setting is saved as "MaintainAspectRatio". Turning it off also sets TopSize and
    ''' BottomSize to a fixed 21.
    ''' </summary>
    Private Sub mnuVideo_MaintainAspectRatio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMaintainAspectRatio.Click
        mnuMaintainAspectRatio.Checked = Not mnuMaintainAspectRatio.Checked
        CalroMex.MaintainVideoAspectRatio = mnuMaintainAspectRatio.Checked
        InsertConfigValue("MaintainAspectRatio", CStr(mnuMaintainAspectRatio.Checked), "User.config", "")

        If mnuMaintainAspectRatio.Checked = False Then
            CalroMex.TopSize = 21
            CalroMex.BottomSize = 21
        End If
    End Sub
    ''' <summary>
    ''' Clears gTopBottomSizeSet so the text area size counts as not yet set after the toggle.
    ''' </summary>
    Private Sub mnuVideo_DisplayTopText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDisplayTopText.Click
        mnuDisplayTopText.Checked = Not mnuDisplayTopText.Checked
        gTopBottomSizeSet = False
        InsertConfigValue("DisplayTopText", CStr(mnuDisplayTopText.Checked), "User.config", "")
    End Sub
    Private Sub mnuVideo_DisplayBottomText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDisplayBottomText.Click
        mnuDisplayBottomText.Checked = Not mnuDisplayBottomText.Checked
        gTopBottomSizeSet = False
        InsertConfigValue("DisplayBottomText", CStr(mnuDisplayBottomText.Checked), "User.config", "")
    End Sub
    ''' <summary>
    ''' Loads a clip for reverse play. It mirrors PlayFileMediaAtEnd but uses
    ''' SetCurrentMediaAndPosition and nudges Position so the player raises MediaAtStart.
    ''' </summary>
    Private Sub PlayFileMediaAtStart(ByVal curMedia As String, ByVal oVideoClip As VideoClip)
        Dim frmWait As Form = Nothing

        If File.Exists(oVideoClip.FullPath) Then
            ' frmWait is passed by reference and is closed below only if CheckForIndexFile opened
            ' it.
            CheckForIndexFile(oVideoClip.FullPath, frmWait)

            Cursor = Cursors.WaitCursor

            Dim bSuccessfulSet As Boolean

            'If we are loading an HD channel, dont want to unload just because this new clip is also HD, it would just reconnect
            'And we like a nice smooth transtion. Make the switch behind the scenes
            If InStr(oVideoClip.FullPath, "_TVBroadcast") <> 0 And gLoadedHDNetworkFile <> oVideoClip.FullPath Then
                bSuccessfulSet = mPresentationMode.SetCurrentMediaAndPosition(oVideoClip, -1)
                If Not bSuccessfulSet Then displayMediaNotLoadedMessage()

                If gLoadedHDNetworkFile <> "" Then mPresentationMode.UnloadMedia(gLoadedHDNetworkFile)
                gLoadedHDNetworkFile = oVideoClip.FullPath
            Else
                bSuccessfulSet = mPresentationMode.SetCurrentMediaAndPosition(oVideoClip, -1)
                If Not bSuccessfulSet Then displayMediaNotLoadedMessage()
            End If

            Try
                If Not frmWait Is Nothing Then
                    frmWait.Close()
                End If
            Catch oExcept As Exception
                'Ignore
            End Try

            If mPrevAspectRatioWidth <> CalroMex.VideoAspectRatioWidth Then
                SetTopBottomTextSize()
                mPrevAspectRatioWidth = CalroMex.VideoAspectRatioWidth
            End If

            'When playing BACK to back clips, call Position setter so we get a MediaAtStart Event fired
            'Decrementing the position by 1 will cause the player to only decode one frame
            'This will signal the presentation mode that a new clip has been opened
            CalroMex.Position -= 1

            ' Only reached with a negative curPlayRate, so unlike PlayFileMediaAtEnd it needs no
            ' fallback for a rate of 0.
            VideoPlay(curPlayRate)
            Cursor = Cursors.Arrow

            If curMedia <> oVideoClip.FullPath And InStr(curMedia, "_TVBroadcast") = 0 And curMedia <> "" Then
                mPresentationMode.UnloadMedia(curMedia)
            End If
        Else
            ' A clip whose file does not exist is reported by path, and the current media stays
            ' loaded.
            ShowVideoNotFound(oVideoClip.FullPath, GetSelectedPlayShots)
        End If
    End Sub
    ''' <summary>
    ''' Only reverse play (negative rate) chains to the previous clip. Hitting the start while
    ''' playing forward does nothing, and single-file playback is skipped.
    ''' </summary>
    Private Sub CalroMex_MediaAtStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles CalroMex.MediaAtStart
        If mPlayingFile Then Exit Sub
        If curPlayRate < 0 Then
            If tabPlayViews.SelectedIndex = PlayView.vCompressed Then
                ChangeVideoClip(-1, mnuAutoPlay.Checked)
            Else
                ChangeTreeVideoClip(-1, mnuAutoPlay.Checked)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads a clip and starts playback, keeping the broadcast file tracking and the unloading of
    ''' the previous file consistent with the reverse path.
    ''' </summary>
    Private Sub PlayFileMediaAtEnd(ByVal curMedia As String, ByVal oVideoClip As VideoClip)
        Dim frmWait As Form = Nothing

        If File.Exists(oVideoClip.FullPath) Then
            CheckForIndexFile(oVideoClip.FullPath, frmWait)

            Cursor = Cursors.WaitCursor

            Dim bSuccessfulSet As Boolean

            'If we are loading an HD channel, dont want to unload just because this new clip is also HD, it would just reconnect
            'And we like a nice smooth transtion. Make the switch behind the scenes
            If InStr(oVideoClip.FullPath, "_TVBroadcast") <> 0 And gLoadedHDNetworkFile <> oVideoClip.FullPath Then
                bSuccessfulSet = mPresentationMode.SetCurrentMedia(oVideoClip)
                If Not bSuccessfulSet Then displayMediaNotLoadedMessage()
                If gLoadedHDNetworkFile <> "" Then mPresentationMode.UnloadMedia(gLoadedHDNetworkFile)
                gLoadedHDNetworkFile = oVideoClip.FullPath
            Else
                bSuccessfulSet = mPresentationMode.SetCurrentMedia(oVideoClip)
                If Not bSuccessfulSet Then displayMediaNotLoadedMessage()
            End If


            Try
                If Not frmWait Is Nothing Then
                    frmWait.Close()
                End If
            Catch oExcept As Exception
                'Ignore
            End Try

            If mPrevAspectRatioWidth <> CalroMex.VideoAspectRatioWidth Then
                SetTopBottomTextSize()
                mPrevAspectRatioWidth = CalroMex.VideoAspectRatioWidth
            End If

            If curPlayRate <> 0 Then
                VideoPlay(curPlayRate)
            Else
                VideoPlay(gGetAction("Play").FuncParam)
            End If
            Cursor = Cursors.Arrow

            If curMedia <> oVideoClip.FullPath And InStr(curMedia, "_TVBroadcast") = 0 And curMedia <> "" Then
                mPresentationMode.UnloadMedia(curMedia)
            End If
        Else
            ShowVideoNotFound(oVideoClip.FullPath, GetSelectedPlayShots)
        End If
    End Sub
    ''' <summary>
    ''' In single-file mode the end either restarts at position 0 at rate 1 (when looping) or stops
    ''' there; otherwise it advances one clip, changing plays only when auto-play is checked.
    ''' </summary>
    Private Sub CalroMex_MediaAtEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles CalroMex.MediaAtEnd
        If mPlayingFile Then
            If gLoopPlayback Then
                CalroMex.Position = 0
                VideoPlay(1)
            End If
            Exit Sub
        End If
        If tabPlayViews.SelectedIndex = PlayView.vCompressed Then
            ChangeVideoClip(1, mnuAutoPlay.Checked)
        Else
            ChangeTreeVideoClip(1, mnuAutoPlay.Checked)
        End If
    End Sub
    ''' <summary>
    ''' Left click zooms in and right click zooms out, with the level kept between 1 and 5. Nothing
    ''' happens during telestration, a training video or tablet mode.
    ''' </summary>
    Private Sub CalroMex_MouseButtonDown(ByVal sender As Object, ByVal e As AxCalroMex._ICalroMexAxEvents_MouseButtonDownEvent) Handles CalroMex.MouseButtonDown
        Try
            If gAppState = eAppState.Telestration Then Exit Sub
            If gAppState = eAppState.TrainingVideo Then Exit Sub
            If gTabletMode Then Exit Sub 'Do not allow right-click zoom in tablet mode

            If e.mkflags = Global.CalroMex.MouseKeys.mkLeftButton Then
                ' The click is scaled from the control size to the video's preferred display size.
                ' For example, x 320 in a 640-wide control with a preferred width of 1280 gives
                ' 640.
                Dim x As Integer = CInt((e.x * CalroMex.VideoPreferredDisplayWidth) / e.width)
                Dim y As Integer = CInt((e.y * CalroMex.VideoPreferredDisplayHeight) / e.height)
                If curZoomLevel < 5 Then curZoomLevel += 1
                mPresentationMode.Zoom(curZoomLevel, x, y)
            ElseIf e.mkflags = Global.CalroMex.MouseKeys.mkRightButton Then
                Dim x As Integer = CInt((e.x * CalroMex.VideoPreferredDisplayWidth) / e.width)
                Dim y As Integer = CInt((e.y * CalroMex.VideoPreferredDisplayHeight) / e.height)
                If curZoomLevel > 1 Then curZoomLevel -= 1
                mPresentationMode.Zoom(curZoomLevel, x, y)
            End If
        Catch oExcept As Exception
            'Ignore
        End Try
    End Sub
    ''' <summary>
    ''' Finds the button's behavior on the named device, first without a rate (NaN) and then for the
    ''' current play rate. It then returns the button on the device selected in mRemoteType that
    ''' fires the same behavior, or Nothing at any missing step.
    ''' </summary>
    Private Function GetSoftRemoteButton(ByVal DeviceInterfaceName As String, ByVal ButtonName As String, ByVal BtnEvent As String) As InterfaceDevice.Button
        'Find the sequence of events assigned to the button, and it's behavior
        Dim oInterfaceDevice As InterfaceDevice = gGetInterfaceDevice(DeviceInterfaceName)

        'The keyboard will always have the complete list of keys and assigned actions
        Dim oInterfaceButton As InterfaceDevice.Button = oInterfaceDevice.GetButton(ButtonName)
        If oInterfaceButton Is Nothing Then Return Nothing

        'Try to get a behavior with no parameter
        Dim oBehavior As InterfaceDevice.Behavior = oInterfaceButton.GetBehavior(BtnEvent, Double.NaN)

        'Try to get a behavior with the same rate as the current play rate
        If oBehavior Is Nothing Then oBehavior = oInterfaceButton.GetBehavior(BtnEvent, CalroMex.PlayRate)

        If oBehavior Is Nothing Then Return Nothing

        'Find the button that fires the behavior in the remote control interface selected by the user
        oInterfaceDevice = gGetInterfaceDevice(mRemoteType)
        If oInterfaceDevice Is Nothing Then Return Nothing

        oInterfaceButton = oInterfaceDevice.GetButtonByBehavior(oBehavior)
        If Not oInterfaceButton Is Nothing Then
            Return oInterfaceButton
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' The behavior lookup here matches GetSoftRemoteButton. A FuncParam of 0 calls the
    ''' parameterless method named by the action; any other value calls its overload taking one
    ''' Double. Any lookup or invoke failure is swallowed.
    ''' </summary>
    Private Sub PerformAction(ByVal DeviceInterfaceName As String, ByVal ButtonName As String, ByVal BtnEvent As String)
        Try
            Dim oMethodParams() As Object = New Object() {Nothing}

            'Find the sequence of events assigned to the button, and it's behavior
            Dim oInterfaceDevice As InterfaceDevice = gGetInterfaceDevice(DeviceInterfaceName)

            'The keyboard will always have the complete list of keys and assigned actions
            Dim oInterfaceButton As InterfaceDevice.Button = oInterfaceDevice.GetButton(ButtonName)
            If oInterfaceButton Is Nothing Then Exit Sub

            'Try to get a behavior with no parameter
            Dim oBehavior As InterfaceDevice.Behavior = oInterfaceButton.GetBehavior(BtnEvent, Double.NaN)

            'Try to get a behavior with the same rate as the current play rate
            If oBehavior Is Nothing Then oBehavior = oInterfaceButton.GetBehavior(BtnEvent, CalroMex.PlayRate)

            If oBehavior Is Nothing Then Exit Sub

            Dim oFuncInfo As MethodInfo

            If oBehavior.action.FuncParam = 0 Then
                oMethodParams = Nothing
                ' Type.GetMethod with only a name searches public methods, so the action's method
                ' must be public on Form1.
                oFuncInfo = GetType(Form1).GetMethod(oBehavior.action.FuncName)
            Else
                oMethodParams(0) = oBehavior.action.FuncParam
                oFuncInfo = GetType(Form1).GetMethod(oBehavior.action.FuncName, New Type() {GetType(Double)})
            End If

            oFuncInfo.Invoke(Me, oMethodParams)
        Catch oExcept As Exception
            'Ignore
        End Try
    End Sub

    ''' <summary>
    ''' Handles keys for the form and mFrmThumbstick. F10 is suppressed. Keys only act while
    ''' TabControl1 is collapsed, and a second press of the same key within the system double-click
    ''' time is sent to ProcessKeyDoubleDown.
    ''' </summary>
    Private Sub Form1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown, mFrmThumbstick.KeyDown
        If e.KeyCode = Keys.F10 Then
            e.Handled = True
            e.SuppressKeyPress = True
        End If

        'Ignore arrow keys if we are in a grid on the Media Details tab
        If e.KeyCode = Keys.Escape And Strings.Left(Me.ActiveControl.Name, 6) = "txtcol" Or Me.ActiveControl.Name = "MediaItemName" Or Me.ActiveControl.Name = "MediaItemDescription" Then Exit Sub
        If TabControl1.Width > mTabWidthCollapsed Then Exit Sub

        If e.Control And e.KeyCode = Keys.F Then
            txtMenuFind.PerformClick()
            txtMenuFind.Focus()
        End If

        ' mPrevKeyCode stays set until KeyUp, so auto-repeat KeyDown events for a held key are
        ' dropped here.
        If e.KeyCode = mPrevKeyCode Then
            Exit Sub
        End If

        ' Ticks are 100-nanosecond units and DoubleClickTime is in milliseconds, so the time is
        ' multiplied by 10000. For example, 500 ms gives 5,000,000 ticks.
        If mPrevKey = e.KeyCode And DateTime.Now.Ticks - mPrevTickCount <= (SystemInformation.DoubleClickTime * 10000) Then
            mPrevKey = Keys.None
            mPrevTickCount = 0
            ProcessKeyDoubleDown(e)
        Else
            mPrevKey = e.KeyCode
            mPrevTickCount = DateTime.Now.Ticks
            ProcessKeyDown(e)
            ' The time is stamped again after ProcessKeyDown, so a slow action does not use up the
            ' double-press window.
            mPrevTickCount = DateTime.Now.Ticks
        End If
    End Sub
    Private Sub Form1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp, mFrmThumbstick.KeyUp
        If e.KeyCode = Keys.F10 Then
            e.Handled = True
            e.SuppressKeyPress = True
        End If

        'Ignore arrow keys if we are in a grid on the Media Details tab
        If e.KeyCode = Keys.Escape And Strings.Left(Me.ActiveControl.Name, 6) = "txtcol" Or Me.ActiveControl.Name = "MediaItemName" Or Me.ActiveControl.Name = "MediaItemDescription" Then Exit Sub
        If TabControl1.Width > mTabWidthCollapsed Then Exit Sub

        ' ProcessKeyUp clears mPrevKeyCode, which lets the next press of the same key through.
        ProcessKeyUp(e)
    End Sub

    ''' <summary>
    ''' The key name gets a prefix only when exactly one of Shift, Ctrl or Alt is held. A
    ''' combination such as Ctrl+Shift matches none of the tests and is sent as the plain key name.
    ''' </summary>
    Private Sub ProcessKeyDown(ByVal e As KeyEventArgs)
        If e.KeyCode = mPrevKeyCode Then Exit Sub

        mPrevKeyCode = e.KeyCode

        If Control.ModifierKeys = Keys.Shift Then
            PerformAction("Keyboard", "Shift+" & e.KeyCode.ToString, "Down")
        ElseIf Control.ModifierKeys = Keys.Control Then
            PerformAction("Keyboard", "Ctrl+" & e.KeyCode.ToString, "Down")
        ElseIf Control.ModifierKeys = Keys.Alt Then
            PerformAction("Keyboard", "Alt+" & e.KeyCode.ToString, "Down")
        Else
            PerformAction("Keyboard", e.KeyCode.ToString, "Down")
        End If
    End Sub
    ''' <summary>
    ''' Clears the held-key marker first, then sends the "Up" event with the same naming rules as
    ''' ProcessKeyDown.
    ''' </summary>
    Private Sub ProcessKeyUp(ByVal e As KeyEventArgs)
        mPrevKeyCode = Keys.None

        If Control.ModifierKeys = Keys.Shift Then
            PerformAction("Keyboard", "Shift+" & e.KeyCode.ToString, "Up")
        ElseIf Control.ModifierKeys = Keys.Control Then
            PerformAction("Keyboard", "Ctrl+" & e.KeyCode.ToString, "Up")
        ElseIf Control.ModifierKeys = Keys.Alt Then
            PerformAction("Keyboard", "Alt+" & e.KeyCode.ToString, "Up")
        Else
            PerformAction("Keyboard", e.KeyCode.ToString, "Up")
        End If
    End Sub

End Class
