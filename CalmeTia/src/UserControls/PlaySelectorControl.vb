' A user control that wraps a CalroMex media player and a play list, letting callers start, pause,
' hide and show playback of plays or of external video files. Init must be called first: it stores
' the shared references, subscribes to still and load-game messages, initializes the play list and
' creates a VideoFinder whose completions go to FindVideoCompletedHandler. Several player settings
' are pushed straight to the CalroMex control when set, while others are only stored.
' PlayExternalVideoFile picks a loading path by file extension, and for ordinary files it hands a
' clip to presentation mode and then resets text, play and overlay state.
Imports Telerik.WinControls
Imports SYRITRA.IO
Imports CalmeTia.Models
Imports CalmeTia.Models.Options
Imports System.Security.Permissions
Imports System.IO

Namespace UserControls

Partial Public Class PlaySelectorControl
    Inherits System.Windows.Forms.UserControl
    Implements ISubscriber

    Private _remoteName As String
    ''' <summary>
    ''' Shared download request collection received in Init and passed on to the VideoFinder.
    ''' </summary>
    Private mediaCenterRequests As Collections.Generic.SynchronizedCollection(Of CloudDownloadService.S3Request)
    Private telestration As SYRITRA.Telestration.Telestration
    Private videoFinder As VideoFinder

    Friend _currentPlay As Play
    ''' <summary>
    ''' Rate saved by HidePlayer and restored by ShowPlayer.
    ''' </summary>
    Private previousPlayRate As Double
    ''' <summary>
    ''' Last video aspect ratio width seen; text sizes are recomputed only when the player reports a
    ''' different width.
    ''' </summary>
    Private prevAspectRatioWidth As Integer
    ''' <summary>
    ''' Both flags are cleared when an ordinary external file starts; leaving vendor disk playback
    ''' also clears the plays and resets beganSearch.
    ''' </summary>
    Private isPlayingVendorDisk As Boolean
    Private isPlayingMXFFile As Boolean
    ''' <summary>
    ''' Overlay state that PlayExternalVideoFile resets, with both marks set to -1 and both keys to
    ''' empty strings, so no earlier overlay range or key stays in effect.
    ''' </summary>
    Private bitmapOverlay As Bitmap
    Private overlayMarIn As Integer
    Private overlayMarkOut As Integer
    Private overlayGameKey As String
    Private overlayPlayId As String
    Private beganSearch As Boolean

    Friend Event StatusChanged As EventHandler(Of CameraAngleChangedEventArgs)
    Friend Event PlayChanged As EventHandler(Of PlayChangedEventArgs)

    Friend Event MediaPlayerInitialized As EventHandler(Of Integer)
    Friend Event UpdateSearchStatus As EventHandler(Of String)

    Friend WithEvents mTimerXMLDownloadedDownloadGame As Timer

    Private WithEvents xbox360BatteryCheckTimer As Timer
    Private WithEvents timerCheckMouse As Timer
    Private WithEvents timerFrame As Timer
    Private WithEvents timerAttendee As Timer
    Private WithEvents timerOverlays As Timer
    Private WithEvents timerTelestration As Timer
    Private notifier As INotifier
    Friend cameraAngleThumbs As New CameraAngleThumbnails

    Private _Game As Game
    Private _PlayId As Integer
    Private _isPlaying As Boolean
    Private _isPlayingFile As Boolean
    Private _currentPlayRate As Double
    Private _timeCodeDisplay As enumTimeCodeDisplay
    Private _currentPlayingCameraAngleBorderColor As Color
    Private _autoPlay As Boolean
    Private _maintainAspectRatio As Boolean
    Private _displayTopText As Boolean
    Private _displayBottomText As Boolean
    Private _userFullScreenMonitor As Integer
    Private _accelerateH264 As Boolean
    Private _accelerateMpeg2 As Boolean
    Private _dualVideo As Boolean
    Private _PlayListsForm As frmPlayLists

    Friend Property Game As Game
        Get
            Return _Game
        End Get
        Set(ByVal value As Game)
            _Game = value
        End Set
    End Property

    Friend Property PlayId As Int32
        Get
            Return _PlayId
        End Get
        Set(ByVal value As Int32)
            _PlayId = value
        End Set
    End Property

    Friend ReadOnly Property IsPlaying() As Boolean
        Get
            Return _isPlaying
        End Get
    End Property

    Friend ReadOnly Property CurrentPlayRate() As Double
        Get
            Return _currentPlayRate
        End Get
    End Property

    ''' <summary>
    ''' Read live from the player on each call, not cached.
    ''' </summary>
    Public ReadOnly Property CurrentPosition() As Int32
        Get
            Return Me.CalroMex.Position
        End Get
    End Property

    Friend ReadOnly Property MediaPlayer As AxCalroMex.AxCalroMexAx
        Get
            Return Me.CalroMex
        End Get
    End Property

    Friend ReadOnly Property SelectedPlays As Collections.Generic.List(Of Play)
        Get
            Return Me.ucPlayList.SelectedPlays
        End Get
    End Property

    Friend ReadOnly Property CurrentPlay As Play
        Get
            Return Me._currentPlay
        End Get
    End Property

    Friend ReadOnly Property RemoteName() As String
        Get
            Return Me._remoteName
        End Get
    End Property

    Friend Property TimeCodeDisplay As enumTimeCodeDisplay
        Get
            Return _timeCodeDisplay
        End Get
        Set(ByVal value As enumTimeCodeDisplay)
            _timeCodeDisplay = value
        End Set
    End Property

    Public Property CurrentPlayingCameraAngleBorderColor() As Color
        Get
            Return _currentPlayingCameraAngleBorderColor
        End Get
        Set(ByVal value As Color)
            _currentPlayingCameraAngleBorderColor = value
        End Set
    End Property

    Public Property AutoPlay() As Boolean
        Get
            Return _autoPlay
        End Get
        Set(ByVal value As Boolean)
            _autoPlay = value
        End Set
    End Property

    Public Property MaintainAspectRatio() As Boolean
        Get
            Return Me._maintainAspectRatio
        End Get
        Set(ByVal value As Boolean)
            Me._maintainAspectRatio = value
            ' This setter and the acceleration and dual video setters store the value and push it
            ' to the CalroMex control, so the change takes effect on the player immediately.
            Me.CalroMex.MaintainVideoAspectRatio = Me._maintainAspectRatio
        End Set
    End Property

    Public Property DisplayTopText() As Boolean
        Get
            Return _displayTopText
        End Get
        Set(ByVal value As Boolean)
            _displayTopText = value
        End Set
    End Property

    Public Property DisplayBottomText() As Boolean
        Get
            Return _displayBottomText
        End Get
        Set(ByVal value As Boolean)
            _displayBottomText = value
        End Set
    End Property

    Public Property UserFullScreenMonitor As Integer
        Get
            Return _userFullScreenMonitor
        End Get
        Set(ByVal value As Integer)
            _userFullScreenMonitor = value
            ' The stored value is 1-based while the player takes a 0-based index, so 2 becomes
            ' monitor 1; a value of 0 or less is stored but leaves the player's monitor unchanged.
            If _userFullScreenMonitor > 0 Then
                Me.CalroMex.FullScreenMonitor = CUInt(_userFullScreenMonitor - 1)
            End If
        End Set
    End Property

    Public Property AccelerateH264 As Boolean
        Get
            Return Me._accelerateH264
        End Get
        Set(ByVal value As Boolean)
            Me._accelerateH264 = value
            Me.CalroMex.AccelerateH264VideoDecoding = Me._accelerateH264
        End Set
    End Property

    Public Property AccelerateMpeg2 As Boolean
        Get
            Return Me._accelerateMpeg2
        End Get
        Set(ByVal value As Boolean)
            Me._accelerateMpeg2 = value
            Me.CalroMex.AccelerateMpeg2VideoDecoding = Me._accelerateMpeg2
        End Set
    End Property

    Public Property DualVideo As Boolean
        Get
            Return Me._dualVideo
        End Get
        Set(ByVal value As Boolean)
            Me._dualVideo = value
            Me.CalroMex.DualVideoEnabled = Me._dualVideo
        End Set
    End Property

    Public ReadOnly Property Plays() As Collections.Generic.List(Of Play)
        Get
            Return Me.ucPlayList.Plays
        End Get
    End Property

    Friend ReadOnly Property CameraAngleSelections() As List(Of CameraAngleSelection)
        Get
            Return Me.cameraAngleThumbs.GetCameraAnglesList
        End Get
    End Property

    Friend Property PlayListsForm As frmPlayLists
        Get
            Return _PlayListsForm
        End Get
        Set(ByVal value As frmPlayLists)
            _PlayListsForm = value
        End Set
    End Property

#Region " Notifier stuff "
    ''' <summary>
    ''' The notifier identifies this subscriber by the control's Name.
    ''' </summary>
    Public ReadOnly Property SubscriberName As String Implements ISubscriber.SubscriberName
        Get
            Return Me.Name
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Must run before the members that use the notifier or videoFinder, which are Nothing until
    ''' here; the ByRef parameters are only read and stored, never reassigned.
    ''' </summary>
    <CLSCompliant(False)>
    Friend Sub Init(ByRef mediaCenterRequests As Collections.Generic.SynchronizedCollection(Of CloudDownloadService.S3Request),
                   ByRef presentationMode As PresentationMode,
                   ByRef telestration As SYRITRA.Telestration.Telestration,
                   ByRef notifier As INotifier)

        Me.mediaCenterRequests = mediaCenterRequests
        Me.presentationMode = presentationMode
        Me.telestration = telestration
        Me.notifier = notifier

        'subscribe to notifications
        Me.notifier.Subscribe(Me, New MessageType() _
                               {MessageType.VideoStill, MessageType.PlayerLoadGame})

        ' The play list receives the same notifier, so both respond to one message source.
        ucPlayList.Init(notifier)

        videoFinder = New VideoFinder(mediaCenterRequests, notifier)
        ' Search results arrive asynchronously through this event rather than as return values.
        AddHandler videoFinder.FindVideoCompleted, AddressOf FindVideoCompletedHandler


    End Sub

    Friend Sub HidePlayer()
        ' The rate is captured before the still so that ShowPlayer can resume at the rate that was
        ' in effect.
        previousPlayRate = _currentPlayRate
        VideoStill()
        Me.CalroMex.Visible = False
    End Sub

    Friend Sub ShowPlayer()
        Me.CalroMex.Visible = True
        Me.CalroMex.Dock = DockStyle.Fill
        ' If HidePlayer was never called, previousPlayRate is still 0, so this behaves like Pause.
        VideoPlay(previousPlayRate)
    End Sub

    Friend Sub Pause()
        ' A rate of 0 is used as the paused state.
        VideoPlay(0)
    End Sub

    Friend Sub Mute()
        Me.CalroMex.AudioEnabled = False
    End Sub

    Friend Sub Unmute()
        Me.CalroMex.AudioEnabled = True
    End Sub

    ''' <summary>
    ''' Loads a file by extension: MXF, MP4 with a matching .xchange file, and playlist files each
    ''' go to their own loader and return early, and anything else is played directly as a clip with
    ''' the given marks.
    ''' </summary>
    Friend Sub PlayExternalVideoFile(ByVal fileName As String,
                                     Optional ByVal showFilePath As Boolean = True,
                                     Optional ByVal markIn As Integer = 0,
                                     Optional ByVal markOut As Integer = -1,
                                     Optional ByVal loadXChangeIfAvailable As Boolean = True)

        Try

            'see if we are currently seaching for a file. if so abort the search
            AbortFindVideo()

            ' Status, plays and media are cleared before any branch, so every loader starts from
            ' an empty player.
            Me.ctrlCloudDownloadStatus.Visible = False
            Me.ucPlayList.ClearPlays()
            Me.CalroMex.ClearMedia()

            'Handle Hero MXF files
            If Path.GetExtension(fileName).ToUpper = ".MXF" Then
                LoadMXFFile(fileName)
                Return
            End If

            ' An MP4 takes the xchange path only when a sibling file exists, e.g. "C:\v\game.mp4"
            ' looks for "C:\v\game.xchange"; otherwise it falls through to plain playback.
            If UCase(Path.GetExtension(fileName)) = ".MP4" And loadXChangeIfAvailable Then

                If File.Exists(fileName.Replace(Path.GetExtension(fileName), ".xchange")) Then

                    Dim relpath As String
                    relpath = getRelFromFullPath(fileName)

                    If relpath <> "" Then
                        LoadMP4FileWithXchange(fileName, fileName.Replace(Path.GetExtension(fileName), ".xchange"), relpath)
                    Else
                        LoadMP4FileWithXchange(fileName, fileName.Replace(Path.GetExtension(fileName), ".xchange"), "")
                    End If
                    Return

                End If
            ElseIf UCase(Path.GetExtension(fileName)) = ".VISIONPLAYLIST" Then
                LoadVisionPlaylist(fileName)
                Return
            End If

            ' The Finally block restores the arrow cursor on every exit, including the early
            ' returns above.
            Me.Cursor = Cursors.WaitCursor
            Dim indexForm As Form = Nothing
            ' CheckForIndexFile may hand back a form, which is closed once the media is set; any
            ' error on close is ignored so playback continues.
            CheckForIndexFile(fileName, indexForm)

            Dim clip As New VideoClip()
            clip.FullPath = fileName
            clip.RelativePath = ""
            clip.MarkIn = markIn
            clip.MarkOut = markOut
            ' A failed load shows a message, but the rest of the setup still runs.
            If Not presentationMode.SetCurrentMedia(clip) Then
                DisplayMediaNotLoadedMessage()
            End If
            Try
                If indexForm IsNot Nothing Then indexForm.Close()
            Catch ex As Exception
            End Try


            ' Text sizes depend on the video width, so they are recomputed only when that width
            ' changes.
            If prevAspectRatioWidth <> Me.CalroMex.VideoAspectRatioWidth Then
                SetTopBottomTextSize()
                prevAspectRatioWidth = Me.CalroMex.VideoAspectRatioWidth
            End If
            ' Playback starts at the rate configured for the "Play" action.
            VideoPlay(gGetAction("Play").FuncParam)
            ' The bottom text shows the media name as the player reports it, both in presentation
            ' mode and on the label.
            If showFilePath Then
                presentationMode.SetBottomText(Me.CalroMex.CurrentMedia)
                Me.rlblBottomText.Text = Me.CalroMex.CurrentMedia
            Else
                presentationMode.SetBottomText("")
                Me.rlblBottomText.Text = ""
            End If
            presentationMode.SetTopText("")
            Me.lblPlayDesc.Text = ""

            ' Marks this as file playback, as opposed to a play from a game.
            _isPlaying = True
            _isPlayingFile = True
            ' Switching away from vendor disk playback drops its plays and allows a new search to
            ' begin.
            If isPlayingVendorDisk Then
                ClearPlays()
                beganSearch = False
            End If
            isPlayingVendorDisk = False
            isPlayingMXFFile = False


            ' Overlays belong to game plays, so they are turned off for a plain file and the
            ' cached bitmap is disposed.
            Me.CalroMex.OverlayEnabled = False
            If bitmapOverlay IsNot Nothing Then bitmapOverlay.Dispose()
            overlayMarIn = -1
            overlayMarkOut = -1
            overlayGameKey = ""
            overlayPlayId = ""

        Catch ex As Exception
            RadMessageBox.Show("Error playing file '" & fileName & "'.", gAppName, _
                               System.Windows.Forms.MessageBoxButtons.OK, _
                               Telerik.WinControls.RadMessageIcon.Error)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub


End Class

End Namespace
