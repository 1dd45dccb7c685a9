' Handles the main form's file, video and context-menu commands: opening a DVR recording through a
' wizard dialog, printing the play list, showing settings dialogs, toggling player options,
' capturing frames, seeking, and opening a roster window. Many toggle handlers read a menu item's
' checked state, apply it to ucPlaySelector or its CalroMex player, and save it with
' InsertConfigValue into User.config, so it takes effect now and is kept for later. Dialogs are
' created on each click, shown, then disposed. Shared globals such as loadRecordingsPathOnStartup,
' gPlaylistsDirty, gVideoPathDirty and gTopBottomSizeSet carry state between these handlers and
' the rest of the form.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Threading
Imports System.Xml.Serialization
Imports NFLEncryption
Imports CalmeTia.Models
Imports CalmeTia.UserControls
Imports CalmeTia.Services
Imports CalmeTia.Models.Threads
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports System.Security.Principal
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Web
Imports System.Net.Http

Partial Public Class frmMain
    Inherits Form
    Implements ISubscriber

#Region "Declarations"

    '---- Child Forms

#End Region

#Region "Controls"

#End Region

#Region "DVR Recording Routines"

    ''' <summary>
    ''' Opens a DVR recording in two passes when a removable drive holds DCIM\Recordings.xml. The
    ''' first pass stores that file's path in loadRecordingsPathOnStartup and re-raises this click.
    ''' The second pass skips the drive scan and preloads the dialog with that path. The chosen
    ''' recording then replaces the current plays, loaded as injury tags or as DVR plays depending
    ''' on the dialog's radio button, and tagging is switched off afterwards.
    ''' </summary>
    Private Sub rmnuOpenVisionDVRRecording_Click(sender As Object, e As EventArgs) Handles rmnuOpenVisionDvrRecording.Click
        Try
            Dim lRecording As RecordingsClass.Recording

            ' Any error while scanning drives is ignored, and the method carries on as if no
            ' recordings file had been found.
            Try
                If loadRecordingsPathOnStartup = "" Then

                    '---- Find the backup location, if available.  This will be either an SD card or "Thumb Drive".
                    For Each lDrive As IO.DriveInfo In My.Computer.FileSystem.Drives
                        If lDrive.DriveType = IO.DriveType.Removable Then
                            If System.IO.Directory.Exists(IO.Path.Combine(lDrive.Name, "DCIM")) Then
                                ' The scan uses the first removable drive that has both the DCIM
                                ' folder and the Recordings.xml file inside it, and stops there.
                                If System.IO.File.Exists(IO.Path.Combine(lDrive.Name, "DCIM\Recordings.xml")) Then
                                    ucPlaySelector.ShowCursor()

                                    loadRecordingsPathOnStartup = IO.Path.Combine(lDrive.Name, "DCIM\Recordings.xml")
                                    ' PerformClick re-enters this handler with
                                    ' loadRecordingsPathOnStartup now set, and Return ends the
                                    ' outer call so the dialog is not shown twice.
                                    rmnuOpenVisionDvrRecording.PerformClick()
                                    Return

                                End If
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception

            End Try

            ' '---- If the dropdown form is visible, the user opened the dropdown by selecting the down arrow in the open file folder.
            ' '---- If so, show the open file folder form.
            If loadVisionDVRForm.Visible Then
                loadVisionDVRForm.txtRecordingsPath.Text = loadRecordingsPathOnStartup
                loadVisionDVRForm.mLoadRecordingsOnLoad = True
                loadVisionDVRForm.mSelectedRecording = Nothing
                loadVisionDVRForm.Panel1.BringToFront()
                Application.DoEvents()

                ' Resetting the already-open dialog to step 1 and then clicking Next makes it
                ' reload recordings from the path just set, instead of opening a second modal
                ' copy.
                loadVisionDVRForm.mCurrentStep = 1
                loadVisionDVRForm.btnBack.Enabled = False
                loadVisionDVRForm.btnNext.Text = "Next"

                loadVisionDVRForm.btnNext.PerformClick()

                ' The visible dialog's own flow carries on from here, so this call leaves the play
                ' list untouched.
                Exit Sub
            Else
                ' With no removable-drive path, the dialog starts from the last used
                ' recordingsPath and does not auto-load. With one, it loads the recordings list as
                ' soon as it opens.
                If loadRecordingsPathOnStartup = "" Then
                    loadVisionDVRForm.txtRecordingsPath.Text = recordingsPath
                Else
                    loadVisionDVRForm.txtRecordingsPath.Text = loadRecordingsPathOnStartup
                    loadVisionDVRForm.mLoadRecordingsOnLoad = True
                End If
            End If

            '---- Get the selected recording.
            If loadVisionDVRForm.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then
                ' On cancel every one-shot value is cleared, so the next click scans the drives
                ' again rather than reusing the old path.
                loadRecordingsPathOnStartup = ""
                loadVisionDVRForm.mLoadRecordingsOnLoad = False
                loadVisionDVRForm.txtRecordingsPath.Text = ""
                Exit Sub
            End If
            Me.Cursor = Cursors.WaitCursor

            ' The startup path is cleared before loading so a later click starts a fresh drive
            ' scan, while recordingsPath keeps the path the user ended on for the next open
            ' without a removable drive.
            loadRecordingsPathOnStartup = ""
            lRecording = loadVisionDVRForm.mSelectedRecording
            recordingsPath = loadVisionDVRForm.txtRecordingsPath.Text

            '---- Clear the play list so the videos can be cleared.
            ucPlaySelector.ClearPlays()

            '---- Make sure the player is reset before loading the new recording.
            ucPlaySelector.CalroMex.ClearMedia()

            ' Because the plays and the player's media were cleared just above, the chosen
            ' recording fully replaces what was shown before.
            If loadVisionDVRForm.radInjuryTags.Checked Then
                ucPlaySelector.LoadInjuryTags(lRecording)
            Else
                '---- Load the selected DVR Recording
                ucPlaySelector.LoadDVRPlays(lRecording)
            End If

            '---- Reset the flags
            loadVisionDVRForm.mLoadRecordingsOnLoad = False
            loadVisionDVRForm.txtRecordingsPath.Text = ""

            gDisableTagging = True   '##### Disable Tag Creation/Updating #####
            Me.Cursor = Cursors.Arrow
            Application.DoEvents()
        Catch ex As Exception
            ' The catch clears the same one-shot state as the cancel path, so a failed load does
            ' not auto-load again on the next click.
            Me.Cursor = Cursors.Arrow
            loadRecordingsPathOnStartup = ""
            loadVisionDVRForm.mLoadRecordingsOnLoad = False
            loadVisionDVRForm.txtRecordingsPath.Text = ""
            RadMessageBox.Show("Error opening Vision DVR Recording." & vbCrLf & vbCrLf & "Details: " & ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
        End Try

    End Sub

#End Region

#Region "Menu Routines"


    ''' <summary>
    ''' Configuring database connections can change where playlists come from. When gPlaylistsDirty
    ''' is set, the cached playlists form and gMPLManager are closed and set to Nothing so they are
    ''' not reused.
    ''' </summary>
    Private Sub rmnuConfigureDbConnections_Click(sender As Object, e As EventArgs) Handles rmnuConfigureDbConnections.Click
        Dim configureDbForm As New frmConfigDBConnections
        ucPlaySelector.ShowCursor()

        configureDbForm.ShowDialog()

        configureDbForm.Dispose()

        If playListsForm IsNot Nothing AndAlso gPlaylistsDirty Then
            playListsForm.Close()
            playListsForm.Dispose()
            playListsForm = Nothing
            gMPLManager = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Copies each play into a new row of the Plays table in a typed dsPlays dataset and hands the
    ''' dataset to the print dialog. Situation joins team, down-distance and yard line: with
    ''' PossessionTeam NE, Down 3, YardsToGo 7 and YardLine 45 the column reads "NE 3-7 45".
    ''' </summary>
    Private Sub rmnuPrintPlays_Click(sender As Object, e As EventArgs) Handles rmnuPrintPlays.Click
        If ucPlaySelector.Plays Is Nothing OrElse ucPlaySelector.Plays.Count = 0 Then
            RadMessageBox.Show("There are no plays in the list to print.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
            Exit Sub
        End If

        Dim dsPlays As New dsPlays
        Dim drRow As DataRow

        Try
            Me.Cursor = Cursors.WaitCursor

            ' A PlayRate above zero means the video is moving, so it is stilled before the modal
            ' print dialog opens.
            If ucPlaySelector.CalroMex.PlayRate > 0 Then
                ucPlaySelector.VideoStill()
            End If

            For Each lPlay As Play In ucPlaySelector.Plays
                drRow = dsPlays.Tables("Plays").NewRow
                drRow("Game") = lPlay.GameData
                drRow("ID") = lPlay.PlayId
                drRow("Qtr") = lPlay.Quarter
                drRow("Clock") = lPlay.ClockTime
                drRow("Situation") = lPlay.PossessionTeam & " " & CStr(lPlay.Down) & "-" & CStr(lPlay.YardsToGo) & " " & lPlay.YardLine
                drRow("Play Description") = lPlay.PlayDescription
                dsPlays.Tables("Plays").Rows.Add(drRow)

            Next lPlay

            Dim printPlayListForm As New frmPrintPlaylist
            printPlayListForm.mODSPlays = dsPlays
            ucPlaySelector.ShowCursor()

            printPlayListForm.ShowDialog()

            printPlayListForm.Dispose()

        Catch ex As Exception
            RadMessageBox.Show("Error printing plays." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
        Finally
            Me.Cursor = Cursors.Arrow

        End Try

    End Sub

    ''' <summary>
    ''' Leagues are reloaded only when the dialog returned OK and gVideoPathDirty is set. In every
    ''' other case the dirty flag is reset to False, so a change left by a cancelled dialog is not
    ''' acted on later.
    ''' </summary>
    Private Sub rmnuManageVideoPaths_Click(sender As Object, e As EventArgs) Handles rmnuManageVideoPaths.Click

        Dim AddVideoPathForm As New frmVideoPathManager

        '---- If any locations have been added/deleted/modified, reload the leagues & gamekeys
        If AddVideoPathForm.ShowDialog() = System.Windows.Forms.DialogResult.OK And gVideoPathDirty Then
            Me.Cursor = Cursors.WaitCursor
            LoadLeagues()
            ' selectGameForm may not exist yet, so it is refreshed only when it has been created.
            If selectGameForm IsNot Nothing Then
                '---- Update the UI (select game form)
                selectGameForm.RefreshUIVideoPathDirty()
            End If
            Me.Cursor = Cursors.Arrow
        Else
            gVideoPathDirty = False

        End If

        AddVideoPathForm.Dispose()

    End Sub

    ''' <summary>
    ''' frmDebug receives the live CalroMex player. After it closes, its debug-mode checkbox decides
    ''' whether trace output is written to debugfileName through a listener named "TextWriter".
    ''' </summary>
    Private Sub rmnDebug_Click(sender As Object, e As EventArgs) Handles rmnuDebug.Click

        Dim frmMyDebug As New frmDebug

        '---- Pass a reference to the current MediaPlayer
        ucPlaySelector.ShowCursor()

        frmMyDebug.oCalroMexRef = ucPlaySelector.CalroMex
        '---- Show the frmDebug dailog
        frmMyDebug.ShowDialog(Me)

        '---- If the user wants to ouput the log to a text file, add a trace listener
        If frmMyDebug.chkDebugMode.Checked = True Then
            ' The name "TextWriter" is the key used to find and remove this listener when
            ' debug mode is turned off. One already there keeps writing the same file.
            If Trace.Listeners("TextWriter") Is Nothing Then
                Dim oTraceListener As New TextWriterTraceListener(debugfileName, "TextWriter")
                Trace.Listeners.Add(oTraceListener)
            End If
        Else
            '---- User selected No -> If there is a text trace listender, close its file and remove it
            If Trace.Listeners("TextWriter") IsNot Nothing Then
                ' Closing the listener before removing it flushes it and releases the log file.
                Trace.Listeners("TextWriter").Close()
                Trace.Listeners.Remove("TextWriter")
            End If
        End If

        '---- Ensure if a user calls frmDebug that it is disposed
        frmMyDebug.Dispose()

    End Sub

    Private Sub rmnuAutoUpdate_Click(sender As Object, e As EventArgs) Handles rmnuAutoUpdate.Click

        '---- Modify the config setting
        gAutoUpdateEnabled = rmnuAutoUpdate.IsChecked
        ' The Boolean is stored as its text, True or False, under the AutoUpdateEnabled key.
        InsertConfigValue("AutoUpdateEnabled", CStr(gAutoUpdateEnabled), "User.config", "")

    End Sub

    Private Sub rmnuAutoPlay_Click(sender As Object, e As EventArgs) Handles rmnuAutoPlay.Click
        ' AutoPlay applies to the play selector at once and is also saved, so it carries over to
        ' later sessions.
        ucPlaySelector.AutoPlay = rmnuAutoPlay.IsChecked
        InsertConfigValue("AutoPlay", CStr(rmnuAutoPlay.IsChecked), "User.config", "")
    End Sub

    Private Sub rmnuMaintainAspectRatio_Click(sender As Object, e As EventArgs) Handles rmnuMaintainAspectRatio.Click
        ucPlaySelector.MaintainAspectRatio = rmnuMaintainAspectRatio.IsChecked
        '---- Store the new setting
        InsertConfigValue("MaintainAspectRatio", CStr(rmnuMaintainAspectRatio.IsChecked), "User.config", "")

        ' When the aspect ratio is no longer kept, the player's top and bottom sizes are both set
        ' back to the same fixed value.
        If rmnuMaintainAspectRatio.IsChecked = False Then
            ucPlaySelector.MediaPlayer.TopSize = 21
            ucPlaySelector.MediaPlayer.BottomSize = 21
        End If


    End Sub

    Private Sub rmnuDisplayTopText_Click(sender As Object, e As EventArgs) Handles rmnuDisplayTopText.Click

        '---- Clear this flag to trigger the video and media player to resize
        gTopBottomSizeSet = False
        '---- Enable/disable the top text
        ucPlaySelector.DisplayTopText = rmnuDisplayTopText.IsChecked
        '---- Store the new setting
        InsertConfigValue("DisplayTopText", CStr(rmnuDisplayTopText.IsChecked), "User.config", "")


    End Sub

    Private Sub rmnuDisplayBottomText_Click(sender As Object, e As EventArgs) Handles rmnuDisplayBottomText.Click
        '---- Clear this flag to trigger the video and media player to resize
        gTopBottomSizeSet = False
        '---- Enable/disable the bottom text
        ucPlaySelector.DisplayBottomText = rmnuDisplayBottomText.IsChecked
        '---- Store the new setting
        InsertConfigValue("DisplayBottomText", CStr(rmnuDisplayBottomText.IsChecked), "User.config", "")


    End Sub

    Private Sub rmnuFullScreenMonitorCombo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rmnuFullScreenMonitorCombo.SelectedIndexChanged
        Try
            ' Nothing is stored while isLoading is set or when no item is selected, so only an
            ' actual pick from the combo is saved.
            If isLoading Or rmnuFullScreenMonitorCombo.ComboBoxElement.SelectedItem Is Nothing Then Exit Sub

            '---- Hide the context menu dropdown
            rmnuVideo.DropDown.ClosePopup(RadPopupCloseReason.CloseCalled)

            '---- Set the full screen monitor value
            ucPlaySelector.UserFullScreenMonitor = rmnuFullScreenMonitorCombo.ComboBoxElement.SelectedItem.Value

            '---- Store the setting
            InsertConfigValue("FullScreenMonitor", CStr(ucPlaySelector.UserFullScreenMonitor), "User.config", "")

        Catch ex As Exception
            RadMessageBox.Show("Error setting full screen monitor." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
        End Try

    End Sub

    Private Sub rmnuFullScreen_Click(sender As Object, e As EventArgs) Handles rmnuFullScreen.Click
        ucPlaySelector.VideoFull()
    End Sub

    Private Sub rmnuExit_Click(sender As Object, e As EventArgs) Handles rmnuExit.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Saves the current frame as a JPEG under gCaptureFramePath\gAppName, and to the clipboard
    ''' first when that option is on. The player writes a BMP, which is reopened, re-encoded at full
    ''' size and saved as .jpg, and the BMP is then deleted. A clipboard failure shows its own
    ''' message but does not stop the capture to disk.
    ''' </summary>
    Private Sub rmnuCurrentFrameImage_Click(sender As Object, e As EventArgs) Handles rmnuCurrentFrameImage.Click
        Dim lImageName As String = ""

        Dim lMediaImage As Bitmap = Nothing
        Dim lThumbImage As Image = Nothing

        Try
            Me.Cursor = Cursors.WaitCursor

            ' Clipboard capture is tried only when the option is checked and media is loaded.
            If rmnuCopyToClipboard.IsChecked And ucPlaySelector.CalroMex.CurrentMedia <> "" Then
                Try
                    ucPlaySelector.CalroMex.CaptureCurrentFrameToClipboard()
                Catch ex As Exception
                    Me.Cursor = Cursors.Arrow
                    RadMessageBox.Show("Error capturing current frame to clipboard." & vbLf & vbLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                End Try
            End If
            ' The capture folder is gCaptureFramePath with gAppName appended, and it is created on
            ' first use.
            Dim lDir As New DirectoryInfo(gCaptureFramePath & "\" & gAppName)
            If lDir.Exists = False Then
                Directory.CreateDirectory(lDir.FullName)
            End If

            ' The name is the media's base name plus a timestamp in yyyyMMdd_HHmmss form, such as
            ' Game1_yyyyMMdd_HHmmss. Month, day, hour, minute and second are each padded to two
            ' digits, so 9 seconds becomes 09. The .bmp and .jpg extensions are added later.
            lImageName = System.IO.Path.Combine(lDir.FullName, Path.GetFileNameWithoutExtension(ucPlaySelector.CalroMex.CurrentMedia) & "_" & CStr(Now.Year) & Format(Now.Month, "00") & Format(Now.Day, "00") & "_" & Format(Now.Hour, "00") & Format(Now.Minute, "00") & Format(Now.Second, "00"))

            If ucPlaySelector.CalroMex.CurrentMedia <> "" Then
                ucPlaySelector.CalroMex.CaptureCurrentFrameToBMP(lImageName & ".bmp")
                lMediaImage = New Bitmap(lImageName & ".bmp")

                ' Passing the bitmap's own width and height makes GetThumbnailImage produce a
                ' full-size copy, which is then encoded as JPEG.
                lThumbImage = lMediaImage.GetThumbnailImage(lMediaImage.Width, lMediaImage.Height, Nothing, New IntPtr())
                lThumbImage.Save(lImageName & ".jpg", ImageFormat.Jpeg)

            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            RadMessageBox.Show("Error capturing current frame to disk." & vbLf & vbLf & "Error Details:" & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try

        ' Cleanup runs in its own Try, and any failure in it is ignored. The bitmap is disposed
        ' before File.Delete because a Bitmap loaded from a file keeps that file locked.
        Try
            lMediaImage.Dispose()
            lThumbImage.Dispose()


            File.Delete(lImageName & ".bmp")

        Catch ex As Exception

        End Try

    End Sub

    Private Sub rmnuCopyToClipboard_Click(sender As Object, e As EventArgs) Handles rmnuCopyToClipboard.Click
        ' The option is only saved here. The capture handler reads rmnuCopyToClipboard.IsChecked
        ' at the time of each capture.
        InsertConfigValue("CaptureToClipboard", CStr(rmnuCopyToClipboard.IsChecked), "User.config", "")
    End Sub

    Private Sub rmnuSetCapturePath_Click(sender As Object, e As EventArgs) Handles rmnuSetCapturePath.Click
        Dim lFrameCapture As New frmFrameCapture

        ucPlaySelector.ShowCursor()

        lFrameCapture.ShowDialog()

        lFrameCapture.Dispose()
    End Sub

    Private Sub rmnuDualMonitorVideoClone_Clicked(sender As Object, e As EventArgs) Handles rmnuDualMonitorVideoClone.Click
        ucPlaySelector.DualVideo = rmnuDualMonitorVideoClone.IsChecked
        '---- Store the setting
        InsertConfigValue("DualMonitorClone", CStr(rmnuDualMonitorVideoClone.IsChecked), "User.config", "")
    End Sub

    Private Sub rmnuAdjustBrightness_Clicked(sender As Object, e As EventArgs) Handles rmnuAdjustBrightness.Click
        Dim lAdjustBrightness As New frmBrightness
        lAdjustBrightness.oCalroMex = ucPlaySelector.CalroMex
        ucPlaySelector.ShowCursor()

        lAdjustBrightness.ShowDialog()

        lAdjustBrightness.Dispose()
    End Sub

    Private Sub rmnuVolumeMixer_Clicked(sender As Object, e As EventArgs) Handles rmnuVolumeMixer.Click
        Dim lVolumeMixer As New frmVolumeMixer

        Try

            lVolumeMixer.mPlayer = ucPlaySelector.CalroMex
            lVolumeMixer.mBtnMuteStatusStrip = Me.rbtnMute

            lVolumeMixer.ShowDialog(Me)

            ' After the mixer closes, the tooltip follows gVideoVolumeMuted so it names the action
            ' the mute button will take next.
            If gVideoVolumeMuted = False Then
                ToolTip1.SetToolTip(rbtnMute, "Mute Video")
            Else
                ToolTip1.SetToolTip(rbtnMute, "Unmute Video")
            End If

        Catch ex As Exception
            '---- Ignore this error
        Finally
            lVolumeMixer.Dispose()
        End Try


    End Sub

    Private Sub rmnuAccelerateH264Decoding_Clicked(sender As Object, e As EventArgs) Handles rmnuAccelerateH264Decoding.Click
        ' Any error while applying or saving the setting is ignored, and the menu check stays as
        ' the user set it.
        Try

            '---- Modify the config setting
            ucPlaySelector.AccelerateH264 = rmnuAccelerateH264Decoding.IsChecked
            InsertConfigValue("AccelerateH264", CStr(rmnuAccelerateH264Decoding.IsChecked), "User.config", "")

        Catch ex As Exception
        End Try


    End Sub

    Private Sub rmnuAccelerateMPEG2Decoding_Clicked(sender As Object, e As EventArgs) Handles rmnuAccelerateMPEG2Decoding.Click
        Try
            '---- Modify the config setting
            ucPlaySelector.AccelerateMpeg2 = rmnuAccelerateMPEG2Decoding.IsChecked
            InsertConfigValue("AccelerateMPEG2", CStr(rmnuAccelerateMPEG2Decoding.IsChecked), "User.config", "")

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Jumps forward by gSpeedJumpingSeconds and resumes play. If the jump would pass the end, the
    ''' position is set in frames to one frame before Duration. For example, at 95 s of a 100 s clip
    ''' with a 10 s jump, 105 &gt; 100, so the next-to-last frame is used.
    ''' </summary>
    Private Sub rmnuJumpForward_Click(sender As Object, e As EventArgs) Handles rmnuJumpForward.Click
        Try
            Dim lCurrentSeconds As Double = ucPlaySelector.CalroMex.PositionSeconds
            If lCurrentSeconds + gSpeedJumpingSeconds > ucPlaySelector.CalroMex.DurationSeconds Then
                ucPlaySelector.CalroMex.Position = ucPlaySelector.CalroMex.Duration - 1
            Else
                ucPlaySelector.CalroMex.PositionSeconds = lCurrentSeconds + gSpeedJumpingSeconds
            End If

            ' Play resumes with the Play action's FuncParam, the same way the Play command starts
            ' it.
            ucPlaySelector.VideoPlay(gGetAction("Play").FuncParam)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Works the same way as jump forward in the other direction. A jump that would go below zero
    ''' lands on frame 0: at 4 s with a 10 s jump, 4 - 10 &lt; 0, so the position becomes 0.
    ''' </summary>
    Private Sub rmnuJumpBack_Click(sender As Object, e As EventArgs) Handles rmnuJumpBack.Click
        Try

            Dim lCurrentSeconds As Double = ucPlaySelector.CalroMex.PositionSeconds
            If lCurrentSeconds - gSpeedJumpingSeconds < 0 Then
                ucPlaySelector.CalroMex.Position = 0
            Else
                ucPlaySelector.CalroMex.PositionSeconds = lCurrentSeconds - gSpeedJumpingSeconds
            End If

            ucPlaySelector.VideoPlay(gGetAction("Play").FuncParam)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Gives frmJumpToPosition the current and maximum position in frames, seconds and drop-frame
    ''' SMPTE, stills the video, then applies the target the dialog filled in. Unused targets hold
    ''' -1. They are checked in the order seconds, frame, PTS, and the first one that is not -1 is
    ''' used. The timecode is used when all three are -1.
    ''' </summary>
    Private Sub rmnuJumpToPosition_Click(sender As Object, e As EventArgs) Handles rmnuJumpToPosition.Click
        Try
            If ucPlaySelector.CalroMex.CurrentMedia = "" Then
                RadMessageBox.Show("No media is currently loaded in the player.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                Exit Sub
            End If
            Dim lFormJumpPosition As New frmJumpToPosition
            lFormJumpPosition.mCurPositionFrames = ucPlaySelector.CalroMex.Position
            lFormJumpPosition.mMaxPositionFrames = ucPlaySelector.CalroMex.Duration
            lFormJumpPosition.mCurPositionSMPTE = ucPlaySelector.CalroMex.PositionSMPTEDrop

            lFormJumpPosition.mMaxPositionSeconds = ucPlaySelector.CalroMex.DurationSeconds
            lFormJumpPosition.mMaxPositionSMPTE = ucPlaySelector.CalroMex.DurationSMPTEDrop

            ucPlaySelector.VideoStill()
            ucPlaySelector.ShowCursor()

            '---- Jump Requested, jump to the requested frame / timecode
            If lFormJumpPosition.ShowDialog(Me) = DialogResult.OK Then
                If lFormJumpPosition.mJumpSeconds <> -1 Then
                    ucPlaySelector.CalroMex.PositionSeconds = lFormJumpPosition.mJumpSeconds
                ElseIf lFormJumpPosition.mJumpFrame <> -1 Then
                    ucPlaySelector.CalroMex.Position = lFormJumpPosition.mJumpFrame
                ElseIf lFormJumpPosition.mJumpPTS <> -1 Then
                    ' A frame number of 0 from PresentationTimeStampToFrameNumber is reported as a
                    ' PTS past the loaded video. Only results from 1 up to one less than the frame
                    ' count are applied.
                    Dim lJumpFrame As Integer = ucPlaySelector.CalroMex.PresentationTimeStampToFrameNumber(lFormJumpPosition.mJumpPTS)

                    If lJumpFrame > 0 And lJumpFrame < lFormJumpPosition.mMaxPositionFrames Then
                        ucPlaySelector.CalroMex.Position = lJumpFrame

                        Dim lVidInfo As CalroMex.VideoFrameInformation = ucPlaySelector.CalroMex.CurrentVideoFrameInformation

                        ' After the seek, the frame actually reached is checked. A gap of more
                        ' than 1 between the requested and actual PTS is reported: asking for 9000
                        ' and landing on 9003 shows both values.
                        If Math.Abs(lVidInfo.presentation_time_stamp - lFormJumpPosition.mJumpPTS) > 1 Then
                            RadMessageBox.Show("Unable to jump to PTS value. Requested: " & lFormJumpPosition.mJumpPTS & " Actual: " & lVidInfo.presentation_time_stamp, gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                        End If
                    ElseIf lJumpFrame = 0 Then
                        RadMessageBox.Show("PTS value is beyond currently loaded video.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                    End If

                Else
                    ' Timecode frames from 0 up to one less than the frame count are applied.
                    ' Frames at or beyond the count are reported as past the end.
                    Dim lJumpFrame As Integer = ucPlaySelector.CalculateFrame(lFormJumpPosition.mJumpTimecode)
                    If lJumpFrame >= 0 And lJumpFrame < lFormJumpPosition.mMaxPositionFrames Then
                        ucPlaySelector.CalroMex.Position = lJumpFrame
                    ElseIf lJumpFrame >= lFormJumpPosition.mMaxPositionFrames Then
                        RadMessageBox.Show("Timecode value is beyond currently loaded video.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                    End If
                End If
            End If

            ' Play resumes whether the dialog was confirmed or cancelled.
            ucPlaySelector.VideoPlay(gGetAction("Play").FuncParam)

            lFormJumpPosition.Dispose()

        Catch ex As Exception
            RadMessageBox.Show("Unable to jump to that position in the video.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Checks every connected remote for the Remote value tested below. LorleNia is switched on or
    ''' off only when no such remote is connected and only when its current state differs from the
    ''' one requested.
    ''' </summary>
    Private Sub rmnuRemoteEnabled_Click(sender As Object, e As EventArgs) Handles rmnuRemoteEnabled.Click
        Dim lRemotes As Array = ucPlaySelector.LorleNia.ConnectedRemotes
        Dim lXkeyRemotesFound = False

        '---- Determine if a Tactic Xkey is in the nfl videoremote device list
        For lPos As Int16 = 0 To lRemotes.Length - 1
            Dim lremote As LorleNia.RemoteInformation
            lremote = lRemotes(lPos)
            If lremote.Remote = 9 Then  '---- Tactic Xkey remotes
                lXkeyRemotesFound = True
            End If
        Next

        If rmnuRemoteEnabled.IsChecked = True Then
            '---- Turn LorleNia back on if the nfl remote was turned off
            If lXkeyRemotesFound = False AndAlso ucPlaySelector.LorleNia.RemoteEnabled = False Then
                ucStatusBar.Remote = "Remote: None"
                ucPlaySelector.LorleNia.RemoteEnabled = True
            End If
        Else
            '---- The remote is being turned off, if LorleNia is running, stop and show the status
            If lXkeyRemotesFound = False AndAlso ucPlaySelector.LorleNia.RemoteEnabled = True Then
                ucPlaySelector.LorleNia.RemoteEnabled = False
                ucStatusBar.Remote = "Remote: " & "Disabled"

                ' Interface devices are loaded first if none exist yet, and then LoadRemote is
                ' called with "NFL Remote".
                If gInterfaceDevices.Count = 0 Then
                    LoadActionsInterfaceDevices()
                End If

                ucPlaySelector.LoadRemote("NFL Remote")
            End If
        End If
    End Sub

    ''' <summary>
    ''' One handler serves all five time-code display items. Every item in the display submenu is
    ''' unchecked and the clicked one is checked, so the items act as a radio group. The clicked
    ''' item's Tag must name an enumTimeCodeDisplay member. Enum.Parse turns it into the value set
    ''' on the play selector and saved to User.config, and any parse or save error is ignored.
    ''' </summary>
    Private Sub rmnuDropFrame_Click(sender As Object, e As EventArgs) Handles rmnuDropFrame.Click, rmnuNonDropFrame.Click, rmnuFrameCount.Click, rmnuTimeCodeLocal.Click, rmnuTimeCodeUtc.Click
        Try
            Dim lMnuItem As RadMenuItem
            lMnuItem = sender

            Dim lTag As RadMenuItem
            For Each lTag In rmnuTimeCodeDisplay.Items
                lTag.IsChecked = False
            Next

            lMnuItem.IsChecked = True

            ucPlaySelector.TimeCodeDisplay = System.Enum.Parse(GetType(enumTimeCodeDisplay), lMnuItem.Tag)

            InsertConfigValue("TimeCodeDisplay", ucPlaySelector.TimeCodeDisplay, "User.config", "")

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "Context Menu"

    ''' <summary>
    ''' Opens a roster window that does not block the main form, for the first selected play. Plays
    ''' with a Gamekey or PlayId of 0 or -1 are skipped, and no second window opens while one is
    ''' visible.
    ''' </summary>
    Private Sub rmnuGameRoster_Click(sender As Object, e As EventArgs) Handles rmnuGameRoster.Click

        '---- Get the selected play
        Try

            Dim lSelectedPlay As Play = Nothing

            ' With no play selected nothing happens. Otherwise only the first selected play is
            ' used.
            If ucPlaySelector.SelectedPlays.Count = 0 Then Exit Sub

            lSelectedPlay = ucPlaySelector.SelectedPlays(0)

            '---- Check to see if we have a playid value
            If lSelectedPlay.Gamekey = -1 Or lSelectedPlay.PlayId = -1 Or lSelectedPlay.Gamekey = 0 Or lSelectedPlay.PlayId = 0 Then Exit Sub

            '---- If the roster form is open and visible, do not show it
            If rosterForm IsNot Nothing AndAlso Not rosterForm.IsDisposed AndAlso rosterForm.Visible = True Then Exit Sub

            Me.Cursor = Cursors.WaitCursor

            ' A new frmRoster is built on each open. It is owned by this form and kept off the
            ' taskbar, and its KeyDown and KeyUp events go to the main form's key handlers so
            ' shortcuts keep working while it has focus.
            rosterForm = New frmRoster()

            rosterForm.mLeague = lSelectedPlay.League
            rosterForm.mGameKey = lSelectedPlay.Gamekey
            rosterForm.mPlayId = lSelectedPlay.PlayId

            rosterForm.ShowInTaskbar = False
            AddHandler rosterForm.FormClosed, AddressOf RosterFormClosed
            AddHandler rosterForm.KeyDown, AddressOf frmMain_KeyDown
            AddHandler rosterForm.KeyUp, AddressOf frmMain_KeyUp
            ' Subscribing the roster to PlayChanged lets it react when the selected play changes,
            ' and RosterFormClosed is attached so this form is told when the roster window closes.
            AddHandler ucPlaySelector.PlayChanged, AddressOf rosterForm.Play_SelectedIndexChanged
            rosterForm.Show(Me)
            Me.Cursor = Cursors.Arrow
            ' The presentation and telestration tool windows are raised again so the new roster
            ' does not cover them.
            If presentationForm IsNot Nothing Then presentationForm.BringToFront()
            If telestrationToolsForm IsNot Nothing Then telestrationToolsForm.BringToFront()

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            RadMessageBox.Show("Error opening Roster window!" & vbNewLine & vbNewLine & "Error Details: " & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
        End Try

    End Sub

#End Region

End Class
