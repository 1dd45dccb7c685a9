' Drives the trim dialog's player. It finds the media for a relative path, loads it into CalroMex,
' maps player frames onto a trim trackbar, and keeps a list of clips, each a mark-in/mark-out pair
' with a thumbnail. Trackbar positions and marks are relative to mInitMarkIn, while clips and the
' player use absolute frames, so each crossing between them adds or subtracts mInitMarkIn.
' Initialization must run first: it sets the trackbar range, creates clip 0 covering the whole
' range and rebuilds the telestration thumbnails. After that, buttons, the timer, the trackbar and
' remote messages play, pause, seek and set marks on the current clip.
Imports System.ComponentModel
Imports NLog
Imports System.Threading
Imports System.Net.Http
Imports System.IO
Imports Telerik.WinControls


Partial Public Class frmTrimVideo
    Inherits Form
    Implements Models.ISubscriber

#Region "Declarations"
    Friend mFilePath As String = ""
    ''' <summary>
    ''' Holds Clip objects in thumbnail order. Clip 0 is added during initialization, and each
    ''' thumbnail's Tag holds its clip's index in this list.
    ''' </summary>
    Friend arrClips As New ArrayList
    Friend arrTelestrations As New ArrayList
    ''' <summary>
    ''' Index into arrClips of the clip being edited. The mark setters write into it and
    ''' panelClips_Paint frames its thumbnail.
    ''' </summary>
    Private mCurClip As Int16 = 0
    ''' <summary>
    ''' Set to -1 after initialization, meaning no telestration is selected.
    ''' </summary>
    Private mCurTelestration As Int16 = 0

    Private mMyColorDialog As New ColorDialog
    Private arrPicTools As New ArrayList

    Friend mTelestration As New SYRITRA.Telestration.Telestration
    Friend mOverlayDirty As Boolean = False
    Friend mPlayerInitiliazed As Boolean = False


    ''' <summary>
    ''' Arms the trigger handler. Starting True lets the first full pull fire without first dropping
    ''' below 10.
    ''' </summary>
    Private bResetTrigger As Boolean = True
    Private mShuttleProPauseMode As Boolean = False

    Private notifier As Models.INotifier
#End Region

#Region "Form Functions"
    Protected Overrides Sub DestroyHandle()
        ' While the dialog is shown modally and is not being disposed, base handle destruction is
        ' skipped, so the window handle survives the dialog closing.
        If Not Me.Modal OrElse Me.Disposing Then MyBase.DestroyHandle()
    End Sub

    Friend Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub


    Friend Sub New(ByVal notifier As Models.INotifier)
        MyBase.New()
        InitializeComponent()
        Me.notifier = notifier
        ' Subscribes only to the remote kinds routed in ReceiveMessage below. The parameterless
        ' constructor leaves notifier Nothing and subscribes to nothing.
        notifier.Subscribe(Me, Models.MessageType.XboxRemoteDetected, Models.MessageType.XboxRemoteRemoved,
                           Models.MessageType.XboxRemoteButtonDown, Models.MessageType.XboxRemoteButtonUp,
                           Models.MessageType.XboxRemoteStick, Models.MessageType.XboxRemoteTrigger)
    End Sub


    Public Property curTool() As frmTelestrationTools.TelestrationTool
        Get
            Return mcurTool
        End Get
        Set(ByVal value As frmTelestrationTools.TelestrationTool)
            mcurTool = value
        End Set
    End Property

    ''' <summary>
    ''' The Xbox remote messages this dialog subscribes to are all sent with their event
    ''' arguments, so none arrives here.
    ''' </summary>
    Public Sub ReceiveMessage(messageType As Models.MessageType) Implements Models.ISubscriber.ReceiveMessage
    End Sub

    ''' <summary>
    ''' The play selector sends the remote's events here while this dialog is the active form.
    ''' Detection and removal need nothing more: Load reads gXBOX360Present for the button images.
    ''' </summary>
    Public Sub ReceiveMessage(Of TMessage)(messageType As Models.MessageType, message As TMessage) Implements Models.ISubscriber.ReceiveMessage
        ' Each message is passed as Object to the handler for that remote event type, which
        ' receives it converted. The detection and removal kinds fall through the Select and do
        ' nothing.
        Select Case messageType
            Case Models.MessageType.XboxRemoteButtonDown
                XBox360ButtonDown(Me, CObj(message))
            Case Models.MessageType.XboxRemoteButtonUp
                XBox360ButtonUp(Me, CObj(message))
            Case Models.MessageType.XboxRemoteStick
                XBox360Stick(Me, CObj(message))
            Case Models.MessageType.XboxRemoteTrigger
                XBox360Triggers(Me, CObj(message))
        End Select
    End Sub

    ''' <summary>
    ''' The buttons whose images and tooltips name the remote: A is OK, Y adds a clip, up and down
    ''' step to the previous and next media item. A shoulder held turns the stick into frame
    ''' steps.
    ''' </summary>
    Friend Sub XBox360ButtonDown(ByVal sender As Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_XBox360ButtonDownEvent)
        Select Case e.button
            Case Global.LorleNia.XBox360Button.LEFT_SHOULDER, Global.LorleNia.XBox360Button.RIGHT_SHOULDER
                ' The flag stays set until XBox360ButtonUp sees either shoulder released, so with
                ' both held, releasing one already ends frame stepping.
                bXBOX360ShoulderDown = True
            Case Global.LorleNia.XBox360Button.A
                btnOK_Click(sender, EventArgs.Empty)
            Case Global.LorleNia.XBox360Button.Y
                btnAddClip_Click(sender, EventArgs.Empty)
            Case Global.LorleNia.XBox360Button.DPAD_UP
                btnPrevMediaItem_Click(sender, EventArgs.Empty)
            Case Global.LorleNia.XBox360Button.DPAD_DOWN
                btnNextMediaItem_Click(sender, EventArgs.Empty)
        End Select
    End Sub

    Friend Sub XBox360ButtonUp(ByVal sender As Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_XBox360ButtonUpEvent)
        If e.button = Global.LorleNia.XBox360Button.LEFT_SHOULDER Or e.button = Global.LorleNia.XBox360Button.RIGHT_SHOULDER Then
            bXBOX360ShoulderDown = False
            ' Releasing a shoulder also pauses, so frame stepping ends with the player paused and
            ' the timer stopped.
            btnPause_Click(sender, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Pushed right the stick plays, or with a shoulder held steps one frame; pushed left with a
    ''' shoulder held it steps one frame back.
    ''' </summary>
    Friend Sub XBox360Stick(ByVal sender As Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_XBox360StickEvent)
        ' The stick acts only beyond plus or minus 20000. Smaller values, and a left push with no
        ' shoulder held, do nothing.
        If e.x > 20000 Then
            If bXBOX360ShoulderDown Then btnNextFrame_Click(sender, EventArgs.Empty) Else btnPlay_Click(sender, EventArgs.Empty)
        ElseIf e.x < -20000 And bXBOX360ShoulderDown Then
            btnPrevFrame_Click(sender, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' The left trigger sets the mark-in and the right one the mark-out. As in the main window, a
    ''' trigger fires once above 230 and is armed again only after it falls below 10.
    ''' </summary>
    Friend Sub XBox360Triggers(ByVal sender As Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_XBox360TriggerEvent)
        ' Rearming is checked before the threshold, so a reading below 10 arms the trigger and
        ' then exits. Example: readings 240, 250, 5, 235 fire on 240, ignore 250, rearm on 5 and
        ' fire again on 235.
        If e.value < 10 Then bResetTrigger = True
        If e.value <= 230 Or Not bResetTrigger Then Exit Sub
        bResetTrigger = False

        If e.trigger = Global.LorleNia.XBox360Trigger.Left Then
            btnSetMarkIn_Click(sender, EventArgs.Empty)
        Else
            btnSetMarkOut_Click(sender, EventArgs.Empty)
        End If
    End Sub

    ReadOnly Property SubscriberName As String Implements Models.ISubscriber.SubscriberName
        Get
            Return Name
        End Get
    End Property
#End Region

#Region "Player"
    Private Sub btnSetMarkIn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetMarkIn.Click

        Try
            ' Rejects a mark-in at or past the current mark-out; a mark-out of -1 skips the check.
            ' Example: with mark-out 200, a trackbar value of 200 is refused and the old marks are
            ' repainted.
            If oVideoTrimTrackBar.mMarkOut <> -1 And oVideoTrimTrackBar.TrackBar1.Value >= oVideoTrimTrackBar.mMarkOut Then
                RadMessageBox.Show("MarkIn value must be less than MarkOut value.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
                oVideoTrimTrackBar.PaintMarkInMarkOut()
                Exit Sub
            Else
                ' Setting a mark pauses first and stops the timer, so Timer1_Tick cannot move the
                ' trackbar away from the marked frame.
                Timer1.Stop()
                CalroMex.Play(0)
                btnPlay.BringToFront()
                oVideoTrimTrackBar.mMarkIn = oVideoTrimTrackBar.TrackBar1.Value
                oVideoTrimTrackBar.Invalidate()
                ' Refreshing the buttons after the change disables Set Mark Out while the trackbar
                ' sits at or before the new mark-in.
                enableDisableSetMarkBtns()
                mMarkInChanged = True
                mUnsavedData = True
            End If

            oVideoTrimTrackBar.PaintMarkInMarkOut()


            ' This runs only when the new mark was accepted. The clip stores the absolute
            ' frame, which is the trackbar mark plus mInitMarkIn.
            Dim oClip As Clip = arrClips.Item(mCurClip)
            With oClip.mPicBox
                ' The old thumbnail is disposed before it is replaced. The new one is the current
                ' frame scaled to a fifth, so 1920x1080 becomes 384x216.
                .Image.Dispose()
                Dim oBitmap As Image = CalroMex.CurrentFrame
                .Image = oBitmap.GetThumbnailImage(oBitmap.Width / 5, oBitmap.Height / 5, Nothing, IntPtr.Zero)
                oBitmap.Dispose()
            End With
            ' Example: mInitMarkIn 100 and a trackbar mark-in of 50 store 150 on the clip.
            oClip.mMarkIn = (oVideoTrimTrackBar.mMarkIn + mInitMarkIn)
        Catch ex As Exception
            RadMessageBox.Show("Unable to set MarkIn value to frame " & oVideoTrimTrackBar.TrackBar1.Value & ".", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        End Try

    End Sub

    Private Sub btnSetMarkOut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetMarkOut.Click
        Try
            ' Mirrors the mark-in check: a mark-out at or before mark-in is refused unless mark-in
            ' is -1. Unlike the mark-in handler, the code after this If runs on both branches.
            If oVideoTrimTrackBar.mMarkIn <> -1 And oVideoTrimTrackBar.TrackBar1.Value <= oVideoTrimTrackBar.mMarkIn Then
                RadMessageBox.Show("MarkIn value must be less than MarkOut value.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
            Else
                Timer1.Stop()
                CalroMex.Play(0)
                btnPlay.BringToFront()
                oVideoTrimTrackBar.mMarkOut = oVideoTrimTrackBar.TrackBar1.Value
                oVideoTrimTrackBar.Invalidate()
                enableDisableSetMarkBtns()
                mMarkOutChanged = True
                mUnsavedData = True
            End If
            oVideoTrimTrackBar.PaintMarkInMarkOut()

            ' On refusal mMarkOut is unchanged, so the clip is given its existing mark-out again.
            ' On success it gets the new one, offset by mInitMarkIn. The thumbnail is not touched
            ' here.
            Dim oClip As Clip = arrClips.Item(mCurClip)
            oClip.mMarkOut = (oVideoTrimTrackBar.mMarkOut + mInitMarkIn)

        Catch ex As Exception
            RadMessageBox.Show("Unable to set MarkOut value to frame " & oVideoTrimTrackBar.TrackBar1.Value & ".", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        End Try
    End Sub

    Private Sub updatePositionLabel()
        ' Make TimeCode 
        Try
            ' Any failure reading PositionSMPTEDrop leaves the label showing its previous text.
            lblCurPos.Text = CalroMex.PositionSMPTEDrop.ToString()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            ' The timer follows the player only while it plays. A PlayRate of 0 leaves the label,
            ' trackbar and buttons unchanged.
            If CalroMex.PlayRate <> 0 Then
                updatePositionLabel()
                ' Converts the absolute position to the trackbar's scale by subtracting
                ' mInitMarkIn. A position of 0 is not written, and any exception here is swallowed
                ' so later ticks still run.
                If CalroMex.Position <> 0 Then oVideoTrimTrackBar.TrackBar1.Value = (CalroMex.Position - mInitMarkIn)

                enableDisableSetMarkBtns()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnPlay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPlay.Click

        Try
            ' Playing is refused when the player already sits at mInitMarkOut, the end of the
            ' trimmed range.
            If CalroMex.Position = mInitMarkOut Then Exit Sub

            CalroMex.Play(1) ' play at normal speed 
            ' This timer is what moves the trackbar and label during playback. Pause, scrolling
            ' and the mark setters stop it.
            Timer1.Start()
            ' BringToFront switches which of the Play and Pause buttons is on top; pausing
            ' reverses it.
            btnPause.BringToFront()
        Catch ex As Exception
            RadMessageBox.Show("Unable to play the video." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        End Try
    End Sub

    Private Sub btnPause_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPause.Click
        Try
            Timer1.Stop()
            CalroMex.Play(0)
            btnPlay.BringToFront()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Keeps the two mark buttons consistent with the current frame. Example: with mark-in 50 and
    ''' mark-out 200, trackbar 50 disables Set Mark Out and enables Set Mark In, and trackbar 200
    ''' does the reverse.
    ''' </summary>
    Private Sub enableDisableSetMarkBtns()
        Try
            If oVideoTrimTrackBar.TrackBar1.Value <= oVideoTrimTrackBar.mMarkIn Then
                btnSetMarkOut.Enabled = False
            Else
                btnSetMarkOut.Enabled = True
            End If

            If oVideoTrimTrackBar.TrackBar1.Value >= oVideoTrimTrackBar.mMarkOut Then
                btnSetMarkIn.Enabled = False
            Else
                btnSetMarkIn.Enabled = True
            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub TrackBar1_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles oVideoTrimTrackBar.trackBarScroll
        Try
            Timer1.Stop()
            CalroMex.Play(0)
            btnPlay.BringToFront()
            ' Seeking pauses first, then turns the trackbar value back into an absolute frame:
            ' trackbar 30 with mInitMarkIn 100 seeks to frame 130.
            CalroMex.Position = (oVideoTrimTrackBar.TrackBar1.Value + mInitMarkIn)
            updatePositionLabel()
            enableDisableSetMarkBtns()

        Catch ex As Exception
            RadMessageBox.Show("Unable to move to frame " & oVideoTrimTrackBar.TrackBar1.Value & "." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Runs when the player raises Initialized. It resolves mFileRelPath to a media file, loads it
    ''' limited to mInitMarkIn through mInitMarkOut, sets up the trackbar and clip 0, then rebuilds
    ''' the telestration thumbnails. The form is disabled with a wait cursor while this runs.
    ''' </summary>
    Friend Sub CalroMex_Initialized(ByVal sender As Object, ByVal e As System.EventArgs) Handles CalroMex.Initialized
        Dim picBox As New PictureBox

        Try
            Enabled = False
            Application.DoEvents()
            Cursor = Cursors.WaitCursor

            Dim videoDir As String = ""
            Dim resultPath As String = ""
            ' Reset so that, if no base path yields a file, the load fails and shows the 'unable
            ' to locate' message.
            mFilePath = ""
            ' Base paths are tried in order, skipping offline and disabled ones. The first whose
            ' directory search gives a non-empty result from returnMediaFilePath wins.
            For Each VideoBasePath As VideoPath In gArrVideoBasePath
                If Not (VideoBasePath.State = VideoPathState.Offline Or VideoBasePath.State = VideoPathState.Disabled) Then
                    If mFileRelPath <> "" Then
                        videoDir = IO.Path.Combine(VideoBasePath.Path, IO.Path.GetDirectoryName(mFileRelPath))
                        If IO.Directory.Exists(videoDir) Then
                            Dim files() As String
                            ' A name with five underscore-separated parts is matched by its prefix
                            ' through the last underscore, so A_B_C_D_1 searches A_B_C_D_*.* and
                            ' finds files that differ only in the last part. Other names are
                            ' matched as a whole with any extension. GetExtension counts the dot,
                            ' so a length of 3 means a two-character extension, which is stripped
                            ' first.
                            If (IO.Path.GetFileName(mFileRelPath).Split("_").Count = 5) Then
                                'Like MTU4_VI16678516_BAL_GB_1
                                If IO.Path.GetExtension(mFileRelPath).Length = 3 Then
                                    files = IO.Directory.GetFiles(videoDir, IO.Path.GetFileNameWithoutExtension(mFileRelPath).Substring(0, IO.Path.GetFileNameWithoutExtension(mFileRelPath).LastIndexOf("_") + 1) & "*.*")
                                Else
                                    'When multiple sources are found without extension (for clips)
                                    files = IO.Directory.GetFiles(videoDir, IO.Path.GetFileName(mFileRelPath).Substring(0, IO.Path.GetFileName(mFileRelPath).LastIndexOf("_") + 1) & "*.*")
                                End If
                            Else
                                If IO.Path.GetExtension(mFileRelPath).Length = 3 Then
                                    files = IO.Directory.GetFiles(videoDir, IO.Path.GetFileNameWithoutExtension(mFileRelPath) & ".*")
                                Else
                                    'When multiple sources are found without extension (for clips)
                                    files = IO.Directory.GetFiles(videoDir, IO.Path.GetFileName(mFileRelPath) & ".*")
                                End If
                            End If

                            resultPath = returnMediaFilePath(files)

                            If resultPath <> "" Then
                                mFilePath = resultPath
                                Exit For
                            End If
                        End If
                    End If
                End If
            Next

            ' The previous media is remembered so it is unloaded only after the new one has
            ' loaded.
            Dim oldMedia As String = CalroMex.CurrentMedia
            If Not CalroMex.SetCurrentMedia(mFilePath, mInitMarkIn, mInitMarkOut) Then
                If mFilePath = "" Then
                    RadMessageBox.Show("Unable to locate video for path '" & mFileRelPath & "'.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
                Else
                    RadMessageBox.Show("Unable to load media file '" & mFilePath & "'.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
                End If

                ' Cleared before Close so a load that never happened does not leave unsaved data
                ' flagged.
                mUnsavedData = False
                Me.Close()
                Exit Sub
            End If

            ' Failures while unloading are ignored, because the new media is already loaded by
            ' this point.
            Try
                If Not oldMedia = CalroMex.CurrentMedia Then
                    CalroMex.UnloadMedia(oldMedia)
                End If
            Catch ex As Exception

            End Try

            ' A mark-out of -1 means the range runs to the end of the media.
            If mInitMarkOut = -1 Then mInitMarkOut = CalroMex.Duration

            oVideoTrimTrackBar.TrackBar1.Minimum = 0
            ' The trackbar spans only the trimmed range: mInitMarkIn 100 and mInitMarkOut 400 give
            ' 0 to 300, with mark-in 0 and mark-out 300 covering it all.
            oVideoTrimTrackBar.TrackBar1.Maximum = (mInitMarkOut - mInitMarkIn)
            oVideoTrimTrackBar.mInitmarkIn = mInitMarkIn
            oVideoTrimTrackBar.mMarkIn = 0
            oVideoTrimTrackBar.mMarkOut = (mInitMarkOut - mInitMarkIn)
            oVideoTrimTrackBar.mInitMarkOut = mInitMarkOut
            updatePositionLabel()
            If CalroMex.Position <> 0 Then oVideoTrimTrackBar.TrackBar1.Value = (CalroMex.Position - mInitMarkIn)


            enableDisableSetMarkBtns()

            Dim oBitmap As Image = CalroMex.CurrentFrame
            picBox.Image = oBitmap.GetThumbnailImage(oBitmap.Width / 5, oBitmap.Height / 5, Nothing, IntPtr.Zero)
            picBox.BackColor = Color.Black
            ' Tag 0 is this thumbnail's index in arrClips, where it is added below.
            picBox.Tag = 0
            oBitmap.Dispose()

            AddHandler picBox.Click, AddressOf ClickFrame
            AddHandler picBox.MouseClick, AddressOf Clips_MouseClick

            ' Thumbnails are 128x96 and stack in one column starting at Y 10. btnAddClip_Click
            ' places each new one 10 pixels below the last.
            picBox.Size = New Size(128, 96)
            picBox.SizeMode = PictureBoxSizeMode.Zoom
            panelClips.Controls.Add(picBox)
            picBox.Location = New System.Drawing.Point(12, 10)

            arrClips.Add(New Clip(mInitMarkIn, mInitMarkOut, Picbox:=picBox))

            ' The overlay is enabled before the loop so each captured frame carries the
            ' telestration drawn on it.
            CalroMex.OverlayEnabled = True
            Call ClearTelestration()

            Dim picBox2 As PictureBox

            For Each oTelestration As Telestration In arrTelestrations
                picBox2 = oTelestration.mPicBox

                'Call a function that draws the telestration overlay
                Call ClickTelestration(picBox2, Nothing)

                'Capture the frame with the telestration overlay
                oBitmap = CalroMex.CurrentFrame
                picBox2.Image = oBitmap.GetThumbnailImage(oBitmap.Width / 5, oBitmap.Height / 5, Nothing, IntPtr.Zero)
                oBitmap.Dispose()

                'Clear the clip area for the next telestration
                Call ClearTelestration()
            Next
            mCurTelestration = -1
            If arrTelestrations.Count > 0 Then panelTelestrations.ScrollControlIntoView(CType(arrTelestrations.Item(0), Telestration).mPicBox) 'scroll to first telestration in list

        Catch ex As Exception
            RadMessageBox.Show("Error initializing trim video clip dialog." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)

            mUnsavedData = False
            Me.Close()
            Exit Sub
        Finally

            'Automatically load the first frame when trim video clip dialog is loaded
            Enabled = True
            ' Finally runs on every path, including the Exit Sub after Close. So the form is
            ' re-enabled, clip 0 is clicked through ClickFrame, and mPlayerInitiliazed is set
            ' whatever the outcome.
            ClickFrame(picBox, e)

            oVideoTrimTrackBar.PaintMarkInMarkOut()
            Cursor = Cursors.Arrow
            mPlayerInitiliazed = True
        End Try
    End Sub

    ''' <summary>
    ''' Shows an existing clip by subtracting mInitMarkIn from its absolute marks and seeking the
    ''' player to its mark-in. Example: clip 250 to 400 with mInitMarkIn 100 shows marks 150 and 300
    ''' and seeks to 250.
    ''' </summary>
    Private Sub LoadClip(ByVal MarkIn As Integer, ByVal MarkOut As Integer)
        Try
            If mInitMarkOut = -1 Then mInitMarkOut = CalroMex.Duration

            oVideoTrimTrackBar.TrackBar1.Minimum = 0
            oVideoTrimTrackBar.TrackBar1.Maximum = (mInitMarkOut - mInitMarkIn)
            oVideoTrimTrackBar.mInitmarkIn = mInitMarkIn
            oVideoTrimTrackBar.mMarkIn = (MarkIn - mInitMarkIn)
            oVideoTrimTrackBar.mMarkOut = (MarkOut - mInitMarkIn)
            oVideoTrimTrackBar.mInitMarkOut = mInitMarkOut
            CalroMex.Position = MarkIn
            updatePositionLabel()
            If CalroMex.Position <> 0 Then oVideoTrimTrackBar.TrackBar1.Value = (CalroMex.Position - mInitMarkIn)

            enableDisableSetMarkBtns()
        Catch ex As Exception
            RadMessageBox.Show("Error loading video clip." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a clip running from the current frame to the end of the trimmed range and makes it
    ''' current. Example: mInitMarkIn 100, mInitMarkOut 400 and position 250 give trackbar marks 150
    ''' and 300, and the clip is stored as 250 to 400.
    ''' </summary>
    Private Sub btnAddClip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddClip.Click
        Dim picBox As New PictureBox
        Try
            ' Pauses only if playing, and clears any telestration so the thumbnail shows the bare
            ' frame.
            If CalroMex.PlayRate > 0 Then btnPause_Click(sender, e)
            Call ClearTelestration()

            If mInitMarkOut = -1 Then mInitMarkOut = CalroMex.Duration

            oVideoTrimTrackBar.TrackBar1.Minimum = 0
            oVideoTrimTrackBar.TrackBar1.Maximum = (mInitMarkOut - mInitMarkIn)
            oVideoTrimTrackBar.mInitmarkIn = mInitMarkIn
            oVideoTrimTrackBar.mMarkIn = (CalroMex.Position - mInitMarkIn)
            oVideoTrimTrackBar.mMarkOut = (mInitMarkOut - mInitMarkIn)
            oVideoTrimTrackBar.mInitMarkOut = mInitMarkOut
            updatePositionLabel()
            If CalroMex.Position <> 0 Then oVideoTrimTrackBar.TrackBar1.Value = (CalroMex.Position - mInitMarkIn)
            enableDisableSetMarkBtns()


            ' The last clip is read before the new one is added, because the new box is placed
            ' below it. This needs at least one clip to exist, which clip 0 from initialization
            ' provides.
            Dim prevClip As PictureBox = CType(arrClips.Item(arrClips.Count - 1), Clip).mPicBox
            Dim oBitmap As Image = CalroMex.CurrentFrame
            picBox.Image = oBitmap.GetThumbnailImage(oBitmap.Width / 5, oBitmap.Height / 5, Nothing, IntPtr.Zero)
            picBox.BackColor = Color.Black
            oBitmap.Dispose()

            AddHandler picBox.Click, AddressOf ClickFrame
            AddHandler picBox.MouseClick, AddressOf Clips_MouseClick

            picBox.Size = New Size(128, 96)
            picBox.SizeMode = PictureBoxSizeMode.Zoom
            panelClips.Controls.Add(picBox)
            ' Example: after clip 0 at Y 10 with height 96, the new box goes to Y 116, then the
            ' next to 222.
            picBox.Location = New System.Drawing.Point(12, prevClip.Location.Y + prevClip.Height + 10)
            panelClips.ScrollControlIntoView(picBox)
            oVideoTrimTrackBar.PaintMarkInMarkOut()

            Dim sMarkIn As Integer = (oVideoTrimTrackBar.mMarkIn + mInitMarkIn)
            Dim sMarkOut As Integer = (oVideoTrimTrackBar.mMarkOut + mInitMarkIn)

            arrClips.Add(New Clip(sMarkIn, sMarkOut, Picbox:=picBox))
            ' The new clip becomes current, and its Tag records its index, so the mark setters and
            ' the paint handler now target it.
            mCurClip = arrClips.Count - 1
            picBox.Tag = mCurClip
            mMarkInChanged = False
            mMarkOutChanged = False
            mUnsavedData = True
            ' Invalidating the panel makes panelClips_Paint move the blue frame to the new clip.
            panelClips.Invalidate()

        Catch ex As Exception
            RadMessageBox.Show("Error adding new Clip." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' A right-click opens the clip menu at the click point unless only one clip exists. Any other
    ''' button hides the menu.
    ''' </summary>
    Private Sub Clips_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = MouseButtons.Right Then
            If arrClips.Count = 1 Then Exit Sub
            Dim ClickPoint As New Drawing.Point(e.X, e.Y)
            Dim tPicBox As PictureBox = CType(sender, PictureBox)
            If Not tPicBox Is Nothing Then
                Me.cMnuClip.Show(tPicBox, ClickPoint)
            Else
                Me.cMnuClip.Hide()
            End If
            Exit Sub
        End If
        Me.cMnuClip.Hide()
    End Sub

    Private Sub panelClips_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles panelClips.Paint
        Try
            ' Draws with the panel's own Graphics rather than e.Graphics. It clears the panel and
            ' frames the current clip's thumbnail with a 5-pixel RoyalBlue pen, 3 pixels outside
            ' its bounds. Any exception skips the frame.
            Dim oPicBox As PictureBox = CType(arrClips.Item(mCurClip), Clip).mPicBox
            Dim oGraphics As Graphics = panelClips.CreateGraphics
            oGraphics.Clear(panelClips.BackColor)
            Using framePen As New Pen(Color.RoyalBlue, 5)
                oGraphics.DrawRectangle(framePen, New Rectangle(oPicBox.Location.X - 3, oPicBox.Location.Y - 3, oPicBox.Width + 5, oPicBox.Height + 5))
            End Using
            oGraphics.Dispose()
        Catch ex As Exception

        End Try
    End Sub
End Class
