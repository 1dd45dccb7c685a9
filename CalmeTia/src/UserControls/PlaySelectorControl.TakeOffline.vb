' Builds an offline copy of the selected plays and relays presentation-mode events to this
' control's UI. The take-offline handler asks for a target folder and locates the user's system
' "My Clipboard" playlist. It attaches a new playlist there and adds one media item per coaching
' clip, or per selected camera angle for game plays. It then creates the folder, extracts the
' clips into it, writes a .visionplaylist file and detaches the playlist again. The remaining
' handlers show video properties, hide or show the video-not-found labels, update overlay text and
' telestration, and run a one-shot timer that leaves attendee mode when the presenter does not
' answer.
Imports System.IO
Imports AxCalroMex
Imports Telerik.WinControls

Namespace UserControls
Partial Public Class PlaySelectorControl
    Inherits UserControl
    Implements Models.ISubscriber

    ''' <summary>
    ''' The order of steps matters: the playlist must be attached under "My Clipboard" before items
    ''' are added, and it must be detached on every exit path after that point, including the
    ''' no-angle exit, the normal end and the Catch.
    ''' </summary>
    Private Sub cMnuPlayTakeOffline_Click(ByVal sender As Object _
                                          , ByVal e As System.EventArgs) Handles cMnuPlayTakeOffline.Click
        ' Declared outside the Try so the Catch block can still reach it and detach a partly built
        ' playlist.
        Dim _mpl As JalnoTra.MediaPlayList = Nothing

        'Declare user selections
        Dim selectedVideoQuality As New ArrayList

        Dim frmSelection As New frmOfflinePlaylistAdHoc
        Dim myOfflineFolder As JalnoTra.MediaPlayList = Nothing

        Dim strChosenFolderName As String
        Dim strChosenFullPath As String
        Dim strSafeFileName As String

        ' Running prefix that goes up by one for every item added, across all plays. It keeps
        ' names unique and in order. For example, two game plays with Sideline and EndZone checked
        ' give prefixes 1 and 2 for the first play, and 3 and 4 for the second.
        Dim lVideoClipIndex As Integer = 1

        Try

            Try
                Call ShowCursor()

                ' Get the planning Information for later storage in the playlist.
                If frmSelection.ShowDialog(Me) = DialogResult.Cancel Then
                    ' Exit Sub inside the Try still runs the outer Finally, so the cursor is reset
                    ' and the dialog is disposed.
                    Exit Sub
                End If
            Catch ex As Exception

            End Try

            strChosenFullPath = frmSelection.mFullPath
            strChosenFolderName = frmSelection.mFileName
            ' The sanitized name becomes the playlist name, the folder name prefix and the
            ' .visionplaylist file name, so all three stay in step.
            strSafeFileName = RemoveInvalidFileNameChars(strChosenFolderName)

            selectedVideoQuality.Add(0) ' Proxy videos
            selectedVideoQuality.Add(3) ' iMedia Video
            selectedVideoQuality.Add(2) ' Broadcast quality video

            _mpl = New JalnoTra.MediaPlayList

            'Validate the Microsoft Cloud connection is OK
            Dim bMPLSuccess As Boolean = False
            ' The playlist manager is created on first use; after this call, CurrentUser decides
            ' whether the user can have playlists at all.
            If gMPLManager Is Nothing Then
                InitializePlaylistManager()
            End If
            If gMPLManager.CurrentUser Is Nothing Then
                RadMessageBox.Show("This user is not setup for playlists or something is wrong with the GamevideoUser database connection.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                Exit Sub
            End If

            'Connect to the Azure webservice for this playlist to get the "My Clipboard" user folder info
            Dim _mplUser As JalnoTra.MediaPlayList = gMPLManager.GetMediaPlaylist(gMPLManager.CurrentUser.RootMediaItemID)

            ' Takes the first child of the user's root playlist whose name is exactly "My
            ' Clipboard" and that is also flagged as a system playlist. A user folder with the
            ' same name but no system flag is skipped.
            For Each _item As JalnoTra.MediaPlayList In _mplUser.MediaItems
                If _item.Name = "My Clipboard" And _item.IsSystemPlaylist Then
                    bMPLSuccess = True
                    myOfflineFolder = _item
                    Exit For
                End If
            Next


            ' No matching folder means a silent exit with no message; nothing has been attached
            ' yet, so nothing needs undoing.
            If Not bMPLSuccess Then
                Exit Sub
            End If


            'Create new playlist
            _mpl = New JalnoTra.MediaPlayList

            'Set my my playlist inheriting permissions from the My Clipboard folder containing it for the offline playlist media playlist.
            _mpl.InheritPermissions = True

            With _mpl
                .Name = strSafeFileName
                .Description = ""
            End With

            ' Attaching the playlist gives it the ParentObject that every later Remove call goes
            ' through.
            myOfflineFolder.MediaItems.Add(_mpl)

            Application.DoEvents()

            'Update vars to local playlist info.
            strChosenFolderName = strSafeFileName & " (" & _mpl.MediaItemID & ")"

            'Validate the user checked at least one video source
            Dim selectedSourcesCount As Integer = 0
            ' Counts how many of the six camera sources are checked; the per-angle blocks below
            ' test the same six flags again for each play.
            If cameraAngleThumbs.IsCameraAngleSelected(Models.CameraSourceId.Scoreboard) Then selectedSourcesCount += 1
            If cameraAngleThumbs.IsCameraAngleSelected(Models.CameraSourceId.Sideline) Then selectedSourcesCount += 1
            If cameraAngleThumbs.IsCameraAngleSelected(Models.CameraSourceId.EndZone) Then selectedSourcesCount += 1
            If cameraAngleThumbs.IsCameraAngleSelected(Models.CameraSourceId.EndZone2) Then selectedSourcesCount += 1
            If cameraAngleThumbs.IsCameraAngleSelected(Models.CameraSourceId.Truck) Then selectedSourcesCount += 1
            If cameraAngleThumbs.IsCameraAngleSelected(Models.CameraSourceId.All29) Then selectedSourcesCount += 1

            ' With no angle checked, the playlist is detached with False and the method ends. This
            ' applies even when every selected play is a coaching item, whose clips do not use the
            ' angles.
            If selectedSourcesCount = 0 Then
                _mpl.ParentObject.MediaItems.Remove(_mpl, False)
                Exit Sub
            End If

            Dim totalPlaysChecked As Integer = ucPlayList.SelectedPlays.Count
            Dim totalPlaysProcessed As Integer = 0

            'Transfer plays from the CoachPresenter to the public "My Playlists" location that the Microsoft Cloud service is looking at to upload the plays.
            For Each Play As Play In ucPlayList.SelectedPlays

                totalPlaysProcessed += 1
                Application.DoEvents()

                ' A play whose Gamekey and PlayId are both zero or negative is treated as a
                ' coaching item. If either one is positive, the play takes the per-angle branch.
                If Play.Gamekey <= 0 AndAlso Play.PlayId <= 0 Then
                    'A coaching item was added to the playlist, so export the actual coach video clip for each VideoClip item in the collection
                    For Each _vc As VideoClip In Play.VideoClips

                        Dim vid As New JalnoTra.VideoClip
                        vid.Name = _vc.Name
                        vid.Description = If(_vc.Description Is Nothing, "", _vc.Description)
                        vid.MarkIn = 0
                        vid.MarkOut = -1

                        ' "CoachSideline" is mapped directly. Any other source has every "Coach"
                        ' removed and is parsed by member name, so "CoachEndZone" becomes EndZone.
                        ' A name with no matching member makes Enum.Parse throw, and the outer
                        ' Catch then removes the playlist with True.
                        If _vc.Source = "CoachSideline" Then
                            vid.VideoSource = JalnoTra.VideoSource.Sideline
                        Else
                            vid.VideoSource = DirectCast(System.Enum.Parse(GetType(JalnoTra.VideoSource), Replace(_vc.Source, "Coach", "")), JalnoTra.VideoSource)
                        End If


                        ' A Nothing orientation is parsed as "None". Any other value must exactly
                        ' match a member name of the Orientation enum, or Enum.Parse throws.
                        vid.Orientation = DirectCast(System.Enum.Parse(GetType(JalnoTra.Orientation), If(_vc.Orientation, "None")), JalnoTra.Orientation)
                        ' The path is relative to the export folder, for example "Week 3
                        ' (42)\5_Drill", where 5 is the running prefix.
                        vid.RelativePath = strChosenFolderName & "\" & lVideoClipIndex & "_" & _vc.Name
                        _mpl.MediaItems.Add(vid)
                        lVideoClipIndex += 1
                    Next
                Else
                    ' Each checked angle adds its own item, so a play with three angles checked
                    ' yields three items. The six blocks differ only in VideoSource and the path
                    ' suffix. For example, prefix 1, game key 123 and play 45 give "Week 3
                    ' (42)\1_123_45_Scoreboard".
                    If cameraAngleThumbs.IsCameraAngleSelected(Models.CameraSourceId.Scoreboard) Then
                        Dim vid As New JalnoTra.Play
                        vid.League = Helpers.GetLeague(Play.League)
                        vid.GameKey = Play.Gamekey
                        vid.PlayID = Play.PlayId
                        vid.Name = Play.ToString()
                        vid.Description = If(Play.PlayDescription Is Nothing, "", Play.PlayDescription)
                        vid.VideoSource = JalnoTra.VideoSource.Scoreboard
                        vid.MarkOut = -1
                        vid.RelativePath = strChosenFolderName & "\" & lVideoClipIndex & "_" & Play.Gamekey & "_" & Play.PlayId & "_Scoreboard"
                        _mpl.MediaItems.Add(vid)
                        lVideoClipIndex += 1
                    End If

                    If cameraAngleThumbs.IsCameraAngleSelected(Models.CameraSourceId.Sideline) Then
                        Dim vid As New JalnoTra.Play
                        vid.League = Helpers.GetLeague(Play.League)
                        vid.GameKey = Play.Gamekey
                        vid.PlayID = Play.PlayId
                        vid.Name = Play.ToString()
                        vid.Description = If(Play.PlayDescription Is Nothing, "", Play.PlayDescription)
                        vid.VideoSource = JalnoTra.VideoSource.Sideline
                        vid.MarkOut = -1
                        vid.RelativePath = strChosenFolderName & "\" & lVideoClipIndex & "_" & Play.Gamekey & "_" & Play.PlayId & "_Sideline"
                        _mpl.MediaItems.Add(vid)
                        lVideoClipIndex += 1
                    End If

                    If cameraAngleThumbs.IsCameraAngleSelected(Models.CameraSourceId.EndZone) Then
                        Dim vid As New JalnoTra.Play
                        vid.League = Helpers.GetLeague(Play.League)
                        vid.GameKey = Play.Gamekey
                        vid.PlayID = Play.PlayId
                        vid.Name = Play.ToString()
                        vid.Description = If(Play.PlayDescription Is Nothing, "", Play.PlayDescription)
                        vid.VideoSource = JalnoTra.VideoSource.EndZone
                        vid.MarkOut = -1
                        ' The suffix is spelled "_Endzone" with a lower-case z, while the enum
                        ' member is EndZone, so file names do not follow the enum spelling.
                        vid.RelativePath = strChosenFolderName & "\" & lVideoClipIndex & "_" & Play.Gamekey & "_" & Play.PlayId & "_Endzone"
                        _mpl.MediaItems.Add(vid)
                        lVideoClipIndex += 1
                    End If

                    If cameraAngleThumbs.IsCameraAngleSelected(Models.CameraSourceId.EndZone2) Then
                        Dim vid As New JalnoTra.Play
                        vid.League = Helpers.GetLeague(Play.League)
                        vid.GameKey = Play.Gamekey
                        vid.PlayID = Play.PlayId
                        vid.Name = Play.ToString()
                        vid.Description = If(Play.PlayDescription Is Nothing, "", Play.PlayDescription)
                        vid.VideoSource = JalnoTra.VideoSource.EndZone2
                        vid.MarkOut = -1
                        vid.RelativePath = strChosenFolderName & "\" & lVideoClipIndex & "_" & Play.Gamekey & "_" & Play.PlayId & "_Endzone2"
                        _mpl.MediaItems.Add(vid)
                        lVideoClipIndex += 1
                    End If

                    ' The Truck camera selection maps to the Network source, and its files carry
                    ' the "_Network" suffix rather than "_Truck".
                    If cameraAngleThumbs.IsCameraAngleSelected(Models.CameraSourceId.Truck) Then
                        Dim vid As New JalnoTra.Play
                        vid.League = Helpers.GetLeague(Play.League)
                        vid.GameKey = Play.Gamekey
                        vid.PlayID = Play.PlayId
                        vid.Name = Play.ToString()
                        vid.Description = If(Play.PlayDescription Is Nothing, "", Play.PlayDescription)
                        vid.VideoSource = JalnoTra.VideoSource.Network
                        vid.MarkOut = -1
                        vid.RelativePath = strChosenFolderName & "\" & lVideoClipIndex & "_" & Play.Gamekey & "_" & Play.PlayId & "_Network"
                        _mpl.MediaItems.Add(vid)
                        lVideoClipIndex += 1
                    End If

                    If cameraAngleThumbs.IsCameraAngleSelected(Models.CameraSourceId.All29) Then
                        Dim vid As New JalnoTra.Play
                        vid.League = Helpers.GetLeague(Play.League)
                        vid.GameKey = Play.Gamekey
                        vid.PlayID = Play.PlayId
                        vid.Name = Play.ToString()
                        vid.Description = If(Play.PlayDescription Is Nothing, "", Play.PlayDescription)
                        vid.VideoSource = JalnoTra.VideoSource.All29
                        vid.MarkOut = -1
                        vid.RelativePath = strChosenFolderName & "\" & lVideoClipIndex & "_" & Play.Gamekey & "_" & Play.PlayId & "_All29"
                        _mpl.MediaItems.Add(vid)
                        lVideoClipIndex += 1
                    End If

                End If
            Next Play

            Me.Cursor = Cursors.WaitCursor

            ' The folder is created under the chosen path with the same "name (ID)" text that
            ' starts every RelativePath, so extracted files line up with the playlist items.
            If Not Directory.Exists(IO.Path.Combine(strChosenFullPath, strChosenFolderName)) Then
                Directory.CreateDirectory(IO.Path.Combine(strChosenFullPath, strChosenFolderName))
            End If

            'The folder name should be the same as the playlist name so we get the media items created for user.
            Application.DoEvents()
            ' Receives the folder that the RelativePath values above are relative to.
            Call ExtractVideoClipsAdHoc(Path.Combine(strChosenFullPath, strChosenFolderName), False)
            Application.DoEvents()

            'Export the plays to the CalmeTia file format so it can be read by CalmeTia to check in the media items that will get created for the user before we trigger the CloudInbox service
            'to upload the files and create the proxies.
            _mpl.ExportToXML(Path.Combine(strChosenFullPath, strSafeFileName) & ".visionplaylist")
            Application.DoEvents()

            'Remove local playlist without deleting the MediaItem or the underlying files that have already been copied into the temp folder where the youtube videos were created.
            _mpl.ParentObject.MediaItems.Remove(_mpl, False)
            ' From here on the playlist is no longer attached; the Catch would find no parent to
            ' remove it from.
            Application.DoEvents()

            Me.Cursor = Cursors.Arrow


            ' _mpl.Name equals the sanitized name, so the path shown matches the file written by
            ' ExportToXML.
            RadMessageBox.Show("Offline playlist process completed successfully." & vbCrLf & vbCrLf & "Open file '" & (IO.Path.Combine(strChosenFullPath, _mpl.Name) & ".visionplaylist").ToString() & "' in CalmeTia to load the offline playlist." & "", gAppName, MessageBoxButtons.OK, RadMessageIcon.Info)

        Catch ex As Exception
            ' A failure removes the playlist with True, unlike the False used on the normal and
            ' no-angle paths. Errors during this cleanup are swallowed so that the failure message
            ' below still appears.
            Try
                If _mpl IsNot Nothing Then
                    Dim _str As String = _mpl.Name
                    _mpl.ParentObject.MediaItems.Remove(_mpl, True)
                End If
            Catch ex2 As Exception

            End Try
            RadMessageBox.Show("Offline playlist process failed." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)

        Finally
            ' Runs on every exit, including the early Exit Sub paths, so the wait cursor never
            ' stays on and the selection dialog is always disposed.
            Me.Cursor = Cursors.Arrow
            frmSelection.Dispose()
        End Try

    End Sub

    Friend Sub ucPlaylist_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ucPlayList.KeyDown
        ' Ctrl+A selects every play in the list, and Ctrl+P opens the properties dialog for the
        ' current selection.
        If e.Control And e.KeyCode = Keys.A Then ucPlayList.SelectAllPlays()
        If e.Control And e.KeyCode = Keys.C Then
        ElseIf e.Control And e.KeyCode = Keys.P Then
            DoShowVideoProperties()
        End If
    End Sub

    Private Sub mnuVideoProperties_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuVideoProperties.Click
        DoShowVideoProperties()

    End Sub

    ''' <summary>
    ''' Does nothing when no play is selected. With several selected, only the first one is passed
    ''' to the modal dialog, which is disposed after it closes.
    ''' </summary>
    Private Sub DoShowVideoProperties()
        If ucPlayList.SelectedPlays.Count > 0 Then
            Call VideoStill()
            ' Show properties of selected plays or team.
            Dim pp As New frmVideoProperties
            pp.mPlay = ucPlayList.SelectedPlays(0)
            Call ShowCursor()
            pp.ShowDialog()
            pp.Dispose()
        End If

    End Sub


    ''' <summary>
    ''' The presentation-mode event may be raised off the UI thread, so the call is marshalled
    ''' through Me.Invoke when the label requires it. Errors from ShowVideoNotFound are logged
    ''' rather than passed back to the event source.
    ''' </summary>
    Private Sub ShowVideoNotFoundAttendee(relPath As String) Handles presentationMode.videoNotFoundEvent
        Try
            If rlblVideoNotFound.InvokeRequired Then
                Me.Invoke(CType(Sub()
                                               Try
                                                   ShowVideoNotFound(relPath, "")
                                               Catch ex As Exception
                                                   logger.Error(ex)
                                               End Try
                                           End Sub, System.Action))
            Else
                Try
                    ShowVideoNotFound(relPath, "")
                Catch ex As Exception
                    logger.Error(ex)
                End Try
            End If
        Catch ex As Exception

        End Try
    End Sub


    Private Sub PlayerMouseButtonDown(mkflags As Integer, x As Integer, y As Integer, width As Integer, height As Integer) Handles presentationMode.playerMouseButtonDown
        Try
            CalroMex.InvokeControlAction(Sub(Player)
                                               End Sub)
        Catch ex As Exception
            logger.Error(ex)
        End Try

    End Sub

    Private Sub PlayerMouseButtonUp(mkflags As Integer, x As Integer, y As Integer, width As Integer, height As Integer) Handles presentationMode.playerMouseButtonUp
        Try
            CalroMex.InvokeControlAction(Sub(Player)
                                               End Sub)
        Catch ex As Exception
            logger.Error(ex)
        End Try

    End Sub

    Private Sub PlayerMouseButtonMove(mkflags As Integer, x As Integer, y As Integer, width As Integer, height As Integer) Handles presentationMode.playerMouseButtonMove
        Try
            CalroMex.InvokeControlAction(Sub(Player)
                                               End Sub)
        Catch ex As Exception
            logger.Error(ex)
        End Try

    End Sub


    ''' <summary>
    ''' When the pointer leaves the player, telestration is ended through the player control's
    ''' InvokeControlAction; any exception is logged.
    ''' </summary>
    Private Sub PlayerMouseLeave() Handles presentationMode.playerMouseLeave
        Try
            CalroMex.InvokeControlAction(Sub(Player)
                                                   TelestrationDone()
                                               End Sub)
        Catch ex As Exception
            logger.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clears telestration in response to a presenter request, routed the same way as the
    ''' mouse-leave handler.
    ''' </summary>
    Private Sub OnClearTelestration() Handles presentationMode.eClearTelestration
        Try
            CalroMex.InvokeControlAction(Sub(Player)
                                                   ClearTelestration()
                                               End Sub)
        Catch ex As Exception
            logger.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Takes the clip at currentVideoClipIndex and tries each base video path in turn, skipping
    ''' Offline and Disabled paths and clips with an empty RelativePath. The first base path whose
    ''' directory exists and yields a media file sets FullPath and returns the clip. If none does,
    ''' the function returns Nothing.
    ''' </summary>
    Private Function GetVideoClipDetails(ByVal oPlay As Play) As VideoClip

        Dim videoClip As VideoClip

        videoClip = oPlay.VideoClips.Item(currentVideoClipIndex)

        For Each oVideoBaseDir As [Global].VideoPath In gArrVideoBasePath
            If (oVideoBaseDir.State <> [Global].VideoPathState.Offline And oVideoBaseDir.State <> [Global].VideoPathState.Disabled) AndAlso videoClip.RelativePath <> "" Then
                Dim lFullPath As String = Path.Combine(oVideoBaseDir.Path, Path.GetDirectoryName(videoClip.RelativePath))
                If Directory.Exists(lFullPath) Then
                    Dim allFiles() As String
                    ' File names are split on underscores to tell coaching sub clips, which have
                    ' five parts with the first two numeric, from media player clips.
                    Dim fileNameParts() As String = Path.GetFileName(videoClip.RelativePath).Split("_"c)

                    'Check to see if relative path is a coaching sub clip
                    If fileNameParts.Count() = 5 AndAlso IsNumeric(fileNameParts(0)) AndAlso IsNumeric(fileNameParts(1)) Then

                        'Sub clip
                        If Path.GetExtension(videoClip.RelativePath).Length = 3 Then
                            ' Path.GetExtension includes the dot, so length 3 means a
                            ' two-character extension, which is dropped before building the
                            ' pattern. The fifth part is replaced by a wildcard, so
                            ' "1_123_45_6_Sideline" searches for "1_123_45_6_*.*". Replace changes
                            ' every occurrence of that text in the name, not only the last part.
                            allFiles = Directory.GetFiles(lFullPath, Path.GetFileNameWithoutExtension(videoClip.RelativePath).Replace(Path.GetFileNameWithoutExtension(videoClip.RelativePath).Split("_"c)(4), "*") & ".*")
                        Else
                            allFiles = Directory.GetFiles(lFullPath, Path.GetFileName(videoClip.RelativePath).Replace(Path.GetFileName(videoClip.RelativePath).Split("_"c)(4), "*") & ".*")
                        End If
                    ElseIf Path.GetExtension(videoClip.RelativePath).Length = 3 Then

                        'Media player clip
                        allFiles = Directory.GetFiles(lFullPath, Path.GetFileNameWithoutExtension(videoClip.RelativePath) & ".*")
                    Else

                        'Media player clip
                        allFiles = Directory.GetFiles(lFullPath, Path.GetFileName(videoClip.RelativePath) & ".*")

                    End If


                    ' An empty result means no usable file was found in this directory, and the
                    ' loop moves on to the next base path.
                    Dim vidFile As String = returnMediaFilePath(allFiles)
                    If vidFile <> "" Then
                        videoClip.FullPath = vidFile
                        GetVideoClipDetails = videoClip
                        Exit For
                    End If
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Hides the not-found label, its path label and the cloud download status together. When
    ''' called off the UI thread, this is marshalled through the label's Invoke.
    ''' </summary>
    Private Sub HideVideoNotFound() Handles presentationMode.hideVideoNotFound
        Try
            If rlblVideoNotFound.InvokeRequired Then
                rlblVideoNotFound.Invoke(CType(Sub()
                                                              Try
                                                                  rlblVideoNotFound.Visible = False
                                                                  rlblVideoNotFoundPath.Visible = False
                                                                  ctrlCloudDownloadStatus.Visible = False
                                                              Catch ex As Exception
                                                                  logger.Error(ex)
                                                              End Try
                                                          End Sub, System.Action))
            Else
                Try
                    rlblVideoNotFound.Visible = False
                    rlblVideoNotFoundPath.Visible = False
                    ctrlCloudDownloadStatus.Visible = False
                Catch ex As Exception
                    logger.Error(ex)
                End Try
            End If
        Catch ex As Exception
            logger.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the top overlay text on the play description label through InvokeControlAction; errors
    ''' are logged.
    ''' </summary>
    Private Sub updateTopText(text As String) Handles presentationMode.updateTopText
        Try
            lblPlayDesc.InvokeControlAction(Sub(Label As Label)
                                                Label.Text = text
                                            End Sub)
        Catch ex As Exception
            logger.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the top text handler, but for the bottom Telerik label.
    ''' </summary>
    Private Sub updateBottomText(text As String) Handles presentationMode.updateBottomText
        Try
            rlblBottomText.InvokeControlAction(Sub(Label As Telerik.WinControls.UI.RadLabel)
                                                   Label.Text = text
                                               End Sub)

        Catch ex As Exception
            logger.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The player control's InvokeRequired decides whether to marshal the call through Me.Invoke;
    ''' errors on either path are logged.
    ''' </summary>
    Private Sub SetTopBottomTextSizeEvent() Handles presentationMode.eSetTopBottomTextSize
        Try
            If CalroMex.InvokeRequired Then
                Me.Invoke(CType(Sub()
                                               Try
                                                   SetTopBottomTextSize()
                                               Catch ex As Exception
                                                   logger.Error(ex)
                                               End Try


                                           End Sub, System.Action))
            Else
                SetTopBottomTextSize()
            End If
        Catch ex As Exception
            logger.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Starts the attendee timer through this control's InvokeControlAction, so the timer runs from
    ''' the UI side.
    ''' </summary>
    Private Sub startAttendeeTimer() Handles presentationMode.startAttendeeTimer
        Try
            Me.InvokeControlAction(Sub(Form)
                                       StartTimer()
                                   End Sub)
        Catch ex As Exception
            logger.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The timer fires once, because it stops itself on the first tick. If attendee mode has still
    ''' not been confirmed by then, the handler leaves attendee mode using the stored presenter
    ''' address and warns the user.
    ''' </summary>
    Private Sub timerAttendee_Tick(sender As Object, e As EventArgs) Handles timerAttendee.Tick
        Me.Cursor = Cursors.Arrow
        timerAttendee.Stop()
        If Not presentationMode.IsAttendee Then
            presentationMode.ExitAttendeeMode(presentationMode.mPresenterIPAddress)
            RadMessageBox.Show("Unable to communicate with Presenter. Exiting Attendee Mode.",
                               gAppName,
                               MessageBoxButtons.OK,
                               RadMessageIcon.Exclamation)
        End If
    End Sub

End Class

End Namespace
