' Turns events from the on-screen thumbstick controller into playback commands: play rates,
' previous or next clip, full screen, tagging and moving the controller. A timer keeps the
' position label current. Opening a file goes from the menu's file dialog into PlayVideoFile,
' which sends MXF files, MP4 files with a matching .xchange file, and .visionplaylist files to
' their own loaders. Any other file is wrapped in a VideoClip, given to the presentation mode, and
' then the labels, play flags and overlay state are reset. The flag bYValueResetVirtual is shared
' between move events: the stick must come back to the centre band before another clip change or
' rate command is accepted.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Timers
Imports CalmeTia.CachingServiceManager
Imports System.ServiceModel
Imports CalmeTia.ControlMessagingServiceManager
Imports System.Runtime.InteropServices
Imports JalnoTra.CPlay
Imports CalmeTia.SYRITRA.PowerPoint
Imports JalnoTra
Imports JalnoTra.MediaXML
Imports SYRITRAMessageBox
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Form Memory Variables"

#End Region

#Region " Windows Form Designer generated code "
#End Region

#Region "Control Event Handlers"
#Region "Thumbstick"

    ''' <summary>
    ''' When the stick is released, pause mode shows a still frame; otherwise play returns to normal
    ''' speed, but only if the rate is not already 1.
    ''' </summary>
    Private Sub ProcessUpThumbstick(ByVal location As SizeF) Handles mFrmThumbstick.touchUp
        If mFrmThumbstick.bPauseMode Then
            VideoStill()
        Else
            If Me.CalroMex.PlayRate <> 1 Then
                VideoPlay(1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' While tagging, stick movement is ignored entirely.
    ''' </summary>
    Private Sub ProcessMoveThumbstick(ByVal location As SizeF) Handles mFrmThumbstick.touchMove
        Try
            If gAppState = eAppState.Tagging Then
                Exit Sub
            End If

            ' Both axes are shifted by 45 before the band tests. For example, a raw (25, 30)
            ' becomes (70, 75), which lies in the centre band and arms bYValueResetVirtual.
            location.Width = location.Width + 45.0F
            location.Height = location.Height + 45.0F
            ' The centre band is height strictly between 50 and 100 with width from 65 to 85
            ' inclusive; only this band sets the flag.
            If location.Height < 100 And location.Height > 50 And location.Width <= 85 And location.Width >= 65 Then
                bYValueResetVirtual = True
            End If
            ' A low height inside the same width band means previous clip. The flag is cleared, so
            ' holding the stick there changes only one clip until it returns to centre.
            If location.Height < 50 And location.Width <= 85 And location.Width >= 65 Then
                If bYValueResetVirtual = True Then
                    bYValueResetVirtual = False
                    VideoPlay(0)
                    ' Playback is paused and pending UI messages are processed before the clip
                    ' changes.
                    Application.DoEvents()
                    ChangeVideoClip(-1, True)
                    panCommand.Text = "Command: Prev Clip"
                    Exit Sub
                End If
            End If
            ' Height above 100 in the same width band means next clip. For example, raw (25, 60)
            ' becomes (70, 105).
            If location.Height > 100 And location.Width <= 85 And location.Width >= 65 Then
                If bYValueResetVirtual = True Then
                    bYValueResetVirtual = False
                    VideoPlay(0)
                    Application.DoEvents()
                    ChangeVideoClip(1, True)
                    panCommand.Text = "Command: Next Clip"
                    Exit Sub
                End If
            End If

            ' Width bands are tested from the left and the right edges inward, and the first match
            ' wins. Below 50 is reverse 3x (paused: -0.3), below 60 is reverse 2x (paused: -0.05),
            ' below 75 is reverse 1x (nothing when paused). Above 90 is 3x (paused: 0.3), above 80
            ' is 2x (paused: 0.05). Comparing with curPlayRate keeps repeated move events from
            ' resending the same rate.
            If location.Width < 50 And bYValueResetVirtual = True Then
                If mFrmThumbstick.bPauseMode = True Then
                    If curPlayRate <> -0.3 Then
                        panCommand.Text = "Command: Rev Slow-Mo"
                        VideoPlay(-0.3)
                    End If
                Else
                    panCommand.Text = "Command: Rev 3x"
                    If curPlayRate <> -3 Then VideoPlay(-3)
                End If
            ElseIf location.Width < 60 And bYValueResetVirtual = True Then
                If mFrmThumbstick.bPauseMode = False Then
                    panCommand.Text = "Command: Rev 2x"
                    If curPlayRate <> -2 Then VideoPlay(-2)
                Else
                    If curPlayRate <> -0.05 Then
                        panCommand.Text = "Command: Rev Frame"
                        VideoPlay(-0.05)
                    End If
                End If

            ElseIf location.Width < 75 And bYValueResetVirtual = True Then
                If mFrmThumbstick.bPauseMode = False Then
                    panCommand.Text = "Command: Rev"
                    If curPlayRate <> -1 Then VideoPlay(-1)
                End If
            ElseIf location.Width > 90 And bYValueResetVirtual = True Then
                If mFrmThumbstick.bPauseMode = True Then
                    If curPlayRate <> 0.3 Then
                        panCommand.Text = "Command: Slow-Mo"
                        VideoPlay(0.3)
                    End If
                Else
                    panCommand.Text = "Command: FF 3x"
                    If curPlayRate <> 3 Then VideoPlay(3)
                End If

            ElseIf location.Width > 80 And bYValueResetVirtual = True Then
                If mFrmThumbstick.bPauseMode = False Then
                    panCommand.Text = "Command: FF 2x"
                    If curPlayRate <> 2 Then VideoPlay(2)
                Else
                    If curPlayRate <> 0.05 Then
                        panCommand.Text = "Command: Frame"
                        VideoPlay(0.05)
                    End If
                End If

            Else
                If mFrmThumbstick.bPauseMode = False Then
                    panCommand.Text = "Command: "
                    If curPlayRate <> 1 Then VideoPlay(1)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnXUpVirtual() Handles mFrmThumbstick.btnXUp
        Try
            panCommand.Text = "Command: Full Screen"
            VideoFull()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Toggles the controller between the left and right edges of the full-screen monitor, centred
    ''' vertically. For example, bounds X 1920 and width 1920 with a 300-wide controller put it at X
    ''' 3540 on the right.
    ''' </summary>
    Private Sub btnYUpVirtual() Handles mFrmThumbstick.btnYUp
        Try
            If gTabletModeControllerPosition = eTabletModeControllerPositions.Left Then
                mFrmThumbstick.Location = New System.Drawing.Point(System.Windows.Forms.Screen.AllScreens(Me.CalroMex.FullScreenMonitor).Bounds.Location.X + System.Windows.Forms.Screen.AllScreens(Me.CalroMex.FullScreenMonitor).Bounds.Size.Width - mFrmThumbstick.Width, _
                                                             CInt(System.Windows.Forms.Screen.AllScreens(Me.CalroMex.FullScreenMonitor).Bounds.Y + System.Windows.Forms.Screen.AllScreens(Me.CalroMex.FullScreenMonitor).Bounds.Height / 2 - mFrmThumbstick.Height / 2))
                gTabletModeControllerPosition = eTabletModeControllerPositions.Right
            Else
                mFrmThumbstick.Location = New System.Drawing.Point(System.Windows.Forms.Screen.AllScreens(Me.CalroMex.FullScreenMonitor).Bounds.Location.X, _
                                                                    CInt(System.Windows.Forms.Screen.AllScreens(Me.CalroMex.FullScreenMonitor).Bounds.Y + System.Windows.Forms.Screen.AllScreens(Me.CalroMex.FullScreenMonitor).Bounds.Height / 2 - mFrmThumbstick.Height / 2))
                gTabletModeControllerPosition = eTabletModeControllerPositions.Left
            End If
            ' The Y button image is redrawn after the move, and the new side is saved to
            ' User.config so it persists.
            mFrmThumbstick.picY.Refresh()
            InsertConfigValue("TabletModeControllerPosition", CInt(gTabletModeControllerPosition), "User.config", "Preferences/UserInterface")
        Catch ex As Exception
            Messagebox.Show("Error moving or saving the controller position.", gAppName, Messagebox.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Warning, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only acts when the notes box has focus, moving focus to the plays list; otherwise it does
    ''' nothing.
    ''' </summary>
    Private Sub btnAUpVirtual() Handles mFrmThumbstick.btnAUp
        Try
            If txtNotes.Focused Then
                lvwPlays.Focus()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Failures while tagging are reported to the user rather than ignored.
    ''' </summary>
    Private Sub btnBUpVirtual() Handles mFrmThumbstick.btnBUp
        Try
            panCommand.Text = "Command: Tag Play"
            TagCurrentPlay()
        Catch ex As Exception
            Messagebox.Show("Error tagging the current play.", gAppName, Messagebox.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Warning, ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' The drop and non-drop modes show SMPTE timecode; any other mode shows the raw position with
    ''' group separators, so 12345 shows as "12,345" in a culture that uses commas. Exceptions are
    ''' swallowed, so a failed read leaves the previous text in place.
    ''' </summary>
    Private Sub timFrame_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timFrame.Tick
        Try
            Dim position As String

            If mTimeCodeDisplay = enumTimeCodeDisplay.Drop Then
                position = Me.CalroMex.PositionSMPTEDrop.ToString()
            ElseIf mTimeCodeDisplay = enumTimeCodeDisplay.NonDrop Then
                position = Me.CalroMex.PositionSMPTE.ToString()
            Else
                position = Me.CalroMex.Position.ToString("N0")
            End If
            Me.lblPosition.Text = position
        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "Subs"

    ''' <summary>
    ''' Does nothing when the roster form was never created or is already disposed; otherwise it
    ''' closes it only if it is visible.
    ''' </summary>
    Private Sub closeRosterDialog()
        Try
            If ofrmRoster Is Nothing OrElse ofrmRoster.IsDisposed Then
                Return
            End If

            If ofrmRoster.Visible Then
                ofrmRoster.Close()
            End If
        Catch ex As Exception

        End Try
    End Sub


    Private Sub LoadVisionPlaylist(ByVal sFileName As String)
        Try
            Dim playlistData As New MediaPlayListMemory
            ' The whole file is read and parsed as XML in memory.
            playlistData.CreateFromXMLString(System.IO.File.ReadAllText(sFileName))
            Dim bContainsPlaylists As Boolean = False
            ' Only the top-level items are checked; a single nested playlist is enough to require
            ' a choice from the user.
            For Each curMediaItem In playlistData.MediaItemsMemory
                If curMediaItem.GetType Is GetType(MediaPlayListMemory) Then
                    bContainsPlaylists = True
                    Exit For
                End If
            Next
            If bContainsPlaylists = True Then
                Dim frmSel As New frmOfflinePlaylistSelector(playlistData)
                ' Cancelling, or confirming without a selection, abandons the load without playing
                ' anything.
                If frmSel.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso frmSel.SelectedPlaylist IsNot Nothing Then
                    playlistData = frmSel.SelectedPlaylist
                    frmSel.Dispose()
                    frmSel = Nothing
                Else
                    frmSel.Dispose()
                    Exit Sub
                End If
            End If

            Dim basefound As Boolean = False

            ' The playlist's folder is compared case-insensitively with the known base paths. A
            ' match is marked Connected; otherwise a new Connected entry is added, so the folder
            ' is never listed twice.
            For Each vpath As VideoPath In gArrVideoBasePath
                If UCase(vpath.Path) = UCase(System.IO.Path.GetDirectoryName(sFileName)) Then
                    basefound = True
                    vpath.State = VideoPathState.Connected
                    Exit For
                End If
            Next
            If basefound = False Then
                Dim vpathNew As New VideoPath(System.IO.Path.GetDirectoryName(sFileName), VideoPathState.Connected)
                gArrVideoBasePath.Add(vpathNew)
            End If
            PlayMemoryPlaylist(playlistData, True, True)
        Catch ex As Exception
            Messagebox.Show("Error loading Offline Vision Playlist." & vbNewLine & _
                            vbNewLine & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub PlayVideoFile(ByVal sFileName As String, Optional ByVal bShowFilePath As Boolean = True, Optional ByVal iMarkIn As Integer = 0, Optional ByVal iMarkOut As Integer = -1, Optional loadXChangeIfAvailable As Boolean = True)
        Try

            ' An empty name returns quietly. This is the path taken when the open dialog is
            ' cancelled.
            If sFileName = "" Then
                Debug.Print("ABORT PLAY: File null")
                Exit Sub
            End If

            ' A missing file is thrown into the Catch below, so the user sees the error message.
            If Not System.IO.File.Exists(sFileName) Then
                Throw New System.Exception("File not found")
            End If

            AbortFindVideo()

            Me.lblVideoNotFound.Visible = False
            Me.lblVideoNotFoundPath.Visible = False

            closeRosterDialog()
            Me.lvwPlays.SelectedItems.Clear()
            ClearPlays()
            bBeganSearch = False

            Me.lvwPlays.ListViewItemSorter = Nothing
            ' Current media and the play list are cleared before the extension dispatch, so the
            ' specialised loaders also start from an empty state.
            Me.CalroMex.ClearMedia()

            ' Extensions are compared upper-cased, so ".mxf" and ".MXF" both match. These early
            ' exits skip the state resets further down, but the Finally still restores the cursor.
            If UCase(System.IO.Path.GetExtension(sFileName)) = ".MXF" Then
                LoadMXFFile(sFileName)
                Exit Sub
            End If

            If UCase(System.IO.Path.GetExtension(sFileName)) = ".MP4" And loadXChangeIfAvailable = True Then

                ' The sidecar path replaces the extension text, so "C:\v\game.mp4" is checked as
                ' "C:\v\game.xchange". Passing False for loadXChangeIfAvailable forces normal MP4
                ' playback.
                If System.IO.File.Exists(sFileName.Replace(System.IO.Path.GetExtension(sFileName), ".xchange")) Then
                    Dim relFileRef As String = getRelFromFullPath(sFileName)

                    If relFileRef <> "" Then
                        LoadMP4FileWithXchange(sFileName, sFileName.Replace(System.IO.Path.GetExtension(sFileName), ".xchange"), relFileRef)
                    Else
                        LoadMP4FileWithXchange(sFileName, sFileName.Replace(System.IO.Path.GetExtension(sFileName), ".xchange"), "")
                    End If

                    Exit Sub
                End If
            End If

            If UCase(System.IO.Path.GetExtension(sFileName)) = ".VISIONPLAYLIST" Then
                LoadVisionPlaylist(sFileName)
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor

            Dim frmT As Form = Nothing
            ' If frmT holds a form after this call, it is closed once the media has been set, and
            ' any error while closing is ignored.
            CheckForIndexFile(sFileName, frmT)

            Dim tClip As New VideoClip

            tClip.FullPath = sFileName
            tClip.RelativePath = ""
            tClip.MarkIn = iMarkIn
            tClip.MarkOut = iMarkOut
            ' A failed load shows a message but does not stop the method; the labels and flags
            ' below are still reset.
            Dim bLoadSuccess As Boolean = mPresentationMode.SetCurrentMedia(tClip)
            If bLoadSuccess = False Then
                displayMediaNotLoadedMessage()
            End If

            Try
                If Not frmT Is Nothing Then
                    frmT.Close()
                End If
            Catch ex As Exception

            End Try

            ' Top and bottom text sizes are recalculated only when the aspect ratio width changes.
            ' The last value is cached in mPrevAspectRatioWidth.
            If mPrevAspectRatioWidth <> Me.CalroMex.VideoAspectRatioWidth Then
                SetTopBottomTextSize()
                mPrevAspectRatioWidth = Me.CalroMex.VideoAspectRatioWidth
            End If

            'Move the Bottom Text under the media player based off what aspect ratio we determined
            Me.lblBottomText.Location = New System.Drawing.Point(Me.CalroMex.Location.X, (Me.CalroMex.Location.Y + Me.CalroMex.Height))

            ' The starting rate comes from the parameter configured for the "Play" action.
            VideoPlay(gGetAction("Play").FuncParam)
            If bShowFilePath Then
                mPresentationMode.SetBottomText(Me.CalroMex.CurrentMedia)
                Me.lblBottomText.Text = Me.CalroMex.CurrentMedia
            Else
                mPresentationMode.SetBottomText("")
                Me.lblBottomText.Text = ""
            End If
            mPresentationMode.SetTopText("")
            Me.lblTopText.Text = ""
            mPlayingFile = True
            ' Switching away from a vendor disk clears the plays list again, and both the
            ' vendor-disk and MXF flags are dropped because a plain file is now playing.
            If mPlayingVendorDisk = True Then
                ClearPlays()
                bBeganSearch = False
            End If
            mPlayingVendorDisk = False
            mPlayingMXFFile = False

            ' Any overlay from earlier media is turned off and its bitmap disposed. The overlay
            ' marks go back to -1 and the keys to empty.
            Me.CalroMex.OverlayEnabled = False
            If Not mBitMapOverlay Is Nothing Then
                mBitMapOverlay.Dispose()
            End If

            mOverlayMarkIn = -1
            mOverlayMarkOut = -1
            mOverlayGameKey = ""
            mOverlayPlayId = ""

        Catch ex As Exception
            Messagebox.Show("Error playing file '" & sFileName & "'.", gAppName, Messagebox.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Warning, ex)
        Finally
            ' Runs on every exit, including early returns and errors, so the wait cursor set above
            ' is never left behind.
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub
#End Region

#Region "Menu Handlers"
#Region "File"

    Private Sub mnuFile_OpenVideoFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_OpenVideoFile.Click
        Dim sFileName As String = ""
        ' Playback is paused in its own Try, so a failure here does not prevent the dialog from
        ' opening.
        Try
            VideoStill()
        Catch ex As Exception

        End Try

        Try
            With Me.OpenFileDialog1
                .FileName = ""
                .Title = "Select the Video File to Play"
                .Multiselect = False
                .Filter = "Media (*.mpg;*.mpeg;*.m2v;*.m2t;*.ts;*.m2ts;*.dv;*.omf;*.avi;*.mxf;*.wmv;*.asf;*.mov;*.mp4;*.m4v;*.visionplaylist)|*.mpg;*.mpeg;*.m2v;*.m2t;*.ts;*.m2ts;*.dv;*.omf;*.avi;*.mxf;*.wmv;*.asf;*.mov;*.mp4;*.m4v;*.visionplaylist"
                'work around for issue with open dialog hiding under other windows
                ShowCursor()
                ' If the dialog is cancelled or fails, sFileName stays empty and PlayVideoFile
                ' returns at once.
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    sFileName = .FileName
                End If
            End With

        Catch ex As Exception
            Messagebox.Show("Error opening Windows Folder Browser Dialog." & vbLf & vbLf & "Error Details:" & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Stop, ex)
        End Try

        PlayVideoFile(sFileName, True)

    End Sub


#End Region


#End Region

End Class
