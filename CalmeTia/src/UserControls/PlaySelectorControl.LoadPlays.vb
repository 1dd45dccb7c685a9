' Loads plays and their video into the play selector and builds the camera-angle thumbnails that
' choose which clip plays. LoadGame and LoadPlayList show a play list, take its first selected
' play as _currentPlay, and let the video finder search for that play at once and for the other
' plays on a background task. LoadDefaultCameraSources runs at Load and adds five default
' thumbnails. LoadCameraSources then appends the game's own angles to the right of the existing
' ones, and UpdateCameraAngleAvailabilities applies the global show-angle flags. List picks reach
' ChangeSelectedIndex through a one-shot 500 ms timer. Finished cloud downloads come back through
' UpdateUIAfterDownload, which may switch to the downloaded play and always re-runs the finder for
' it.
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Security.Cryptography
Imports CloudDownloadService
Imports CloudDownloadService.Controls
Imports SYRITRA.Telestration
Imports SYRITRAEncryption
Imports JalnoTra
Imports CalmeTia.Extensions
Imports CalmeTia.Forms
Imports CalmeTia.Models
Imports NLog
Imports Telerik.WinControls.UI
Imports MsgBox = Telerik.WinControls.RadMessageBox


Namespace UserControls
    Partial Public Class PlaySelectorControl
        Inherits System.Windows.Forms.UserControl
        Implements ISubscriber

#Region "Private Variables"

        Private logger As ILogger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Filled once at Load from CalroMex.NumberMonitors().
        ''' </summary>
        Private numMonitors As Short

        ''' <summary>
        ''' Loaded at Load from the embedded resource "CalmeTia.PlayTagged.png".
        ''' </summary>
        Private overlayPlayTagged As Bitmap

        ''' <summary>
        ''' Set from each PlayChanged event; LoadVideoClips passes it to UpdatePlay only when the
        ''' list's first play has a non-zero PlayId.
        ''' </summary>
        Private currentPlayIndex As Integer
        Private currentCameraAngle As CameraSource
        ''' <summary>
        ''' StartPlaylist sets this to the thumbnail index of the starting camera, and JumpToPlay
        ''' sets it to a position in CurrentPlay.VideoClips, so both code paths assume clip order
        ''' and thumbnail order line up.
        ''' </summary>
        Friend currentVideoClipIndex As Integer
        ''' <summary>
        ''' StartPlaylist resets this to 0 so a new play list starts at its first chunk.
        ''' </summary>
        Private currentChunkIndex As Integer

        ''' <summary>
        ''' Applied as HighlightColor to every CameraSourceControl that this file creates.
        ''' </summary>
        Private ReadOnly CameraAngleHighlightColor As Color
        ''' <summary>
        ''' Holds the text of the most recent SearchPlaylist call.
        ''' </summary>
        Private lastSearchText As String

        ''' <summary>
        ''' Started by ucPlayList_PlayChanged and stopped on its first tick, so several list changes
        ''' within 500 ms lead to one ChangeSelectedIndex call, which sees whichever play was set
        ''' last.
        ''' </summary>
        Private WithEvents mTimerSelectPlay As Timer

#End Region

#Region "Controls"

        ''' <summary>
        ''' The splitter bars of both split containers are collapsed at Load, so the user cannot
        ''' drag the pane layout.
        ''' </summary>
        Friend WithEvents rspltHorizontalSplit As RadSplitContainer
        Friend WithEvents rspltVerticalSplit As RadSplitContainer
#End Region

#Region "Properties"

#End Region

#Region "Constants"

#End Region

#Region "Methods"

#Region "LoadPlayList Methods"

        ''' <summary>
        ''' Cancels the previous list's cloud downloads first, so late completions from that list
        ''' cannot act on the new one. It then shows the list, sets the current play, optionally
        ''' searches for video, and starts at the first thumbnail's camera. That last step needs at
        ''' least one thumbnail, and LoadDefaultCameraSources adds five at Load.
        ''' </summary>
        Friend Sub LoadPlayList(playItems As List(Of Play), Optional bFindVideo As Boolean = True)
            Cursor = Cursors.WaitCursor
            ' Both operands of the non-short-circuit And are evaluated, so mediaCenterRequests
            ' must exist even when cloud video is disabled.
            If gCloudVideoEnabled And mediaCenterRequests.Count > 0 Then
                ' The steps run in order: downloads are cancelled, the local request list is
                ' emptied, and the service queues are cleared, so no queued item restarts after
                ' the cancel.
                CloudDownloadServiceAPI.CancelAllDownloads(-1)
                mediaCenterRequests.Clear()
                CloudDownloadServiceAPI.ClearDownloadQueues()
            End If
            ucPlayList.ShowPlayList(playItems, False, "", "", "All", "Home")
            ' When nothing is selected, _currentPlay keeps its old value, and StartPlaylist then
            ' reads the play at SelectedPlayIndex anyway.
            If ucPlayList.SelectedPlays IsNot Nothing AndAlso ucPlayList.SelectedPlays.Count > 0 Then
                _currentPlay = ucPlayList.SelectedPlays(0)
            End If
            If bFindVideo Then
                LoadVideoClips(playItems)
            End If
            StartPlaylist(cameraAngleThumbs.First().CameraSource)
            Cursor = Cursors.Arrow
        End Sub

        ''' <summary>
        ''' Selects targetPlay in the list. If targetClip's angle has a selected thumbnail, it
        ''' switches playback to the current play's clip from the same camera. CurrentPlay is read
        ''' after GotoPlay, so the clip is looked up in whichever play the list now reports as
        ''' current.
        ''' </summary>
        Friend Sub JumpToPlay(targetPlay As Play, targetClip As VideoClip)
            ucPlayList.GotoPlay(targetPlay)
            If ucPlayList.SelectedPlays.Count > 0 AndAlso targetClip IsNot Nothing Then
                Dim cameraAngle = cameraAngleThumbs.GetCameraAngle(targetClip.Source)
                If cameraAngle IsNot Nothing Then
                    If cameraAngle.IsSelected Then
                        If Me.CurrentPlay.VideoClips IsNot Nothing AndAlso Me.CurrentPlay.VideoClips.Count > 0 Then
                            ' Both strings are parsed case-insensitively into CameraSourceId
                            ' before comparing, so "sideline" matches "Sideline". A string that
                            ' names no enum member makes Enum.Parse throw.
                            Dim newVideoClip = Me.CurrentPlay.VideoClips.Where(Function(clip) CType(System.Enum.Parse(GetType(CameraSourceId), clip.LocationCameraSourceID, True), CameraSourceId) = CType(System.Enum.Parse(GetType(CameraSourceId), targetClip.Source, True), CameraSourceId)).FirstOrDefault()
                            If newVideoClip IsNot Nothing Then
                                ' The highlight is cleared while currentVideoClipIndex still
                                ' points at the old clip, before the index moves to the new one.
                                Me.ClearCurrentCameraAngleHighlight()
                                currentVideoClipIndex = Me.CurrentPlay.VideoClips.IndexOf(newVideoClip)
                                Me.ChangeVideoClip(0, True)
                            End If
                        End If
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Resets playback position state for a newly loaded list. The old highlight is cleared
        ''' before the current play, angle and clip index change, and the new highlight is set only
        ''' after the thumbnails are toggled.
        ''' </summary>
        Private Sub StartPlaylist(startCamera As CameraSource)
            ClearCurrentCameraAngleHighlight()
            ' SelectedPlayIndex must be a valid index into the shown plays.
            _currentPlay = ucPlayList.FilteredPlays(ucPlayList.SelectedPlayIndex)
            currentCameraAngle = startCamera
            currentVideoClipIndex = cameraAngleThumbs.IndexOf(startCamera.CameraSourceId)
            currentChunkIndex = 0
            ToggleCameraAngleThumbnails()
            SetCurrentCameraAngleHighlight()
        End Sub

        ''' <summary>
        ''' For MPEG, M2V, M2T, WMV and ASF media that CalroMex reports as having no index, shows a
        ''' modeless notice owned by this control and hands the form back through oIndexForm so the
        ''' caller can close it once indexing ends. The extension check ignores case because it
        ''' compares the upper-cased value.
        ''' </summary>
        Private Sub CheckForIndexFile(sMediaPath As String, ByRef oIndexForm As System.Windows.Forms.Form)
            Dim oForm As System.Windows.Forms.Form
            Dim oLabel As System.Windows.Forms.Label

            Try
                ' Reset first, so the caller gets Nothing for other extensions, for media that
                ' already has an index, or when an exception occurs before the form is assigned.
                oIndexForm = Nothing

                Select Case UCase(System.IO.Path.GetExtension(sMediaPath))
                    Case ".MPG", ".MPEG", ".M2V", ".M2T", ".WMV", ".ASF"
                        If CalroMex.MediaHasIndex(sMediaPath) = False Then
                            oForm = New System.Windows.Forms.Form
                            oLabel = New Windows.Forms.Label()
                            oForm.FormBorderStyle = FormBorderStyle.FixedDialog
                            oForm.MaximizeBox = False
                            oForm.MinimizeBox = False
                            oForm.Width = 600
                            oForm.Height = 120
                            oForm.Text = "Index file not found"
                            oLabel.Width = 580
                            oLabel.Height = 120
                            oLabel.Text = "Index file for media '" & sMediaPath & "' was not found." & vbCrLf & vbCrLf & _
                                "A new index file is being generated, this may take several minutes depending on the file size."
                            oForm.Controls.Add(oLabel)
                            oLabel.Left = 20
                            oLabel.Top = 10
                            oForm.StartPosition = FormStartPosition.CenterScreen
                            oForm.ShowInTaskbar = False
                            oForm.Show(Me)
                            ' DoEvents lets the notice paint before the caller starts the long
                            ' indexing work on the UI thread.
                            Application.DoEvents()
                            oIndexForm = oForm
                            Application.DoEvents()

                        End If
                End Select
            Catch ex As Exception
            End Try
        End Sub

        Private Sub DisplayMediaNotLoadedMessage()
            MsgBox.Show("The selected video was unable to load, it may not be ready for viewing yet.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Info)
        End Sub

#End Region

#End Region

#Region "Event Handlers"

        ''' <summary>
        ''' Runs once when the control loads. It hides the splitters, applies full-screen-only mode,
        ''' prepares presentation mode, starts the periodic timers and then adds the default camera
        ''' thumbnails.
        ''' </summary>
        Private Sub PlaySelectorControl_Load(sender As Object, e As EventArgs) Handles MyBase.Load
            For Each splitter As SplitterElement In rspltHorizontalSplit.Splitters
                splitter.Layout.Visibility = Telerik.WinControls.ElementVisibility.Collapsed
            Next
            For Each splitter As SplitterElement In rspltVerticalSplit.Splitters
                splitter.Layout.Visibility = Telerik.WinControls.ElementVisibility.Collapsed
            Next

            If gFullScreenOnly = True Then
                ' The flag is cleared only for the VideoFull call and restored afterwards, so
                ' VideoFull runs with it off while the setting stays on.
                gFullScreenOnly = False
                VideoFull()
                gFullScreenOnly = True
            End If
            overlayPlayTagged = Image.FromStream(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.PlayTagged.png"))

            presentationMode = New PresentationMode(CalroMex)
            presentationMode.mTelestration = telestration

            numMonitors = CalroMex.NumberMonitors()
            rmnuFilterAll.IsChecked = True
            ' 300000 ms is 5 minutes between battery checks.
            xbox360BatteryCheckTimer.Interval = 300000 '5 minutes
            xbox360BatteryCheckTimer.Start()
            ' A 33 ms interval gives roughly 30 frame ticks per second.
            timerFrame.Interval = 33
            timerFrame.Start()
            ' Only the interval is set here; the timer starts when PlayChanged fires.
            mTimerSelectPlay.Interval = 500

            LoadDefaultCameraSources()
        End Sub

        Private Sub mTimerSelectPlay_Tick(sender As Object, e As EventArgs) Handles mTimerSelectPlay.Tick
            ' Stopping first makes the timer fire once per Start.
            mTimerSelectPlay.Stop()
            ChangeSelectedIndex()
        End Sub

        ''' <summary>
        ''' The play picked in the list becomes the current play; the timer then loads it.
        ''' </summary>
        Private Sub ucPlayList_PlayChanged(sender As Object, e As PlayChangedEventArgs) Handles ucPlayList.PlayChanged
            _currentPlay = e.SelectedPlay
            currentPlayIndex = e.PlayIndex
            ' The timer is started through InvokeControlActionAsync rather than directly in the
            ' handler.
            Me.InvokeControlActionAsync(Sub(c) mTimerSelectPlay.Start())
        End Sub


#End Region

#Region "Cloud Servive Tab"
        ''' <summary>
        ''' Acts as a toggle. While a game download runs, it cancels everything, resets the counters
        ''' and returns. Otherwise it makes sure the game XML for the first play is present and then
        ''' continues in CheckIfXMLDownloadedDownloadGame. With an empty Plays list it does nothing.
        ''' </summary>
        Private Sub LoadFullGame()
            Try
                If gDownloadingGame Then
                    Cursor = Cursors.WaitCursor
                    gDownloadingGame = False
                    gDownloadingGameQueueCount = 0
                    gDownloadingGameCompleted = 0
                    CloudDownloadServiceAPI.CancelAllDownloads(-1)
                    mediaCenterRequests.Clear()
                    CloudDownloadServiceAPI.ClearDownloadQueues()
                    Cursor = Cursors.Arrow
                    Exit Sub
                End If
                mTimerXMLDownloadedDownloadGame.Interval = 2000
                ' Removing before adding keeps exactly one Tick handler attached, however many
                ' times this runs; RemoveHandler does nothing when the handler is not attached.
                RemoveHandler mTimerXMLDownloadedDownloadGame.Tick, AddressOf CheckIfXMLDownloadedDownloadGame
                AddHandler mTimerXMLDownloadedDownloadGame.Tick, AddressOf CheckIfXMLDownloadedDownloadGame
                If Plays.Count > 0 Then
                    Dim p = Plays(0)
                    ' Built from the first play. For example, with League "L", Season 2,
                    ' SeasonType "REG", Week "5", home "A" and visitor "B", it gives <full
                    ' download path>\Cloud\L\2\REG\5\A vs B.
                    Dim gameFolder As String = System.IO.Path.Combine(System.IO.Path.GetFullPath(gCloudVideoDownloadPath), "Cloud") & "\" & p.League & "\" & p.Season & "\" & p.SeasonType & "\" & p.Week & "\" & p.HomeClubName & " vs " & p.VisitClubName
                    ' The XML is queued and polled every 2 s only when the folder exists but holds
                    ' no G<Gamekey>*_v3.xml. A missing folder or an existing XML both go straight
                    ' to the check.
                    If System.IO.Directory.Exists(gameFolder) AndAlso System.IO.Directory.GetFiles(gameFolder, "G" & p.Gamekey & "*_v3.xml").Length = 0 Then
                        CloudDownloadServiceAPI.QueueXmlDownload(p.League, CStr(p.Season), p.SeasonType, p.Week, p.HomeClubName & " vs " & p.VisitClubName, System.IO.Path.Combine(System.IO.Path.GetFullPath(gCloudVideoDownloadPath), "Cloud"))
                        mTimerXMLDownloadedDownloadGame.Start()
                    Else
                        CheckIfXMLDownloadedDownloadGame(Nothing, Nothing)
                    End If
                End If
            Catch ex As Exception
                logger.Error(ex)
            End Try
        End Sub

#End Region
#Region "Accessors"
#Region "Control"

#End Region

#Region "Properties"

        ''' <summary>
        ''' The highlight and the current media are cleared before the null check, so passing
        ''' Nothing still empties the player. Me.Game must be set before LoadVideoClips and
        ''' LoadCameraSources, because both read it. Any exception is logged, and the steps after it
        ''' are skipped.
        ''' </summary>
        Public Sub LoadGame(ByVal selectedGame As Game, perspective As String, Optional bDownloadFullGame As Boolean = False)
            Try
                ClearCurrentCameraAngleHighlight()
                CalroMex.ClearCurrentMedia()
                If selectedGame Is Nothing Then
                    Exit Sub
                End If
                Me.Game = selectedGame
                Dim filter = "All"
                ' "Filter" is the button's unset caption and maps to "All"; any other caption is
                ' used as the filter.
                If rddbtnFilter.Text <> "Filter" Then
                    filter = rddbtnFilter.Text
                End If
                _isPlaying = False
                _isPlayingFile = False
                isPlayingMXFFile = False
                isPlayingVendorDisk = False

                ucPlayList.ShowPlayList(selectedGame, filter, perspective)
                If ucPlayList.SelectedPlays IsNot Nothing AndAlso ucPlayList.SelectedPlays.Count > 0 Then
                    _currentPlay = ucPlayList.SelectedPlays(0)
                End If

                LoadVideoClips()

                SetupPlay()
                LoadCameraSources()
                If bDownloadFullGame Then
                    LoadFullGame()
                End If
                _currentPlayRate = 1
            Catch ex As Exception
                logger.Error(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Delegates to the list overload with the game's own plays.
        ''' </summary>
        Private Sub LoadVideoClips()
            Dim gamePath As String = Game.GameFileName.Left(InStrRev(Game.GameFileName, "\") - 1)
            LoadVideoClips(Game.Plays)
        End Sub

        ''' <summary>
        ''' Searches for video for the current play on the UI thread. It then hands every item after
        ''' the first to a background search that is not awaited, so the method returns before that
        ''' search ends. An empty list does nothing.
        ''' </summary>
        Private Sub LoadVideoClips(ByVal playItems As List(Of Play))
            If playItems.Count > 0 Then
                If playItems(0).PlayId = 0 Then
                    UpdatePlay(_currentPlay, 0, playItems.Count() - 1)
                Else
                    UpdatePlay(_currentPlay, currentPlayIndex, playItems.Count())
                End If

                ' And binds tighter than Or, so the condition reads: not found and not vendor disk
                ' and not MXF, or cloud enabled with PlayId > 0. With cloud enabled, a real play
                ' is searched again even when its video was already found. _currentPlay must not
                ' be Nothing here.
                If Not _currentPlay.IsVideoFound And Not Me.isPlayingVendorDisk And Not Me.isPlayingMXFFile Or (gCloudVideoEnabled And _currentPlay.PlayId > 0) Then
                    Try
                        Cursor = Cursors.WaitCursor
                        ' Cleared before the search, so IsVideoFound afterwards reflects this
                        ' search alone.
                        _currentPlay.IsVideoFound = False
                        videoFinder.FindVideoForPlay(_currentPlay, "")
                    Catch ex As Exception

                    Finally
                        Cursor = Cursors.Arrow
                    End Try
                End If
                If Not _currentPlay.IsVideoFound Then
                    If gCloudVideoEnabled Then

                    End If
                End If

                If playItems.Count > 1 Then
                    UpdateStatus("Finding video")
                    Dim videoPlays = New SynchronizedCollection(Of Play)
                    Dim i As Integer = 0
                    For Each videoPlay As Play In playItems
                        ' Index 0 is skipped, and each remaining play goes through ShallowCopy
                        ' before it is added to the thread-safe collection used by the background
                        ' search.
                        If i > 0 Then
                            videoPlays.Add(videoPlay.ShallowCopy())
                        End If
                        i += 1
                    Next
                    Task.Run(Sub() videoFinder.FindVideoForPlays(videoPlays))
                End If
            End If
        End Sub

#End Region

        ''' <summary>
        ''' Adds the five standard angles, bottom-anchored 4 px above the panel's bottom edge, from
        ''' left 4 with a 6 px gap. With 100 px controls, they sit at lefts 4, 110, 216, 322 and
        ''' 428. Their tab indexes follow ucPlayList's. SortOrder 0 is taken by the Scoreboard
        ''' thumbnail that LoadCameraSources may add, and 3 is skipped.
        ''' </summary>
        Private Sub LoadDefaultCameraSources()
            Dim leftPosition = 4
            Dim topPosition As Integer

            Dim defaultCameras = New List(Of CameraSource) From
                {
                    New CameraSource With {.CameraName = "Sideline", .CameraSourceId = CameraSourceId.Sideline, .SortOrder = 1},
                    New CameraSource With {.CameraName = "End Zone 1", .CameraSourceId = CameraSourceId.EndZone, .SortOrder = 2},
                    New CameraSource With {.CameraName = "End Zone 2", .CameraSourceId = CameraSourceId.EndZone2, .SortOrder = 4},
                    New CameraSource With {.CameraName = "Broadcast", .CameraSourceId = CameraSourceId.Truck, .SortOrder = 5},
                    New CameraSource With {.CameraName = "All 29", .CameraSourceId = CameraSourceId.All29, .SortOrder = 6}
                }

            Dim nextTabIndex = ucPlayList.TabIndex + 1
            For Each defaultCamera In defaultCameras
                Dim csc = New CameraSourceControl
                csc.Init(defaultCamera, True)
                csc.HighlightColor = CameraAngleHighlightColor
                AddHandler csc.PlayClicked, AddressOf PlayClickedHandler
                AddHandler csc.StarClicked, AddressOf StarClickedHandler
                cameraAngleThumbs.Add(defaultCamera, csc, True)

                splitLeftBottom.Controls.Add(csc)
                csc.TabIndex = nextTabIndex

                topPosition = Me.splitLeftBottom.Height - csc.Height - 4
                csc.Location = New Point(leftPosition, topPosition)
                csc.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
                leftPosition = leftPosition + csc.Width + 6

                nextTabIndex += 1
            Next


        End Sub


        ''' <summary>
        ''' Appends thumbnails after the existing ones. With five 100 px thumbnails, the first new
        ''' one starts at 4 + 5 × 106 = 534. Every existing thumbnail is disabled first, and only
        ''' the game's standard cameras re-enable or add one. A game with no cameras gets a
        ''' Scoreboard thumbnail if none exists yet.
        ''' </summary>
        Private Sub LoadCameraSources()
            Dim leftPosition = 4 + cameraAngleThumbs.Cast(Of CameraAngleThumbnail).Sum(Function(t) t.CameraSourceControl.Width + 6)
            Dim topPosition As Integer

            Dim currentCamera As CameraSource = Nothing
            Dim currentThumbnail As CameraAngleThumbnail = Nothing
            ' Walks the collection with Next, starting from Nothing, until it returns Nothing, and
            ' disables each control on the way.
            Do
                currentThumbnail = cameraAngleThumbs.[Next](currentCamera)
                If currentThumbnail IsNot Nothing Then
                    currentThumbnail.CameraSourceControl.Enabled = False
                    currentCamera = currentThumbnail.CameraSource
                End If
            Loop Until currentThumbnail Is Nothing

            If Me.Game.Cameras.Count = 0 Then
                currentCamera = New CameraSource With {.CameraName = "Scoreboard", .CameraSourceId = CameraSourceId.Scoreboard, .SortOrder = 0}
                ' This local shadows the currentCameraAngle field; the field is assigned only
                ' after the availability pass.
                Dim currentCameraAngle = cameraAngleThumbs.GetCameraAngle(currentCamera.CameraSourceId)
                If currentCameraAngle Is Nothing Then
                    Dim sourceControl = New CameraSourceControl
                    sourceControl.Init(currentCamera, True)
                    sourceControl.HighlightColor = CameraAngleHighlightColor
                    AddHandler sourceControl.PlayClicked, AddressOf PlayClickedHandler
                    AddHandler sourceControl.StarClicked, AddressOf StarClickedHandler
                    cameraAngleThumbs.Add(currentCamera, sourceControl, True)

                    splitLeftBottom.Controls.Add(sourceControl)
                    topPosition = Me.splitLeftBottom.Height - sourceControl.Height - 4
                    sourceControl.Location = New Point(leftPosition, topPosition)
                    sourceControl.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
                    leftPosition = leftPosition + sourceControl.Width + 6
                End If


            End If
            For Each gameCamera In Me.Game.Cameras
                currentCamera = gameCamera
                ' Cameras whose ids are not standard sources get no thumbnail.
                If currentCamera.CameraSourceId.IsStandardCameraSource() Then
                    Dim currentCameraAngle = cameraAngleThumbs.GetCameraAngle(currentCamera.CameraSourceId)

                    If Not currentCameraAngle Is Nothing Then
                        ' An existing thumbnail is reused and given the game's CameraSource, so
                        ' names and sort orders come from the game rather than the defaults.
                        currentCameraAngle.CameraSource = currentCamera
                        currentCameraAngle.CameraSourceControl.Enabled = True
                    Else
                        Dim sourceControl = New CameraSourceControl
                        sourceControl.Init(currentCamera, True)
                        sourceControl.HighlightColor = CameraAngleHighlightColor
                        AddHandler sourceControl.PlayClicked, AddressOf PlayClickedHandler
                        AddHandler sourceControl.StarClicked, AddressOf StarClickedHandler
                        cameraAngleThumbs.Add(currentCamera, sourceControl, True)

                        splitLeftBottom.Controls.Add(sourceControl)

                        topPosition = Me.splitLeftBottom.Height - sourceControl.Height - 4
                        sourceControl.Location = New Point(leftPosition, topPosition)
                        sourceControl.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
                        leftPosition = leftPosition + sourceControl.Width + 6
                    End If

                End If
            Next

            ' Runs after the per-game enabling and overrides it: each known angle ends up selected
            ' and enabled purely by its global show flag.
            UpdateCameraAngleAvailabilities()


            ' The starting angle is the first thumbnail in the collection, whichever angle that is
            ' after the additions above.
            currentCameraAngle = cameraAngleThumbs.First()?.CameraSource

            If _autoPlay Then
                PlayCurrentCameraAngle()
            End If
        End Sub

        ''' <summary>
        ''' Only requests a stop by setting the finder's flag while it is working. DoEvents then
        ''' lets queued UI messages run, and any exception is swallowed.
        ''' </summary>
        Private Sub AbortFindVideo()
            Try
                If videoFinder.Working Then
                    videoFinder.AbortFindVideo = True
                End If
                Application.DoEvents()
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Each of the six known angles is handled the same way: its global show flag sets both
        ''' IsSelected and Enabled. Angles with no thumbnail are skipped. An angle the game lacks is
        ''' still enabled when its flag is True.
        ''' </summary>
        Friend Sub UpdateCameraAngleAvailabilities()
            Dim currentCameraAngle = cameraAngleThumbs.GetCameraAngle(CameraSourceId.Scoreboard)
            If currentCameraAngle IsNot Nothing AndAlso currentCameraAngle.CameraSourceControl IsNot Nothing Then
                If gShowScoreboardAngle = False Then
                    currentCameraAngle.CameraSourceControl.IsSelected = False
                    currentCameraAngle.CameraSourceControl.Enabled = False
                Else
                    currentCameraAngle.CameraSourceControl.IsSelected = True
                    currentCameraAngle.CameraSourceControl.Enabled = True
                End If
            End If

            currentCameraAngle = cameraAngleThumbs.GetCameraAngle(CameraSourceId.Sideline)
            If currentCameraAngle IsNot Nothing AndAlso currentCameraAngle.CameraSourceControl IsNot Nothing Then
                If gShowSidelineAngle = False Then
                    currentCameraAngle.CameraSourceControl.IsSelected = False
                    currentCameraAngle.CameraSourceControl.Enabled = False
                Else
                    currentCameraAngle.CameraSourceControl.IsSelected = True
                    currentCameraAngle.CameraSourceControl.Enabled = True
                End If
            End If

            currentCameraAngle = cameraAngleThumbs.GetCameraAngle(CameraSourceId.EndZone)
            If currentCameraAngle IsNot Nothing AndAlso currentCameraAngle.CameraSourceControl IsNot Nothing Then
                If gShowEndzoneAngle = False Then
                    currentCameraAngle.CameraSourceControl.IsSelected = False
                    currentCameraAngle.CameraSourceControl.Enabled = False
                Else
                    currentCameraAngle.CameraSourceControl.IsSelected = True
                    currentCameraAngle.CameraSourceControl.Enabled = True
                End If
            End If

            currentCameraAngle = cameraAngleThumbs.GetCameraAngle(CameraSourceId.EndZone2)
            If currentCameraAngle IsNot Nothing AndAlso currentCameraAngle.CameraSourceControl IsNot Nothing Then
                If gShowEndzone2Angle = False Then
                    currentCameraAngle.CameraSourceControl.IsSelected = False
                    currentCameraAngle.CameraSourceControl.Enabled = False
                Else
                    currentCameraAngle.CameraSourceControl.IsSelected = True
                    currentCameraAngle.CameraSourceControl.Enabled = True
                End If
            End If

            currentCameraAngle = cameraAngleThumbs.GetCameraAngle(CameraSourceId.Truck)
            If currentCameraAngle IsNot Nothing AndAlso currentCameraAngle.CameraSourceControl IsNot Nothing Then
                If gShowTVBroadcastAngle = False Then
                    currentCameraAngle.CameraSourceControl.IsSelected = False
                    currentCameraAngle.CameraSourceControl.Enabled = False
                Else
                    currentCameraAngle.CameraSourceControl.IsSelected = True
                    currentCameraAngle.CameraSourceControl.Enabled = True
                End If
            End If

            currentCameraAngle = cameraAngleThumbs.GetCameraAngle(CameraSourceId.All29)
            If currentCameraAngle IsNot Nothing AndAlso currentCameraAngle.CameraSourceControl IsNot Nothing Then
                If gShowAll29Angle = False Then
                    currentCameraAngle.CameraSourceControl.IsSelected = False
                    currentCameraAngle.CameraSourceControl.Enabled = False
                Else
                    currentCameraAngle.CameraSourceControl.IsSelected = True
                    currentCameraAngle.CameraSourceControl.Enabled = True
                End If
            End If


        End Sub


        ''' <summary>
        ''' Remembers the text before delegating the search to the list.
        ''' </summary>
        Friend Sub SearchPlaylist(searchText As String, searchStartPos As SearchStartPosition)
            Me.lastSearchText = searchText
            ucPlayList.SearchPlaylist(searchText, searchStartPos)
        End Sub

        Friend Sub ClearPlays()
            ucPlayList.ClearPlays()
        End Sub

        ''' <summary>
        ''' Status text, maximum, progress value and progress reading all pass straight through to
        ''' ctrlCloudDownloadStatus.
        ''' </summary>
        Friend Sub SetCloudDownloadStatusMessage(message As String)
            ctrlCloudDownloadStatus.SetLabelText(message)
        End Sub


        Friend Sub SetMaxProgress(max As Integer)
            ctrlCloudDownloadStatus.setMaxProgress(max)
        End Sub

        Friend Sub SetCloudDownloadProgress(value As Integer)
            ctrlCloudDownloadStatus.SetProgress(value)
        End Sub

        Friend Function GetCloudDownloadProgress() As Integer
            Return ctrlCloudDownloadStatus.GetProgress()
        End Function

        ''' <summary>
        ''' Called when a cloud download completes. If the player is idle at normal speed and the
        ''' file belongs to the current play, the current play's missing metadata is filled and
        ''' ChangePlay(0) runs on the UI thread. Otherwise, for a media-link request with nothing
        ''' left to download, it refreshes the video status. The finder then always runs again for
        ''' the downloaded play.
        ''' </summary>
        Friend Sub UpdateUIAfterDownload(targetRequest As S3Request, sourceLinkRequest As MediaLinkRequest, remainingDownloads As Integer)
            Dim playStartedDownload As Boolean = False
            If Not _currentPlay Is Nothing Then
                ' The file counts only if its AngleName equals the first clip's camera id padded
                ' to four digits ("3" becomes "0003") and characters 19–21 of FileName are "000",
                ' or "001" for PlayId 0. FileName must be at least 22 characters long, because the
                ' non-short-circuit And always evaluates Substring. VideoClips must not be
                ' Nothing.
                If (_currentPlay.VideoClips.Count > 0 AndAlso targetRequest.AngleName = Format(CInt(_currentPlay.VideoClips(0).LocationCameraSourceID), "0000")) And (targetRequest.FileName.Substring(19, 3) = "000" Or (_currentPlay.PlayId = 0 And targetRequest.FileName.Substring(19, 3) = "001")) Then
                    ' AngleName codes map to thumbnails as 0001 Truck, 0002 All29, 0003 Sideline,
                    ' 0004 EndZone and 0006 EndZone2. All five are default thumbnails, so these
                    ' lookups find a thumbnail, and the download only counts when that angle is
                    ' selected.
                    If targetRequest.AngleName = "0001" And cameraAngleThumbs.GetCameraAngle(CameraSourceId.Truck).IsSelected Then
                        playStartedDownload = True
                    ElseIf targetRequest.AngleName = "0002" And cameraAngleThumbs.GetCameraAngle(CameraSourceId.All29).IsSelected Then
                        playStartedDownload = True
                    ElseIf targetRequest.AngleName = "0003" And cameraAngleThumbs.GetCameraAngle(CameraSourceId.Sideline).IsSelected Then
                        playStartedDownload = True
                    ElseIf targetRequest.AngleName = "0004" And cameraAngleThumbs.GetCameraAngle(CameraSourceId.EndZone).IsSelected Then
                        playStartedDownload = True
                    ElseIf targetRequest.AngleName = "0006" And cameraAngleThumbs.GetCameraAngle(CameraSourceId.EndZone2).IsSelected Then
                        playStartedDownload = True
                    End If
                End If
            End If
            ' The cast requires SourceLinkRequest to be a MediaLinkRequest; anything else throws
            ' here.
            Dim requestPlayId = CType(targetRequest.SourceLinkRequest, MediaLinkRequest).PlayID
            ' Only rates strictly between -0.99 and 1.01 pass. A rate of 1 passes, while 2 or -1
            ' leave playback alone.
            If _currentPlayRate < 1.01 AndAlso _currentPlayRate > -0.99 Then
                ' The player must be at the start or at or past the end, so media that is part-way
                ' through playing is not replaced.
                If CalroMex.Position = 0 OrElse CalroMex.Position >= CalroMex.Duration Then
                    If playStartedDownload = True Or (_currentPlay IsNot Nothing AndAlso _currentPlay.PlayId = requestPlayId AndAlso _currentPlay.VideoClips.Count > 0 AndAlso _currentPlay.VideoClips(0).FullPath <> "") Then
                        ' Metadata from the request fills only empty fields, and a Season of "0"
                        ' counts as empty. An empty HomeClubName brings both club names over
                        ' together.
                        If _currentPlay.Season = "0" OrElse String.IsNullOrEmpty(_currentPlay.Season) Then
                            _currentPlay.Season = sourceLinkRequest.Season
                        End If
                        If String.IsNullOrEmpty(_currentPlay.SeasonType) Then
                            _currentPlay.SeasonType = sourceLinkRequest.SeasonType
                        End If
                        If String.IsNullOrEmpty(_currentPlay.Week) Then
                            _currentPlay.Week = sourceLinkRequest.Week
                        End If
                        If String.IsNullOrEmpty(_currentPlay.HomeClubName) Then
                            _currentPlay.HomeClubName = sourceLinkRequest.HomeClubName
                            _currentPlay.VisitClubName = sourceLinkRequest.VisitClubName

                        End If
                        Me.InvokeControlAction(Of PlaySelectorControl)(Sub(ctl)
                                                                           ctl.ChangePlay(0)
                                                                       End Sub)
                    ElseIf targetRequest.SourceLinkRequest.GetType = GetType(MediaLinkRequest) Then
                        If remainingDownloads <= 0 Then
                            Me.InvokeControlAction(Of PlaySelectorControl)(Sub(ctl)
                                                                               Get_Video_Status()
                                                                           End Sub)

                        End If
                    End If

                End If

            End If
            ' The finder runs again for the downloaded play whatever happened above.
            ' downloadedPlay is Nothing, and skipped, with no list loaded or the PlayId not in it.
            Dim downloadedPlay As Play = Plays?.Where(Function(p) p.PlayId = requestPlayId).ToList.FirstOrDefault
            If downloadedPlay IsNot Nothing Then videoFinder.FindVideoForPlay(downloadedPlay, "")
        End Sub

        ''' <summary>
        ''' Maps a clip's Source to its angle's show-chunks flag. Coach* names must match exactly,
        ''' while the plain names are compared upper-cased. For example, "sideline" gives
        ''' gShowSidelineAngleChunks, "coachsideline" matches nothing and gives True, and a Source
        ''' of Nothing gives False.
        ''' </summary>
        Public Function ShowChunksForAngle(clip As VideoClip) As Boolean
            Dim showChunks As Boolean
            If clip.Source IsNot Nothing Then
                If clip.Source = "CoachScoreboard" Or clip.Source.ToUpper() = "SCOREBOARD" Then
                    showChunks = gShowScoreboardAngleChunks
                ElseIf clip.Source = "CoachSideline" Or clip.Source.ToUpper() = "SIDELINE" Then
                    showChunks = gShowSidelineAngleChunks
                ElseIf clip.Source = "CoachEndzone" Or clip.Source.ToUpper() = "ENDZONE" Then
                    showChunks = gShowEndzoneAngleChunks
                ElseIf clip.Source = "CoachEndzone2" Or clip.Source.ToUpper() = "ENDZONE2" Then
                    showChunks = gShowEndzone2AngleChunks
                ElseIf clip.Source.ToUpper() = "NETWORK" Then
                    showChunks = gShowTVBroadcastAngleChunks
                ElseIf clip.Source.ToUpper() = "ALL29" Then
                    showChunks = gShowAll29AngleChunks
                Else
                    showChunks = True
                End If
            End If
            Return showChunks
        End Function

#End Region
    End Class
End Namespace
