' Drives the main window's playback, tag jumps, channel switching and menu handling. Most paths
' end in PlayMedia, which loads a file if needed, seeks by seconds or frame, then sets the play
' rate. A channel change pauses playback, stops capture, shows a bundled blank video and starts
' capture on the new channel. Selecting a recording leaves live mode, binds its game and plays,
' and fills missing tag mark-in frames from stored timecodes. List-view menus dispatch by item
' index, and the handlers share mCurrentRecording, mLiveMode and mFeedMonitorEnabled.
Imports System.Configuration
Imports System.Threading
Imports AxCalroMex
Imports GarnoNex.util
Imports SelveTec
Imports System.IO
Imports System.Security.Permissions
Imports VideoTagAPI
Imports System.Linq
Imports System.Drawing.drawing2d
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Net.Mail
Imports System.Web.Services.Protocols
Imports VideoTagCore

Partial Public Class Main
    Inherits System.Windows.Forms.Form

    Friend WithEvents lvSYRITRASubMenu As System.Windows.Forms.ListView

    ''' <summary>
    ''' Set only in PlayMedia, and only when it actually changes the player's rate, so it holds the
    ''' last rate applied rather than the last one requested.
    ''' </summary>
    Dim mLastPlayRate As Double

    ''' <summary>
    ''' Keeps the recording that was live when PlayRecording switched out of live mode, so the live
    ''' recording is still referenced after mCurrentRecording is replaced.
    ''' </summary>
    Private mLiveRecording As RecordingsClass.Recording

    ''' <summary>
    ''' Cleared by both channel-change handlers and by PlayRecording. Set by PlayMedia when a file
    ''' fails to open, alongside restarting mTimerCapture.
    ''' </summary>
    Private mFeedMonitorEnabled As Boolean
    ''' <summary>
    ''' Stamped with Now on every accepted channel change. In the shown code it is read only by the
    ''' IPTV debug print in PlayMedia.
    ''' </summary>
    Private mLastChannelChangeTime As Date
    ''' <summary>
    ''' PlayMedia matches this name against CalroMex.CurrentMedia to block rate changes while the
    ''' placeholder video is loaded.
    ''' </summary>
    Const mBlankVideoFileName As String = "BlankVideo.mpg"

    ''' <summary>
    ''' Copies the tag form's index before loading, so mCurrentTagIndex matches the tag shown on
    ''' screen.
    ''' </summary>
    Private Sub LoadSelectedTag(ByVal oTag As TagsClass.Tag) Handles mFrmTags.TagSelected
        mCurrentTagIndex = mFrmTags.CurrentTagIndex
        LoadTag(oTag)
    End Sub

    ''' <summary>
    ''' Seeks to a tag's mark-in, shows a caption overlay and starts playback at normal speed. Any
    ''' failure in that sequence goes to a single warning dialog.
    ''' </summary>
    Private Sub LoadTag(ByVal oTag As TagsClass.Tag)
        Try
            If Not oTag Is Nothing Then

                ' Tags created without a frame number carry a timecode tick count. This block
                ' computes the frame once and persists it, so later loads skip the conversion.
                If oTag.MarkIn <= 0 AndAlso oTag.SmpteTimecodeTicks > 0 Then
                    Try
                        ' Sets MarkIn using timecode that was stored when Tag was created
                        If oTag.SmpteTimecodeTicks > 0 Then
                            oTag.MarkIn = CalculateFrame(mCurrentRecording, CalroMex.FrameRate, New TimeSpan(oTag.SmpteTimecodeTicks))
                            ' If the timecode still yields no positive frame, the presentation
                            ' timestamp is converted instead. This applies only when that
                            ' timestamp is positive.
                            If oTag.MarkIn <= 0 AndAlso oTag.PresentationTimestamp > 0 Then
                                oTag.MarkIn = CalroMex.PresentationTimeStampToFrameNumber(oTag.PresentationTimestamp)
                            End If
                        End If
                        ' Saves the recordings file so the computed MarkIn survives a restart. The
                        ' save happens even when the calculation left MarkIn unchanged.
                        mRecordings.SaveXMLFile()

                    Catch ex As Exception
                        ' Conversion errors are only logged, and the tag is still loaded at
                        ' whatever MarkIn it holds.
                        Console.WriteLine(ex)
                    End Try
                End If

                CalroMex.Position = oTag.MarkIn
                ' Builds a caption such as "Touchdown / Replay 1 Q2 08:15". The play part is added
                ' only when a replay name exists and the tag's PlayID matches one of
                ' gPlayUpdater.PrevPlays.
                Dim strMsg As String = oTag.Name
                If Not String.IsNullOrEmpty(oTag.ReplayName) Then
                    strMsg = strMsg & " / " & oTag.ReplayName
                    If oTag.PlayID > 0 Then
                        Dim oPlay As Play = gPlayUpdater.PrevPlays.FirstOrDefault(Function(p) p.PlayID = oTag.PlayID)
                        If oPlay IsNot Nothing Then
                            strMsg &= " Q" & oPlay.Quarter & " " & oPlay.StartTime
                        End If
                    End If
                End If

                ' The caption is drawn at (5, 760) and shown for 3000 ms. PlayMedia(1) then
                ' resumes playback from the new position.
                SetOverlay(OverlayID.TagName, strMsg, New Font("Calibri", 20, FontStyle.Bold), "Gold", 5, 760, Nothing, 3000, True)
                PlayMedia(1)
            End If
        Catch ex As Exception
            MsgBox("Error loading Tag" & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "SYRITRA Vision DVR")
        End Try

    End Sub

    ''' <summary>
    ''' Comparison for List.Sort. It orders tags by PlayID, then by TimeOfDay within the same play.
    ''' For example, (PlayID 3, 10:05) sorts before (3, 10:07), and both sort before (4, 09:00).
    ''' </summary>
    Private Shared Function sortTags(ByVal x As TagsClass.Tag, ByVal y As TagsClass.Tag) As Integer
        Dim c As Integer
        c = x.PlayID.CompareTo(y.PlayID)
        If c = 0 Then
            c = x.TimeOfDay.CompareTo(y.TimeOfDay)
        End If
        Return c
    End Function

    Private Sub SaveXML() Handles mFrmTags.SaveXML
        mRecordings.SaveXMLFile()
    End Sub

    ''' <summary>
    ''' Maps keys on release: arrows and F1, F2 and F8 resume at rate 1, while F3, F5 and F6 pause
    ''' with rate 0. F4 and F7 match but do nothing.
    ''' </summary>
    Private Sub Main_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyUp
        Select Case e.KeyCode
            Case Keys.Right, Keys.Left
                ' Left and Right are left to text boxes so the caret can move. Everywhere else the
                ' key is swallowed and playback resumes.
                If ActiveControl.GetType.ToString <> "System.Windows.Forms.TextBox" Then
                    e.Handled = True
                    e.SuppressKeyPress = True
                    PlayMedia(1)
                End If
            Case Keys.F1
                PlayMedia(1)
            Case Keys.F2
                PlayMedia(1)
            Case Keys.F3
                PlayMedia(0)
            Case Keys.F4
            Case Keys.F5
                PlayMedia(0)
            Case Keys.F6
                PlayMedia(0)
            Case Keys.F7
            Case Keys.F8
                PlayMedia(1)
        End Select
    End Sub

    Private Sub PlaysThread()
    End Sub

    ''' <summary>
    ''' Refreshes play-by-play data for the current game, but only in live mode. When called off the
    ''' UI thread, the slow loads run on that thread first, and then the method re-enters itself on
    ''' the UI thread to update the form.
    ''' </summary>
    Private Sub UpdatePlays(Optional ByVal bThreadless As Boolean = False) Handles mFrmPlaySelect.RefreshClicked
        If Not mCurrentRecording Is Nothing AndAlso Not mCurrentRecording.Game Is Nothing And mLiveMode Then
            If Me.InvokeRequired Then
                gPlayUpdater.RunUpdatePlays()
                gGSIS.LoadPlays(mCurrentRecording.Game)
                ' The UI-thread re-entry passes False, so LoadPlays is not repeated after it just
                ' ran on the background thread.
                Me.Invoke(New MethodInvoker(Sub() UpdatePlays(False)))
            Else
                ' A direct UI-thread call with bThreadless True loads plays inline. With False it
                ' only refreshes the form from data already loaded.
                If bThreadless Then gGSIS.LoadPlays(mCurrentRecording.Game)
                mFrmPlaySelect.SelectedRecording = mCurrentRecording
                ' The form state reflects whether the most recent LoadPlays succeeded, as reported
                ' by gGSIS.
                If gGSIS.LastPlaysUpdateSuccessful Then
                    mFrmPlaySelect.UpdateFormState(StateValues.Found)
                Else
                    mFrmPlaySelect.UpdateFormState(StateValues.NotFound)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Fills in Duration and EndDateTime for recordings that are not being captured and lack either
    ''' value. Each recording's file is opened briefly to read its length.
    ''' </summary>
    Private Sub UpdateRecordings()
        Try
            Dim activeRecordings() As ActiveRecording = mSelveTec.ActiveRecordings
            Dim bFound As Boolean = False

            For Each oRecording As RecordingsClass.Recording In mRecordings.Recordings

                For Each ar As ActiveRecording In activeRecordings
                    ' A recording whose file is still being captured is skipped, because its
                    ' length is still growing.
                    If ar.FileName = oRecording.CaptureFilePath Then
                        bFound = True
                        Exit For
                    End If
                Next
                If bFound Then
                    ' bFound is shared across the outer loop, so it must be reset here. Otherwise
                    ' the next recording would also be treated as active.
                    bFound = False
                ElseIf oRecording.Duration = 0 Or (String.IsNullOrEmpty(oRecording.EndDateTime)) Then
                    ' AndAlso keeps unindexed files from being loaded, since loading one without
                    ' an index can take a long time.
                    If CalroMex.MediaHasIndex(oRecording.CaptureFilePath) AndAlso CalroMex.SetCurrentMedia(oRecording.CaptureFilePath, 0, -1) Then
                        oRecording.Duration = CalroMex.Duration
                        ' The end time is the start time plus the player's drop-frame SMPTE
                        ' duration converted to seconds.
                        oRecording.EndDateTime = DateAdd(DateInterval.Second, GetSecondsFromSMPTE(CalroMex.DurationSMPTEDrop), CDate(oRecording.StartDateTime)).ToString
                        Try
                            Dim fi As New FileInfo(oRecording.CaptureFilePath)
                            ' If the file's last write time is more than 30 s from the computed
                            ' end, the file time wins. Duration is then stored in frames, for
                            ' example 3600 s at 29.97 fps gives 107892 frames.
                            If Math.Abs(DateDiff(DateInterval.Second, fi.LastWriteTime, Date.Parse(oRecording.EndDateTime))) > 30 Then
                                oRecording.EndDateTime = fi.LastWriteTime.ToString
                                oRecording.Duration = DateDiff(DateInterval.Second, CDate(oRecording.StartDateTime), CDate(oRecording.EndDateTime)) * CalroMex.FrameRate
                            End If
                        Catch ex As Exception
                        End Try
                        ' The media is unloaded after each probe, so probing does not leave the
                        ' file open.
                        CalroMex.UnloadMedia(oRecording.CaptureFilePath)
                    End If
                End If
            Next
        Catch ex As Exception
            Console.WriteLine(ex)
        End Try
    End Sub

    ''' <summary>
    ''' PositionSeconds takes precedence over Position, and a value of 0 for either means "don't
    ''' seek". An empty Path keeps the current media, so PlayMedia(0) alone just pauses.
    ''' </summary>
    Private Sub PlayMedia(ByVal PlayRate As Double, Optional ByVal Path As String = "", Optional ByVal Position As Integer = 0, Optional ByVal PositionSeconds As Double = 0)
        Try
            ' With IPTV input and no active capture, mSelveTec is set to Nothing. Callers such as
            ' ChangeChannel then treat capture as inactive.
            If Not mSelveTec Is Nothing AndAlso mSelveTec.ActiveRecordings.Length = 0 Then
                If gConfiguration.InputSource.ToLower = InputSource.IPTV.ToString.ToLower Then
                    Debug.Print("gConfiguration.FeedMonitorEnabled=" & gConfiguration.FeedMonitorEnabled & "---mFeedMonitorEnabled=" & CStr(mFeedMonitorEnabled) & "---gConfiguration.LastRefreshTime=" & gConfiguration.LastRefreshTime.ToString & "---mLastChannelChangeTime=" & mLastChannelChangeTime.ToString)
                    mSelveTec = Nothing
                End If
            End If

            If Not String.IsNullOrEmpty(Path) Then
                ' A new file is loaded only when it differs from the current one. This avoids
                ' reloading, and the zoom reset, on every call with the same path.
                If CalroMex.CurrentMedia <> Path Then
                    CalroMex.ClearMedia()
                    ' If the open fails, the method stops before seeking or changing rate. It
                    ' re-arms the feed monitor and the capture timer so the live feed can recover.
                    If CalroMex.SetCurrentMedia(Path, 0, -1) = False Then
                        Threading.Thread.Sleep(100)
                        mFeedMonitorEnabled = True
                        mTimerCapture.Start()
                        Exit Sub
                    Else
                        CalroMex.OverlayEnabled = False
                    End If
                    ResetZoomLevel()
                End If
            End If

            If PositionSeconds <> 0 Then
                CalroMex.PositionSeconds = PositionSeconds
            ElseIf Position <> 0 Then
                CalroMex.Position = Position
            End If

            ' The rate is applied only when it differs from the current one, and never while the
            ' blank placeholder video is loaded.
            If PlayRate <> CalroMex.PlayRate And Not CalroMex.CurrentMedia.Contains(mBlankVideoFileName) Then
                mLastPlayRate = PlayRate
                CalroMex.Play(PlayRate)
                TogglePlayButton()
            End If

            'Should only need to call this once when video is first started, not sure if minimal performance hit over time calling this repeatedly.
            If Not mLiveMode Then
                Cursor = Cursors.Arrow
            End If
        Catch ex As Exception

            Console.WriteLine(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Any rate other than exactly 1 shows the play image, including fast or slow playback. Only
    ''' rate 1 shows the pause image.
    ''' </summary>
    Private Sub TogglePlayButton()
        If CalroMex.PlayRate = 1 Then
            btnPlay.Image = imgLstBig.Images(1)
            ToolTip1.SetToolTip(btnPlay, "Pause the video")
        Else
            btnPlay.Image = imgLstBig.Images(0)
            ToolTip1.SetToolTip(btnPlay, "Play the video")
        End If
    End Sub

    ''' <summary>
    ''' Returning focus to the main menu list hides both submenus, so no stale submenu remains open.
    ''' </summary>
    Private Sub lvSettings_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvSettings.GotFocus
        If lvSYRITRASubMenu.Visible Then lvSYRITRASubMenu.Visible = False
        If lvHelpSubMenu.Visible Then lvHelpSubMenu.Visible = False
    End Sub

    ''' <summary>
    ''' Enter in the main list runs the same dispatch as MenuAction does for any other trigger.
    ''' </summary>
    Private Sub lvSettings_KeyPress(sender As Object, E As KeyPressEventArgs) Handles lvSettings.KeyPress
        If E.KeyChar = ChrW(Keys.Return) Then
            MenuAction()
        End If
    End Sub

    Private Sub lvSYRITRASubMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lvSYRITRASubMenu.Click
        With lvSYRITRASubMenu
            ' Indices must match the item order of lvSYRITRASubMenu, the same order used by the
            ' key handler and MenuAction.
            Select Case .SelectedItems.Item(0).Index
                Case 0    ' Change Game ID
                    ShowGameSelect()
                Case 1    ' Recordings
                    ShowPlaySelect()
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Only Enter acts here. A zero selection count is treated as False, so nothing happens when no
    ''' item is selected.
    ''' </summary>
    Private Sub lvSYRITRASubMenu_KeyPress(sender As Object, E As KeyPressEventArgs) Handles lvSYRITRASubMenu.KeyPress
        If E.KeyChar = ChrW(Keys.Return) Then
            If lvSYRITRASubMenu.SelectedItems.Count Then
                Select Case lvSYRITRASubMenu.SelectedItems.Item(0).Index
                    Case 0    ' Change Game ID
                        ShowGameSelect()
                    Case 1    ' Recordings
                        ShowPlaySelect()
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' The submenu hides itself as soon as it loses focus, which makes it behave like a popup.
    ''' </summary>
    Private Sub lvSYRITRASubMenu_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvSYRITRASubMenu.LostFocus
        lvSYRITRASubMenu.Visible = False
    End Sub

    ''' <summary>
    ''' Re-tunes only when the channel actually changes, when not in live mode, or when no capture
    ''' is running. Otherwise it just restores the cursor.
    ''' </summary>
    Private Sub ChangeChannel(ByVal ch As ChannelsClass.Channel) Handles mFrmChannels.ChannelSelected
        Try
            ' The channel form is closed only when it is the top-most window, which avoids closing
            ' it while another dialog is in front.
            If mFrmChannels Is TopMostWindow() Then mFrmChannels.Close()
            Cursor = Cursors.WaitCursor
            Refresh()

            If ((mChannels.LastChannelViewed Is Nothing OrElse mChannels.LastChannelViewed.Position <> ch.Position) Or Not mLiveMode) Or (mSelveTec Is Nothing OrElse mSelveTec.ActiveRecordings.Length = 0) Then
                'If changing the channel or not tuned to live feed in live mode
                mFeedMonitorEnabled = False
                ' The order matters: pause, stamp the change time, stop capture, show the blank
                ' video, then start capture. Capture restarts only if StopCapture reports success.
                PlayMedia(0)
                mLastChannelChangeTime = Now
                Me.Text = "SYRITRA Vision DVR"
                If StopCapture(False) Then
                    SetBlankVideo()
                    StartCapture(ch, Nothing)
                End If
            Else
                Cursor = Cursors.Arrow
            End If
        Catch ex As Exception
            Console.WriteLine(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The tuner version of ChangeChannel. It treats the channel as different when any of Physical,
    ''' Major or Minor differs, and passes True to StopCapture.
    ''' </summary>
    Private Sub ChangeChannelTuner(ByVal ch As ChannelsClassTuner.ChannelTuner) Handles mFrmChannelsTuner.ChannelSelected
        Try
            If mFrmChannelsTuner Is TopMostWindow() Then mFrmChannelsTuner.Close()
            Cursor = Cursors.WaitCursor
            Refresh()

            If ((mChannelsTuner.LastChannelViewed Is Nothing OrElse (Not mChannelsTuner.LastChannelViewed.Physical = ch.Physical Or Not mChannelsTuner.LastChannelViewed.Major = ch.Major Or Not mChannelsTuner.LastChannelViewed.Minor = ch.Minor)) Or Not mLiveMode) Or (mSelveTec Is Nothing OrElse mSelveTec.ActiveRecordings.Length = 0) Then
                'If changing the channel or not tuned to live feed in live mode
                mFeedMonitorEnabled = False
                PlayMedia(0)
                mLastChannelChangeTime = Now
                Me.Text = "SYRITRA Vision DVR"
                If StopCapture(True) Then
                    SetBlankVideo()
                    StartCapture(Nothing, ch)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes the bundled blank video next to the per-user app data folder on first use, then loads
    ''' it paused. It fills the player while capture restarts.
    ''' </summary>
    Private Sub SetBlankVideo()
        Dim BlankVideoPath As String = String.Format("{0}\{1}", Directory.GetParent(Application.UserAppDataPath).ToString, mBlankVideoFileName)
        If IO.File.Exists(BlankVideoPath) = False Then
            Dim oFileStream As New FileStream(BlankVideoPath, FileMode.Create)
            ' Write the Data from the Resource File into the physical file 
            oFileStream.Write(My.Resources.BlankVideo, 0, My.Resources.BlankVideo.Length)
            oFileStream.Close()
        End If
        ' Rate 0 together with the file name blocks any later rate change in PlayMedia until real
        ' media replaces it.
        PlayMedia(0, BlankVideoPath)
    End Sub

    ''' <summary>
    ''' Returns the channel next to _Ch in the given direction, wrapping around at either end. A
    ''' Nothing _Ch returns the last channel viewed.
    ''' </summary>
    Private Function GetChannel(ByVal _Ch As ChannelsClass.Channel, ByVal _Direction As ChannelDirection) As ChannelsClass.Channel
        Dim oChannelSelected As ChannelsClass.Channel
        Dim oChannel As ChannelsClass.Channel = Nothing

        If _Ch Is Nothing Then
            oChannelSelected = mChannels.LastChannelViewed
            Return oChannelSelected
        End If

        If _Direction = ChannelDirection.Up Then
            For i As Integer = 0 To mChannels.Channels.Count - 1
                oChannel = mChannels.Channels(i)
                ' Positions such as "5-1" become 5.1 for numeric comparison. Going up, the first
                ' channel in list order above the current value wins, so this yields the next
                ' higher channel only if Channels is kept in ascending order.
                If Val(oChannel.Position.Replace("-", ".")) > Val(_Ch.Position.Replace("-", ".")) Then
                    oChannelSelected = oChannel
                    Return oChannelSelected
                End If
            Next
            ' No higher channel was found, so the result wraps to the first channel. The list must
            ' be non-empty here.
            oChannelSelected = mChannels.Channels(0)
        Else
            For i As Integer = mChannels.Channels.Count - 1 To 0 Step -1
                oChannel = mChannels.Channels(i)
                If Val(oChannel.Position.Replace("-", ".")) < Val(_Ch.Position.Replace("-", ".")) Then
                    oChannelSelected = oChannel
                    Return oChannelSelected
                End If
            Next
            ' No lower channel was found, so the result wraps to the last channel.
            oChannelSelected = mChannels.Channels(mChannels.Channels.Count - 1)
        End If
        Return oChannelSelected
    End Function

    ''' <summary>
    ''' Switches from live viewing to a chosen recording. It loads the recording, binds its game and
    ''' plays data, and computes mark-in frames for tags that have only timecodes.
    ''' </summary>
    Private Sub PlayRecording(ByVal rec As RecordingsClass.Recording) Handles mFrmRecordings.RecordingSelected
        Try
            If Not CalroMex.MediaHasIndex(rec.CaptureFilePath) Then
                ' An unindexed recording needs confirmation. The default button is No, and
                ' declining exits before any state changes.
                If MsgBox("The selected recording does not have an index. If you choose to load this recording it could take a considerable amount of time for an index to get generated." & vbCrLf & vbCrLf & "Are you sure you want to load this recording?", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, "SYRITRA Vision DVR") = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If

            Cursor = Cursors.WaitCursor

            If mLiveMode Then
                mLiveRecording = mCurrentRecording
            End If
            ' The capture timer and feed monitor are stopped before leaving live mode, so they
            ' cannot reload the live feed over the recording.
            mTimerCapture.Stop()
            mFeedMonitorEnabled = False
            ToggleLiveMode(False)
            mCurrentRecording = rec
            ' -1 means no tag is selected in the new recording.
            mCurrentTagIndex = -1
            If Not rec.Game Is Nothing AndAlso rec.Game.GameKey <> 0 Then
                lblGame.Text = "Game: " & String.Format("{0} @ {1}", rec.Game.VisitorClubCode, rec.Game.HomeClubCode)
                lblGame.Tag = rec.Game
                If gSendTags Then
                    TagAPI.LoadGameKey(rec.Game.GameKey)
                    If Not gPlayUpdater Is Nothing Then CurrentGame = mCurrentRecording.Game
                End If
                gGSIS.LoadPlays(rec.Game)
            Else
                lblGame.Text = ""
                lblGame.Tag = Nothing
            End If

            UpdateCaption()

            ' Playback starts before the tag loop, so CalroMex.FrameRate is read with this
            ' recording loaded.
            PlayMedia(1, rec.CaptureFilePath)
            If Not mCurrentRecording.Tags Is Nothing Then
                For Each oTag As TagsClass.Tag In mCurrentRecording.Tags
                    If oTag.MarkIn <= 0 AndAlso oTag.SmpteTimecodeTicks > 0 Then
                        Try
                            ' Sets MarkIn using timecode that was stored when Tag was created
                            oTag.MarkIn = CalculateFrame(mCurrentRecording, CalroMex.FrameRate, New TimeSpan(oTag.SmpteTimecodeTicks))
                        Catch ex As Exception
                            Console.WriteLine(ex)
                        End Try
                    End If
                Next
            End If
        Catch ex As Exception
            util.MessageBox("Unable to play recording" & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical, "SYRITRA Vision DVR", True)
        End Try
    End Sub

    ''' <summary>
    ''' Seeks to a play by its offset from the recording start, minus a configured lead-in. For
    ''' example, a start of 13:00:00, a play at 13:10:30 and a buffer of 5 give 625 s.
    ''' </summary>
    Private Sub GoToPlay(ByVal p As Play) Handles mFrmPlaySelect.PlaySelected
        If Not mCurrentRecording Is Nothing Then
            Dim seconds As Long
            seconds = DateDiff(DateInterval.Second, CDate(mCurrentRecording.StartDateTime), CDate(p.TimeOfDayLocal))
            ' A play at or before the recording start has no footage, so the user is told instead
            ' of seeking.
            If seconds > 0 Then
                PlayMedia(1, , , Convert.ToDouble(seconds) - gConfiguration.PlayByPlayBuffer)
            Else
                util.MessageBox("No recording exists for this play", MsgBoxStyle.Exclamation, "SYRITRA Vision DVR", True)
            End If
        Else
            util.MessageBox("No recording selected", MsgBoxStyle.Exclamation, "SYRITRA Vision DVR", True)
        End If
    End Sub

    ''' <summary>
    ''' Opens the game picker modally and applies the chosen game to the current recording.
    ''' mCurrentRecording must be set, because its Game is read before the dialog opens.
    ''' </summary>
    Private Sub ShowGameSelect()
        If Not mFrmGameSelect.Visible Then
            lvSYRITRASubMenu.Visible = False
            mFrmGameSelect.SelectedGame = mCurrentRecording.Game
            ' Main_Deactivate is attached only while the modal dialog is open and is detached
            ' right after it closes.
            mFrmGameSelect.SubscribeToActivate(AddressOf Main_Deactivate)
            mFrmGameSelect.ShowDialog(Me)
            mFrmGameSelect.UnsubscribeToActivate(AddressOf Main_Deactivate)
            Dim SelectedGame As Game = mFrmGameSelect.SelectedGame
            ' Warns before replacing a game that already has tags. Answering No exits before the
            ' recording is changed or saved.
            If Not mCurrentRecording Is Nothing AndAlso Not mCurrentRecording.Game Is Nothing AndAlso SelectedGame.GameKey <> mCurrentRecording.Game.GameKey AndAlso Not mCurrentRecording.Tags Is Nothing AndAlso mCurrentRecording.Tags.Count > 0 Then
                If MsgBoxResult.No = MsgBox("Warning. Existing game has tags, you should delete tags before changing games." & vbCrLf & vbCrLf & "Do you still want to change the selected game?", MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.YesNo, "Game Change Warning") Then
                    Exit Sub
                End If
            End If
            mCurrentRecording.Game = mFrmGameSelect.SelectedGame
            If Not mCurrentRecording.Game Is Nothing Then
                ' The description is formed as "visitor @ home" club codes. It is shown on the
                ' label and persisted with the recording.
                mCurrentRecording.ProgramDescription = String.Format("{0} @ {1}", mCurrentRecording.Game.VisitorClubCode, mCurrentRecording.Game.HomeClubCode)
                lblGame.Text = "Game: " & mCurrentRecording.ProgramDescription
                lblGame.Tag = mCurrentRecording.Game
                If gSendTags Then
                    TagAPI.LoadGameKey(mCurrentRecording.Game.GameKey)
                End If
                CurrentGame = mCurrentRecording.Game
            Else
                lblGame.Text = ""
                lblGame.Tag = Nothing
            End If
            UpdateCaption()
            mRecordings.SaveXMLFile()
        End If
    End Sub

    ''' <summary>
    ''' Sets the start-time label and window title. Live mode shows call letters or the start time
    ''' with "(Live TV)", while recordings add position, time, duration, description and sometimes
    ''' the storage path.
    ''' </summary>
    Private Sub UpdateCaption()
        If Not mCurrentRecording Is Nothing Then
            With mCurrentRecording
                lblStartTime.Text = CDate(.StartDateTime).ToString("hh:mm:ss tt")
                If mLiveMode Then
                    If .CallLetters <> "" Then
                        Me.Text = String.Format("{0} {1} {2}", "SYRITRA Vision DVR -", .CallLetters, "(Live TV)")
                    Else
                        Me.Text = String.Format("{0} {1} {2}", "SYRITRA Vision DVR -", .StartDateTime, "(Live TV)")
                    End If
                Else
                    If .CallLetters <> "" Then
                        Me.Text = String.Format("{0} {1} {2} - {3} ({4}) ({5})", "SYRITRA Vision DVR -", .CallLetters, .Position, CDate(.StartDateTime).ToString("hh:mm tt"), FormatTimeString(.DurationSeconds), "DVR Recording")
                    Else
                        Me.Text = String.Format("{0} {1} ({2}) ({3})", "SYRITRA Vision DVR -", .StartDateTime, FormatTimeString(.DurationSeconds), "DVR Recording")
                    End If
                    Me.Text = Me.Text & String.Format(" {0}", .ProgramDescription)
                    ' The DVR path is appended only when its root is not a local logical drive,
                    ' for example a network share.
                    If Not Directory.GetLogicalDrives().Contains(Directory.GetDirectoryRoot(.DVR_Path)) Then
                        Me.Text = Me.Text & String.Format(" - {0}", .DVR_Path)
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' In live mode without a game, the game picker is shown first. The method re-enters only if a
    ''' game was then chosen, so cancelling does not loop.
    ''' </summary>
    Private Sub ShowPlaySelect()
        If mCurrentRecording.Game Is Nothing And mLiveMode Then
            ShowGameSelect()
            If Not mCurrentRecording.Game Is Nothing Then
                ShowPlaySelect()
            End If
        Else
            ' The play form is opened only when not already visible, and it gets the current
            ' recording and mode before being shown modally.
            If Not mFrmPlaySelect.Visible Then
                lvSYRITRASubMenu.Visible = False
                mFrmPlaySelect.SelectedRecording = mCurrentRecording
                mFrmPlaySelect.mLiveMode = mLiveMode
                mFrmPlaySelect.SubscribeToActivate(AddressOf Main_Deactivate)
                mFrmPlaySelect.ShowDialog(Me)
                mFrmPlaySelect.UnsubscribeToActivate(AddressOf Main_Deactivate)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The single dispatcher for Enter and other triggers. It does nothing until initialized or
    ''' while in full screen. Open submenus take priority over the main list, and gray main items
    ''' count as disabled.
    ''' </summary>
    Private Sub MenuAction()
        If mInitialized AndAlso Not CalroMex.FullScreen Then
            If lvSYRITRASubMenu.Visible And lvSYRITRASubMenu.SelectedItems.Count > 0 Then

                Select Case lvSYRITRASubMenu.SelectedItems(0).Index
                    Case 0    ' Change Game ID
                        ShowGameSelect()
                    Case 1    ' Recordings
                        ShowPlaySelect()
                End Select
            ElseIf lvHelpSubMenu.Visible And lvHelpSubMenu.SelectedItems.Count > 0 Then

                Select Case lvHelpSubMenu.SelectedItems(0).Index
                    Case 0    ' UserGuide
                        ShowUserGuide()
                    Case 1    ' TechnicalGuide
                        ShowTechnicalGuide()
                End Select
            ElseIf lvSettings.SelectedItems.Count > 0 AndAlso lvSettings.SelectedItems(0).ForeColor <> Color.Gray Then

                Select Case lvSettings.SelectedItems(0).Index
                    Case 0  ' Channel Guide
                        ShowChannelGuide()
                    Case 1  ' SYRITRA Menu
                        ' The SYRITRA menu opens only in live mode or when the current recording
                        ' has a game.
                        If mLiveMode OrElse Not (mCurrentRecording Is Nothing OrElse mCurrentRecording.Game Is Nothing) Then ToggleGameMenu()
                    Case 2  ' Recordings
                        ShowRecordings()
                    Case 3  ' Settings
                        ShowSettings()
                    Case 4  ' Full Screen
                        ToggleFullScreen()
                    Case 5  ' Back to TV
                        BackToTV()
                    Case 6  ' Tags
                        ShowTags()
                    Case 7  ' Help
                        ToggleHelpMenu()
                    Case 8  ' Exit
                        Me.Close()
                End Select
            End If
        End If
    End Sub

    Private Sub lvHelpSubMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lvHelpSubMenu.Click
        With lvHelpSubMenu
            Select Case .SelectedItems.Item(0).Index
                Case 0    ' UserGuide
                    ShowUserGuide()
                Case 1    ' TechnicalGuide
                    ShowTechnicalGuide()
            End Select
        End With
    End Sub

    Private Sub lvHelpSubMenu_KeyPress(sender As Object, E As KeyPressEventArgs) Handles lvHelpSubMenu.KeyPress
        If E.KeyChar = ChrW(Keys.Return) Then
            If lvHelpSubMenu.SelectedItems.Count Then
                Select Case lvHelpSubMenu.SelectedItems.Item(0).Index
                    Case 0    ' UserGuide
                        ShowUserGuide()
                    Case 1    ' TechnicalGuide
                        ShowTechnicalGuide()
                End Select
            End If
        End If
    End Sub

    Private Sub lvHelpSubMenu_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvHelpSubMenu.LostFocus
        lvHelpSubMenu.Visible = False
    End Sub

    Private Sub ToggleHelpMenu()
        If lvHelpSubMenu.Visible Then
            lvHelpSubMenu.Visible = False
        Else
            lvHelpSubMenu.Visible = True
            lvHelpSubMenu.Focus()
            lvHelpSubMenu.Items(0).Selected = True
            lvHelpSubMenu.FocusedItem = lvHelpSubMenu.Items(0)
        End If
    End Sub

    ''' <summary>
    ''' Opens the user guide with the path from the UserGuide_Path app setting, through the shell's
    ''' default handler. The Finally block restores the cursor even when the open fails.
    ''' </summary>
    Private Sub ShowUserGuide()
        Dim filePath As String = ""
        Try
            Cursor = Cursors.WaitCursor
            filePath = System.Configuration.ConfigurationManager.AppSettings.Item("UserGuide_Path").ToString
            System.Diagnostics.Process.Start(filePath)
        Catch ex As Exception
            ' filePath is still empty here if reading the setting failed, so the message shows
            ' empty quotes.
            MsgBox("Unable to load User Guide from '" & filePath & "'." & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "SYRITRA Vision DVR")
        Finally
            Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as ShowUserGuide, but reads the TechnicalGuide_Path setting.
    ''' </summary>
    Private Sub ShowTechnicalGuide()
        Dim filePath As String = ""
        Try
            Cursor = Cursors.WaitCursor
            filePath = System.Configuration.ConfigurationManager.AppSettings.Item("TechnicalGuide_Path").ToString
            System.Diagnostics.Process.Start(filePath)
        Catch ex As Exception
            MsgBox("Unable to load Technical Guide from '" & filePath & "'." & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "SYRITRA Vision DVR")
        Finally
            Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Stops capture and clears the player when a recording is active. Both timers are disabled so
    ''' neither restarts capture during the full scan, and the guide opens afterwards.
    ''' </summary>
    Private Sub StartChannelScanFromChannelGuide()
        If Not mCurrentRecording Is Nothing Then
            StopCapture(True)
            CalroMex.ClearMedia()
        End If
        mTimerCapture.Enabled = False
        Timer1.Enabled = False
        BeginFullChannelScan()
        ShowChannelGuide()
    End Sub


End Class
