' Sets up the main form's startup and handles keyboard playback control and tagging of the loaded
' video. Init reads configuration and channel guides, prompts for missing settings, starts the
' plays thread and builds the zoom cursors. CalroMex_Initialized then enables the timers, sets
' mInitialized and either resumes the last channel or opens the channel guide. Key presses drive
' PlayMedia, tag navigation and the tag dialogs. LoadPrevTag, LoadNextTag and ShowTags share
' mCurrentTagIndex over mCurrentRecording.Tags. TagVideo adds a tag to that list and saves the
' recordings file.
Option Explicit On
Option Strict On
Imports System.Drawing.Drawing2D
Imports System.Threading

Partial Public Class Main

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stays Nothing when loading the guide in Init fails, because that error is swallowed;
    ''' CalroMex_Initialized checks for this.
    ''' </summary>
    Private mChannels As ChannelsClass

    ''' <summary>
    ''' Created only when the configured input source is the TV tuner, so it is Nothing for every
    ''' other source.
    ''' </summary>
    Private mChannelsTuner As ChannelsClassTuner

    ''' <summary>
    ''' Position within the tags ordered by PlayID and then TimeOfDay, not within list order. A
    ''' value of -1 means no current tag, and both navigation methods then start at the last tag. As
    ''' an Integer it starts at 0 unless it is set elsewhere.
    ''' </summary>
    Private mCurrentTagIndex As Integer

    ''' <summary>
    ''' Set only by CalroMex_Initialized, after the timers are enabled.
    ''' </summary>
    Private mInitialized As Boolean

    ''' <summary>
    ''' Created and started near the end of Init and runs PlaysThread.
    ''' </summary>
    Dim threadPlays As Thread 'this thread will update the plays overlay to display the most recent play

    Dim bitmap As Bitmap
    Dim g As Graphics
    Dim f As Font

    ''' <summary>
    ''' The four zoom cursors are built once in Init, each carrying its own percentage caption.
    ''' </summary>
    Private mCursor25 As Cursor
    Private mCursor50 As Cursor
    Private mCursor75 As Cursor
    Private mCursor100 As Cursor

    ''' <summary>
    ''' Calculates the keyframe for a corresponding SMPTE timecode
    ''' </summary>
    ''' <param name="recording"></param>
    ''' <param name="frameRate"></param>
    ''' <param name="targetSmtpeTimecode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CalculateFrame(ByRef recording As RecordingsClass.Recording, frameRate As Double, targetSmtpeTimecode As TimeSpan) As Integer
        ' Beginning with this keyframe:
        Dim lastKeyFrameTimestamp As Double = -1
        ' A value is assigned below, but the result is taken from lastKeyFrameTimestamp.
        Dim thisKeyFrameTimestamp As Double

        Dim smpteTimecodes As Global.CalroMex.SmpteTimecode() = Me.CalroMex.KeyFrameSmpteTimecode

        ' Last index of the SMPTE timecode array.
        Dim interval As Integer = smpteTimecodes.Count() - 1
        If Me.CalroMex.KeyFrameNumbersEncoded.Length <> 0 And interval < Me.CalroMex.KeyFrameNumbersEncoded.Length Then
            thisKeyFrameTimestamp = Me.CalroMex.KeyFrameNumbersEncoded(interval)
        ElseIf Me.CalroMex.KeyFrameNumbersDisplay.Length <> 0 And interval < Me.CalroMex.KeyFrameNumbersDisplay.Length Then
            thisKeyFrameTimestamp = Me.CalroMex.KeyFrameNumbersDisplay(interval)
        End If

        ' Holds -1 until a nearer keyframe is found; an empty timecode array leaves it at -1, so
        ' the result is -1.
        Dim keyFrameIndex As Integer = -1
        Dim deltaHigh As TimeSpan = TimeSpan.MaxValue
        Dim adjustedTargetSmtpeTimecode As TimeSpan
        ' The target is also compared shifted by a day: 24 hours back when the first keyframe's
        ' hour is above 12, otherwise 24 hours forward. The TimeSpan constructor accepts the
        ' negative hours this can produce.
        If smpteTimecodes.FirstOrDefault().hours > 12 Then
            adjustedTargetSmtpeTimecode = New TimeSpan(targetSmtpeTimecode.Hours - 24, targetSmtpeTimecode.Minutes, targetSmtpeTimecode.Seconds)
        Else
            adjustedTargetSmtpeTimecode = New TimeSpan(targetSmtpeTimecode.Hours + 24, targetSmtpeTimecode.Minutes, targetSmtpeTimecode.Seconds)
        End If

        ' Finds the index with the smallest absolute distance at whole-second resolution, testing
        ' the plain target before the shifted one. Example: keyframes 10:00:00, 10:00:02 and
        ' 10:00:04 with target 10:00:03. The shifted target is 34:00:03 because 10 is not above
        ' 12. Index 0 gives 3s and index 1 gives 1s. Index 2 also gives 1s, which is not smaller,
        ' so ties keep the earlier index and the result is 1.
        For i = 0 To smpteTimecodes.Count() - 1
            Dim sTimecode = smpteTimecodes(i)
            Dim sTimespan As New TimeSpan(sTimecode.hours, sTimecode.minutes, sTimecode.seconds)

            If (targetSmtpeTimecode - sTimespan).Duration() < deltaHigh Then
                keyFrameIndex = i
                deltaHigh = (targetSmtpeTimecode - sTimespan).Duration()
            ElseIf (adjustedTargetSmtpeTimecode - sTimespan).Duration() < deltaHigh Then
                keyFrameIndex = i
                deltaHigh = (adjustedTargetSmtpeTimecode - sTimespan).Duration()
            End If
        Next

        ' The encoded keyframe numbers take priority over the display ones. If neither array
        ' reaches the chosen index, the result stays -1.
        If keyFrameIndex > -1 Then
            If Me.CalroMex.KeyFrameNumbersEncoded.Length <> 0 And keyFrameIndex < Me.CalroMex.KeyFrameNumbersEncoded.Length Then
                'use this if it's available:
                lastKeyFrameTimestamp = Me.CalroMex.KeyFrameNumbersEncoded(keyFrameIndex)
            ElseIf Me.CalroMex.KeyFrameNumbersDisplay.Length <> 0 And keyFrameIndex < Me.CalroMex.KeyFrameNumbersDisplay.Length Then
                'use this if it's available:
                lastKeyFrameTimestamp = Me.CalroMex.KeyFrameNumbersDisplay(keyFrameIndex)
            End If
        Else
            lastKeyFrameTimestamp = -1
        End If

        ' Convert.ToInt32 rounds the Double to the nearest integer, with halves going to the even
        ' integer.
        Return Convert.ToInt32(lastKeyFrameTimestamp)
    End Function

    ''' <summary>
    ''' Initialize
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Init()
        Try
            ' The outer Finally restores the arrow cursor.
            Me.Cursor = Cursors.WaitCursor

            ' Runs again after a media path is entered below.
            CheckMediaPath()

            'get channel guide 
            Try
                ' Any failure here is swallowed and leaves mChannels as Nothing.
                mChannels = New ChannelsClass(System.Configuration.ConfigurationManager.AppSettings("Channels_Path").ToString)
            Catch ex As Exception

            End Try

            Try
                ' The input source is compared with the TVTuner enum name without regard to case.
                If util.gConfiguration.InputSource.ToLower = util.InputSource.TVTuner.ToString.ToLower Then
                    mChannelsTuner = New ChannelsClassTuner
                End If
            Catch ex As Exception

            End Try
            mRecordings = New RecordingsClass("")
            Dim mediaPath As String = ""
            Dim gameStats_GSIS_URL As String = ""

            ' The MediaPath key must exist in the config, because .ToString on a missing key
            ' throws into the outer handler. A blank value prompts the user, and an empty answer
            ' ends the program through End.
            If System.Configuration.ConfigurationManager.AppSettings("MediaPath").ToString = "" Then
                mediaPath = InputBox("Please enter the media path", "Enter media path", "D:\media")
                If mediaPath.Trim() = "" Then End
                util.saveConfigKey("MediaPath", mediaPath)
                CheckMediaPath()
            End If

            ' Same rule as MediaPath: a blank GSIS_URL prompts the user, an empty answer ends the
            ' program, and any other answer is saved to the config.
            If System.Configuration.ConfigurationManager.AppSettings("GSIS_URL").ToString = "" Then
                gameStats_GSIS_URL = InputBox("Please enter the GSIS URL", "Enter media path", "http://stats.example")
                If gameStats_GSIS_URL.Trim() = "" Then End
                util.saveConfigKey("GSIS_URL", gameStats_GSIS_URL)
            End If


            ' These three settings are optional. A missing key leaves the util default, but a
            ' value CBool or CUInt cannot parse throws, and the outer handler then shows the
            ' message and ends the program.
            If (Not System.Configuration.ConfigurationManager.AppSettings("DebugMode") Is Nothing) Then
                util.gDebugMode = CBool(System.Configuration.ConfigurationManager.AppSettings("DebugMode").ToString)
            End If

            If (Not System.Configuration.ConfigurationManager.AppSettings("SendTags") Is Nothing) Then
                util.gSendTags = CBool(System.Configuration.ConfigurationManager.AppSettings("SendTags").ToString)
            End If

            If (Not System.Configuration.ConfigurationManager.AppSettings("MediaPlayerNoDataTimeout") Is Nothing) Then
                util.gMediaPlayerNoDataTimeout = CUInt(System.Configuration.ConfigurationManager.AppSettings("MediaPlayerNoDataTimeout").ToString)
            End If


            CheckAvailableStorage(True)

            ' Assumes lvSettings already has items; item 6 below needs at least seven.
            lvSettings.Items(0).Selected = True

            SetPreferenceSettings()
            util.gImgLstXbox = imgLstXbox


            ' The plays thread is started here, before the window is placed or the cursors are
            ' built.
            threadPlays = New Thread(AddressOf PlaysThread)
            threadPlays.Start()


            TrackBar1.Enabled = True
            SetStyle(ControlStyles.OptimizedDoubleBuffer, True)

            ' Saved bounds and window state are restored only when this is the only running
            ' instance; otherwise the window opens in Normal state at its restore bounds.
            If Not [Global].MultipleInstancesRunning() Then
                Me.Bounds = util.gConfiguration.WindowBounds
                Me.WindowState = util.gConfiguration.WindowState
            Else
                Me.WindowState = FormWindowState.Normal
                Me.Bounds = Me.RestoreBounds
            End If

            Me.lvSettings.Invalidate()
            Me.lvSettings.Focus()
            Me.lvSettings.Items(0).Selected = True
            Me.lvSettings.Items(0).Focused = True

            Me.lvSettings.Items(6).ImageIndex = 12
            Me.lvSettings.Items(6).ForeColor = Color.LightCyan

            ' Each cursor uses the same bitmap: it is cleared to transparent, the arrow resource
            ' is drawn at 17x23, a yellow caption is drawn at x 13, and the bitmap is then passed
            ' to CreateCursor.
            g.InterpolationMode = InterpolationMode.High
            g.Clear(Color.Transparent)
            g.DrawImage(My.Resources.Cursor_Arrow, 0, 0, 17, 23)
            g.DrawString("Zoomed 25%", f, Brushes.Yellow, 13, 0)
            mCursor25 = CreateCursor(bitmap, 0, 0)

            g.Clear(Color.Transparent)
            g.DrawImage(My.Resources.Cursor_Arrow, 0, 0, 17, 23)
            g.DrawString("Zoomed 50%", f, Brushes.Yellow, 13, 0)
            mCursor50 = CreateCursor(bitmap, 0, 0)

            g.Clear(Color.Transparent)
            g.DrawImage(My.Resources.Cursor_Arrow, 0, 0, 17, 23)
            g.DrawString("Zoomed 75%", f, Brushes.Yellow, 13, 0)
            mCursor75 = CreateCursor(bitmap, 0, 0)

            g.Clear(Color.Transparent)
            g.DrawImage(My.Resources.Cursor_Arrow, 0, 0, 17, 23)
            g.DrawString("Zoomed 100%", f, Brushes.Yellow, 13, 0)
            mCursor100 = CreateCursor(bitmap, 0, 0)

            ' Full screen is applied last, after bounds and window state are set.
            If util.gConfiguration.StartInFullScreenMode Then ToggleFullScreen()

        Catch ex As Exception
            ' Any exception not caught inside Init is fatal: it is shown and the program ends.
            util.MessageBox(ex.Message, MsgBoxStyle.Critical, "CalmeTia DVR", False)
            End
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Once the video has loaded, actions which must be performed with the video loaded
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CalroMex_Initialized(sender As System.Object, e As System.EventArgs) Handles CalroMex.Initialized
        Try
            Timer1.Enabled = True
            timerDiskSpace.Enabled = True
            ' Set before the channel logic, so it is true even if that logic throws below.
            mInitialized = True
            If util.gConfiguration.InputSource.ToLower = util.InputSource.TVTuner.ToString.ToLower Then
                ' An empty tuner guide offers a full scan and then shows the guide; declining
                ' leaves the guide closed.
                If mChannelsTuner.Channels.Count = 0 Then
                    If MsgBox("The TV Tuner channel guide is empty." & vbCrLf & vbCrLf & "Do you want to start a channel scan and create a channel guide?", MsgBoxStyle.YesNo, "CalmeTia DVR") = MsgBoxResult.Yes Then
                        BeginFullChannelScan()
                        ShowChannelGuide()
                    End If
                ElseIf (Not mChannelsTuner.LastChannelViewed Is Nothing) And (Not bCtrlPressedOnLaunch) Then
                    If Process.GetProcessesByName("SelveTec64").Count = 0 Then
                        ShowChannelGuide()
                    Else
                        ChangeChannelTuner(mChannelsTuner.LastChannelViewed)
                    End If
                Else
                    ' Ends the first process with that name. When none is running, indexing the
                    ' empty array throws and the error is ignored.
                    Try
                        Process.GetProcessesByName("SelveTec64")(0).Kill()
                    Catch ex As Exception

                    End Try
                    ShowChannelGuide()
                End If
            Else
                ' Shows a warning if the guide loaded with a stored exception or did not load at
                ' all. Execution continues either way.
                If mChannels IsNot Nothing Then
                    If mChannels.mEx IsNot Nothing Then
                        MsgBox("Unable to get latest channel guide from: '" & System.Configuration.ConfigurationManager.AppSettings("Channels_Path").ToString & "'" & vbCrLf & vbCrLf & mChannels.mEx.Message, MsgBoxStyle.Exclamation, "CalmeTia DVR")
                    End If
                Else
                    MsgBox("There is a problem with the channel guide at: '" & System.Configuration.ConfigurationManager.AppSettings("Channels_Path").ToString & "'.", MsgBoxStyle.Exclamation, "CalmeTia DVR")
                End If

                ' When mChannels is Nothing this access throws, and the outer handler only writes
                ' the error to the console. The guide is shown instead of resuming if the external
                ' process is absent or any process is running under the application's name.
                If (Not mChannels.LastChannelViewed Is Nothing) And (Not bCtrlPressedOnLaunch) Then
                    If Process.GetProcessesByName("SelveTec64").Count = 0 OrElse Process.GetProcessesByName("CalmeTia DVR").Count > 0 Then
                        ShowChannelGuide()
                    Else
                        ChangeChannel(mChannels.LastChannelViewed) 'start streaming it
                    End If
                Else
                    Try
                        Process.GetProcessesByName("SelveTec64")(0).Kill()
                    Catch ex As Exception

                    End Try
                    ShowChannelGuide()
                End If
            End If
        Catch ex As Exception
            Console.WriteLine(ex)

        End Try

    End Sub


    ''' <summary>
    ''' Keyboard shortcuts for playback, tags and full screen
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Main_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown


        ' Ctrl+P is ignored completely here.
        If (e.Control And e.KeyCode = Keys.P) Then Return

        If (e.KeyCode = Keys.Space Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down) Then
            ' Compares the exact type name, so focus in a TextBox leaves space and the arrow keys
            ' to the text; controls derived from TextBox do not match.
            If Me.ActiveControl.GetType().ToString() = "System.Windows.Forms.TextBox" Then Return
            ' Marking the key handled stops the focused control from also acting on space or the
            ' arrow keys.
            e.Handled = True
            e.SuppressKeyPress = True
        End If

        Select Case e.KeyCode

            Case Keys.Space
                ' Space, F4 and F7 toggle: a PlayRate of 0 sends 1, and any other rate sends 0.
                If (Me.CalroMex.PlayRate = 0) Then
                    Me.PlayMedia(1, "", 0, 0)
                Else
                    Me.PlayMedia(0, "", 0, 0)
                End If
            Case Keys.Left
                ' ModifierKeys must equal Alt exactly, so Alt together with Shift or Ctrl falls
                ' through to the plain behaviour.
                If Control.ModifierKeys = Keys.Alt Then
                    JumpBack()
                Else
                    Me.PlayMedia(-3, "", 0, 0)
                End If
            Case Keys.Right
                If Control.ModifierKeys = Keys.Alt Then
                    JumpForward()
                Else
                    Me.PlayMedia(3, "", 0, 0)
                End If
            Case Keys.Up
                If Control.ModifierKeys = Keys.Alt Then
                    LoadPrevTag()
                End If
            Case Keys.Down
                If Control.ModifierKeys = Keys.Alt Then
                    LoadNextTag()
                End If

            Case Keys.F11
                Return

            Case Keys.F1
                Me.PlayMedia(-3, "", 0, 0)
            Case Keys.F2
                Me.PlayMedia(-1, "", 0, 0)
            Case Keys.F3
                Me.PlayMedia(-0.3, "", 0, 0)
            Case Keys.F4
                If (Me.CalroMex.PlayRate = 0) Then
                    Me.PlayMedia(1, "", 0, 0)
                Else
                    Me.PlayMedia(0, "", 0, 0)
                End If
            Case Keys.F5
                Me.PlayMedia(0.05, "", 0, 0)
            Case Keys.F6
                Me.PlayMedia(0.3, "", 0, 0)
            Case Keys.F7
                If (Me.CalroMex.PlayRate = 0) Then
                    Me.PlayMedia(1, "", 0, 0)
                Else
                    Me.PlayMedia(0, "", 0, 0)
                End If
            Case Keys.F8
                Me.PlayMedia(3, "", 0, 0)


            Case Keys.F9
                ' Ctrl+F9 opens the tag dialog only when the recording already has at least one
                ' tag; Ctrl+T below creates an empty list first and always opens it.
                If Control.ModifierKeys = Keys.Control Then
                    If mCurrentRecording IsNot Nothing AndAlso Not (mCurrentRecording.Tags Is Nothing) Then
                        If mCurrentRecording.Tags.Count > 0 Then
                            ShowTags()
                        End If
                    End If
                End If

            Case Keys.Escape
                ' Open submenus are hidden before full screen is toggled.
                If lvNFLSubMenu.Visible Then lvNFLSubMenu.Visible = False
                If lvHelpSubMenu.Visible Then lvHelpSubMenu.Visible = False
                ToggleFullScreen()

            Case Keys.F10
                TagVideo()

            Case Keys.T
                If Control.ModifierKeys = Keys.Control Then
                    If mCurrentRecording IsNot Nothing Then
                        If mCurrentRecording.Tags Is Nothing Then
                            mCurrentRecording.Tags = New List(Of TagsClass.Tag)
                        End If

                        ShowTags()
                    End If
                End If

            Case Keys.F12
                GamePad_Start()

        End Select

    End Sub

    ''' <summary>
    ''' Steps back one tag in the PlayID and TimeOfDay ordering and loads it. Example with 5 tags:
    ''' from -1 the index becomes 4, then 3, and at 0 it stays 0. A Nothing mCurrentRecording throws
    ''' into the handler's message box.
    ''' </summary>
    Private Sub LoadPrevTag()
        Try
            If Not (mCurrentRecording.Tags Is Nothing) Then
                If Not (mCurrentRecording.Tags.Count = 0) Then
                    If mCurrentTagIndex = -1 Then
                        mCurrentTagIndex = mCurrentRecording.Tags.Count - 1
                    Else
                        mCurrentTagIndex -= 1
                        If mCurrentTagIndex < 0 Then
                            mCurrentTagIndex = 0
                        End If
                    End If

                    Dim tag As TagsClass.Tag = Nothing
                    ' The ordering is rebuilt on each call. ElementAtOrDefault returns Nothing for
                    ' an index outside the list, and playback then resumes instead.
                    tag = mCurrentRecording.Tags.OrderBy(Function(x) x.PlayID).ThenBy(Function(x) x.TimeOfDay).ElementAtOrDefault(mCurrentTagIndex)
                    If (Not tag Is Nothing) Then
                        LoadTag(tag)
                    Else
                        Me.PlayMedia(1, "", 0, 0)
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox("Unable to jump to Tag" & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "CalmeTia DVR")
        End Try
    End Sub

    ''' <summary>
    ''' Steps forward one tag. From -1 it starts at the last tag, the same as LoadPrevTag.
    ''' </summary>
    Private Sub LoadNextTag()
        Try
            If Not (mCurrentRecording.Tags Is Nothing) Then
                If Not (mCurrentRecording.Tags.Count = 0) Then
                    If mCurrentTagIndex = -1 Then
                        mCurrentTagIndex = mCurrentRecording.Tags.Count - 1
                    Else
                        mCurrentTagIndex += 1
                        ' Only an index exactly equal to Count is pulled back. Example with 3
                        ' tags: index 2 becomes 3, then 2 again. An index already beyond Count is
                        ' kept, so no tag is found and playback resumes.
                        If mCurrentTagIndex = mCurrentRecording.Tags.Count Then
                            mCurrentTagIndex = mCurrentRecording.Tags.Count - 1
                        End If
                    End If

                    Dim tag As TagsClass.Tag = Nothing
                    tag = mCurrentRecording.Tags.OrderBy(Function(x) x.PlayID).ThenBy(Function(x) x.TimeOfDay).ElementAtOrDefault(mCurrentTagIndex)
                    If (Not tag Is Nothing) Then
                        LoadTag(tag)
                    Else
                        Me.PlayMedia(1, "", 0, 0)
                    End If
                End If
            End If

        Catch ex As Exception
            MsgBox("Unable to jump to Tag" & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "CalmeTia DVR")
        End Try
    End Sub

    ''' <summary>
    ''' Launches the Tag Form where the user may save a tagged play
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowTags()
        ' The dialog opens only when it is not already visible, and full screen is left first.
        If Not mFrmTags.Visible Then
            If Me.CalroMex.FullScreen Then ToggleFullScreen()
            mFrmTags.CurrentTagIndex = mCurrentTagIndex
            ' With no current recording the game and tags are not passed, but the Nothing
            ' recording still is.
            If Not mCurrentRecording Is Nothing Then
                mFrmTags.mTagsGame = mCurrentRecording.Game
                mFrmTags.Tags = mCurrentRecording.Tags
            End If

            mFrmTags.mCurrentRecording = mCurrentRecording
            ' Main_Deactivate is subscribed only while the modal dialog is open, because
            ' ShowDialog blocks until the dialog closes.
            mFrmTags.SubscribeToActivate(AddressOf Main_Deactivate)
            mFrmTags.ShowDialog(Me)
            mFrmTags.UnsubscribeToActivate(AddressOf Main_Deactivate)
        End If
    End Sub

    ''' <summary>
    ''' Tag the play
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub TagVideo()
        Try
            ' Sending 0 pauses playback here, and playback is resumed with 1 after the tag is
            ' handled.
            Me.PlayMedia(0, "", 0, 0)
            If Me.CalroMex.FullScreen Then ToggleFullScreen()

            If mCurrentRecording.Tags Is Nothing Then
                mCurrentRecording.Tags = New List(Of TagsClass.Tag)
            End If

            Dim currentTag As New TagsClass.Tag

            currentTag.MarkIn = Me.CalroMex.Position
            ' IDs come from the current count plus one, so the first tag in an empty list gets 1.
            currentTag.ID = mCurrentRecording.Tags.Count + 1
            Dim tagName As String = ""
            Dim injuryTag As VideoTagCore.InjuryTagData = Nothing
            util.ShowCursor()
            mFrmTag = New frmTag

            'allow last tag text to be carried forward to this tag if it is close to the previous tag:
            If mCurrentRecording.Tags.Count > 0 Then
                ' Carries the previous text forward when this mark-in is within FrameRate*120
                ' position units of the last tag in list order. Example: at FrameRate 30 the
                ' window is 3600.
                If Math.Abs(currentTag.MarkIn - mCurrentRecording.Tags(mCurrentRecording.Tags.Count - 1).MarkIn) < CalroMex.FrameRate * 120 Then
                    mFrmTag.txtTagName.Text = gLastTagText
                End If
            End If

            If mCurrentRecording.Game Is Nothing Then
                mFrmTag.mNoGameWarning = True
            Else
                mFrmTag.mNoGameWarning = False
                mFrmTag.mCurrentGame = mCurrentRecording.Game
            End If


            mFrmTag.ShowDialog(Me)
            tagName = mFrmTag.lblAutoPop.Text
            ' The dialog returns injury data through lblAutoPop.Tag; the cast assumes it holds
            ' InjuryTagData when it is set.
            If Not mFrmTag.lblAutoPop.Tag Is Nothing Then
                injuryTag = CType(mFrmTag.lblAutoPop.Tag, VideoTagCore.InjuryTagData)
            End If


            ' The result is read before the dialog is disposed below.
            Dim tagResult = mFrmTag.DialogResult

            ' The name and remembered text are set only when injury data came back with OK. The
            ' sort runs before the new tag is added, so the new tag ends up at the end of the
            ' list.
            If (Not injuryTag Is Nothing) And (tagResult = Windows.Forms.DialogResult.OK) Then
                gLastTagText = mFrmTag.txtTagName.Text
                currentTag.Name = tagName
                mCurrentRecording.Tags.Sort(AddressOf sortTags)
            End If

            mFrmTag.Dispose()
            mFrmTag = Nothing

            Try
                If tagResult = Windows.Forms.DialogResult.OK Then
                    Dim strGameKey As String

                    If Not mCurrentRecording.Game Is Nothing Then
                        strGameKey = mCurrentRecording.Game.GameKey.ToString
                    End If

                    Dim vid_offset As Double
                    Dim currentTimecode As TimeSpan


                    ' A frame_type of 0 or a zero timestamp makes the code step back one position
                    ' (only when Position is above 1) and re-read the timestamp.
                    Try
                        vid_offset = Me.CalroMex.CurrentVideoFrameInformation.presentation_time_stamp
                        If Me.CalroMex.CurrentVideoFrameInformation.frame_type = 0 OrElse vid_offset = 0 Then
                            If Me.CalroMex.Position > 1 Then
                                Me.CalroMex.Position = Me.CalroMex.Position - 1
                                vid_offset = Me.CalroMex.CurrentVideoFrameInformation.presentation_time_stamp
                            End If
                        End If
                    Catch ex As Exception
                        Console.WriteLine(ex)
                    End Try

                    ' The same check runs again on the frame now current, so Position can move
                    ' back twice in total before the timecode is read.
                    Try
                        currentTimecode = New TimeSpan(Me.CalroMex.CurrentVideoFrameInformation.timecode.hours, Me.CalroMex.CurrentVideoFrameInformation.timecode.minutes, Me.CalroMex.CurrentVideoFrameInformation.timecode.seconds)
                        If Me.CalroMex.CurrentVideoFrameInformation.frame_type = 0 OrElse vid_offset = 0 Then
                            If Me.CalroMex.Position > 1 Then
                                Me.CalroMex.Position = Me.CalroMex.Position - 1
                                currentTimecode = New TimeSpan(Me.CalroMex.CurrentVideoFrameInformation.timecode.hours, Me.CalroMex.CurrentVideoFrameInformation.timecode.minutes, Me.CalroMex.CurrentVideoFrameInformation.timecode.seconds)
                            End If
                        End If
                    Catch ex As Exception
                        Console.WriteLine(ex)
                    End Try

                    ' Uses PositionSeconds after any stepping back. Example: start 19:00:00 plus
                    ' 754.6s gives 19:12:34.6, and TimeOfDay becomes CInt(69154.6) = 69155.
                    Dim tagDateTime As DateTime = CDate(mCurrentRecording.StartDateTime).AddSeconds(Me.CalroMex.PositionSeconds)

                    currentTag.TimeOfDay = CInt(tagDateTime.TimeOfDay.TotalSeconds)
                    currentTag.PresentationTimestamp = CInt(vid_offset)
                    currentTag.SmpteTimecodeTicks = currentTimecode.Ticks

                    ' The injury tag takes UTC time, while the local tag keeps local seconds since
                    ' midnight.
                    Dim injuryTagItem = VideoTagCore.InjuryTag.Create(tagDateTime.ToUniversalTime(), CInt(vid_offset), currentTimecode, injuryTag, 0)

                    ' The tag is added on OK even when no injury data came back.
                    mCurrentRecording.Tags.Add(currentTag)

                    Try
                        If gPlayUpdater IsNot Nothing Then
                            Dim injuryTagsCollection As New VideoTagCore.VideoTagCollection
                            injuryTagsCollection.Add(injuryTagItem)

                            ' Runs only when a play updater exists, and fills from its previous
                            ' plays; failures are only logged.
                            FillInjuryTagsWithPlays(injuryTagsCollection, gPlayUpdater.PrevPlays)
                        End If
                    Catch ex As Exception
                        Console.WriteLine(ex)
                    End Try


                    ' The block GUID is copied back only when tags are sent, so unsent tags keep
                    ' their default TagBlockGuid.
                    If util.gSendTags Then
                        VideoTagAPI.TagAPI.AddInjuryTag(injuryTagItem)
                        currentTag.TagBlockGuid = injuryTagItem.TagBlockGuid
                    End If
                End If
            Catch ex As Exception
                ' Errors in the OK branch are only logged, so playback still resumes and the file
                ' is still saved.
                Console.WriteLine(ex)
            End Try
            Me.PlayMedia(1, "", 0, 0)

            ' Saves on every path through TagVideo, including a cancelled dialog, unless an
            ' earlier step threw into the outer handler.
            mRecordings.SaveXMLFile()
        Catch ex As Exception
            MsgBox("Unable to Tag Video" & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "CalmeTia DVR")
        End Try
    End Sub


End Class
