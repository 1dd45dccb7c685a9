Imports System.Linq
Imports System.Threading
Imports System.IO
Imports JalnoTra
Imports Microsoft.Win32
Imports System.Runtime.CompilerServices
Imports System.Data.SqlClient
Imports System.Management
Imports SYRITRAMessageBox

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Playlist context menu "

    Private Sub cMnuPlaylist_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cMnuPlaylist.Opening

        ' A node must be selected, because the menu state is taken from the playlist in its Tag.
        Dim oMediaPlayList As MediaPlayList = trvPlaylists.SelectedNode.Tag

        ' By default, enable all menu items
        cMnuImportPlaylist.Enabled = True
        ' These defaults are reset on every opening because the menu keeps its state between
        ' openings.
        cmnuAddPlaylistShortcut.Enabled = True

        ' But do not enable to delete system playlist
        cMnuDeletePlaylist.Enabled = Not oMediaPlayList.IsSystemPlaylist

        ' But do not enable to Send to the system playlist
        cMnuSendToPlaylist.Enabled = Not oMediaPlayList.IsSystemPlaylist

        ' Administrator can export playlist, but not regular user
        If gMPLManager.CurrentUser.IsAdministrator Then

            cMnuExportPlaylist.Enabled = True

        Else

            cMnuExportPlaylist.Enabled = False

        End If

        ' By default, hide delete & restore menu items
        cMnuEmptyRecycleBin.Visible = False
        ' Delete and restore items start hidden each time and are shown only for the Recycle Bin
        ' or deleted playlists below.
        cMnuRestorePlaylist.Visible = False
        cmnuRestoreSeparator.Visible = False

        ' VB's And binds tighter than Or, so this reads as (has OriginalParentPath) Or (has a
        ' deleted date) Or (is the system "Recycle Bin"). Or and And do not short-circuit, so
        ' GetDeletedDate runs on every opening.
        If oMediaPlayList.OriginalParentPath <> "" _
            Or GetDeletedDate(oMediaPlayList) <> "" _
            Or oMediaPlayList.Name = "Recycle Bin" And oMediaPlayList.IsSystemPlaylist Then

            ' Disable Import and Export actions under the Recycle Bin
            cMnuImportPlaylist.Enabled = False
            cMnuExportPlaylist.Enabled = False
            cMnuSendToPlaylist.Enabled = False
            cMnuExtractPlaylistVideo.Enabled = False

            ' Do not enable create new playlist under the Recycle Bin
            cMnuNewPlaylist.Enabled = False
            cMnuImportVendorDisk.Enabled = False
            cmnuAddPlaylistShortcut.Enabled = False

            If oMediaPlayList.Name = "Recycle Bin" And oMediaPlayList.IsSystemPlaylist Then

                ' Show empty recycle bin menu item for system playlist
                cMnuEmptyRecycleBin.Visible = True

            ElseIf oMediaPlayList.OriginalParentPath <> "" _
                Or GetDeletedDate(oMediaPlayList) <> "" Then

                ' Show restore menu item for deleted playlist
                cMnuRestorePlaylist.Visible = True

                ' Show separator
                cmnuRestoreSeparator.Visible = True

            End If

        Else
            ' The menu object is reused across openings, so items disabled by the Recycle Bin
            ' branch must be turned back on here. Otherwise they stay disabled after the user
            ' leaves the Recycle Bin.
            cMnuNewPlaylist.Enabled = True
            cMnuImportVendorDisk.Enabled = True
            cMnuExtractPlaylistVideo.Enabled = True
        End If

    End Sub

#End Region

#Region "Media item context menu"

    Private Sub cMnuDelMediaItem_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cMnuDelMediaItem.Opening

        Dim oMediaPlayList As MediaPlayList = trvPlaylists.SelectedNode.Tag

        cMnuExtractVideoClipsMediaItem.Enabled = True

        ' Do not enable extract video for playlist under recycle bin
        If oMediaPlayList.OriginalParentPath <> "" _
            Or GetDeletedDate(oMediaPlayList) <> "" _
            Or oMediaPlayList.Name = "Recycle Bin" And oMediaPlayList.IsSystemPlaylist Then

            ' Disable Import and Export actions under the Recycle Bin
            cMnuExtractVideoClipsMediaItem.Enabled = False

        End If

    End Sub

#End Region

#Region "Speed playback"

    ' 1 Minute
    Private Sub mnu1MinForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu1MinForward.Click
        Try
            Dim dPosition As Double = CalroMex.PositionSeconds

            ' Position and Duration are in frames, and PositionSeconds and DurationSeconds are in
            ' seconds. A jump past the end parks on the last frame (Duration - 1) instead.
            ' Example: at 100 s in a 130 s video, a 60 s jump would reach 160 s, so it goes to the
            ' last frame.
            If dPosition + gSpeedJumpingSeconds > CalroMex.DurationSeconds Then

                CalroMex.Position = CalroMex.Duration - 1     ' go to end of the video

            Else

                CalroMex.PositionSeconds = dPosition + gSpeedJumpingSeconds

            End If

            ' Jumping resumes play using the Play action's configured parameter.
            VideoPlay(gGetAction("Play").FuncParam)

        Catch ex As Exception
            ' Continue
        End Try

    End Sub

    Private Sub mnu1MinBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu1MinBack.Click
        Try
            Dim dPosition As Double = CalroMex.PositionSeconds

            ' A jump that would go below zero lands on the first frame instead.
            If dPosition - gSpeedJumpingSeconds < 0 Then

                CalroMex.Position = 0     ' go to beginning of the video

            Else

                CalroMex.PositionSeconds = dPosition - gSpeedJumpingSeconds

            End If

            VideoPlay(gGetAction("Play").FuncParam)

        Catch ex As Exception
            ' Continue
        End Try

    End Sub

#End Region

#Region "Jumping "

    ' Show the mouse
    Private Sub ShowCursor()
        ' Cursor.Show and Cursor.Hide adjust a Windows display counter. The flag ensures Show is
        ' called only once per Hide, so the counter stays balanced and the cursor actually
        ' reappears.
        If bCursorHidden Then
            Cursor.Show()
            bCursorHidden = False
        End If
    End Sub

    ' Go to Position
    Private Sub mnuJumpToPosition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGoToPosition.Click

        ' Make sure there is a movie loaded when clicking on Jump Menu
        If CalroMex.CurrentMedia = "" Then

            Messagebox.Show("No media is currently loaded in the player.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub

        End If

        Dim oFormJumpToPosition As frmJumpToPosition = New frmJumpToPosition
        oFormJumpToPosition.mCurPositionFrames = CalroMex.Position
        oFormJumpToPosition.mMaxPositionFrames = CalroMex.Duration
        oFormJumpToPosition.mCurPositionSMPTE = CalroMex.PositionSMPTEDrop
        oFormJumpToPosition.mMaxPositionSeconds = CalroMex.DurationSeconds
        oFormJumpToPosition.mMaxPositionSMPTE = CalroMex.DurationSMPTEDrop

        ' Stop movie
        VideoStill()

        ' The cursor may be hidden during playback and is needed for the dialog.
        ShowCursor()

        If oFormJumpToPosition.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            ' mJumpSeconds = -1 means the user entered a frame target rather than seconds. In that
            ' case mJumpFrame holds the target and is applied through the frame-based Position.
            If oFormJumpToPosition.mJumpSeconds <> -1 Then
                CalroMex.PositionSeconds = oFormJumpToPosition.mJumpSeconds
            Else
                CalroMex.Position = oFormJumpToPosition.mJumpFrame
            End If

        End If

        ' Start moving 
        VideoPlay(gGetAction("Play").FuncParam)

        ' A form shown with ShowDialog is not disposed when it closes, so it is released here. If
        ' anything above throws, this line is skipped.
        oFormJumpToPosition.Dispose()

    End Sub

#End Region

#Region "Remote"

    ''' <summary>
    ''' The check mark is toggled first, so everything below reads the new requested state.
    ''' </summary>
    Private Sub mnuRemoteEnabled_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoteEnabled.Click

        ' Set remote enable flag

        mnuRemoteEnabled.Checked = Not (mnuRemoteEnabled.Checked)

        ' Check if Elecom is currently plugged in

        Dim aRemotes As Array = LorleNia.ConnectedRemotes

        ' While an Elecom remote is plugged in, only the check mark changes and the driver setting
        ' is left alone.
        Dim bElecExists As Boolean = False

        For i As Int16 = 0 To aRemotes.Length - 1
            Dim oRemote As LorleNia.RemoteInformation = aRemotes(i)

            If oRemote.Remote = Global.LorleNia.RemoteType.ElecomRemote Then
                bElecExists = True
            End If
        Next

        ' If Remote flag is checked (set remote is disabled to ensuare the same 
        ' event is not being processed simultaneously

        If mnuRemoteEnabled.Checked Then

            ' Enable remote when an Elecom is not plugged in and the remote is disabled in the driver

            If Not bElecExists Then

                ' The driver is written only when its state differs from the request. Setting
                ' RemoteEnabled raises a remote event of its own.
                If Not LorleNia.RemoteEnabled Then

                    panRemote.Text = "Remote: None"
                    mRemoteType = ""

                    ' This will cause another remote event to be fired therefore (=true & =false) 
                    ' change in the app but no actual change to the driver

                    LorleNia.RemoteEnabled = True

                End If
            End If

        Else

            ' Disable remote when an Elecom is not plugged in and the remote is enabled in the driver

            If Not bElecExists Then

                If LorleNia.RemoteEnabled Then

                    LorleNia.RemoteEnabled = False

                    panRemote.Text = "Remote: Disabled"
                    mRemoteType = ""

                    ' Need to enable remote buttons from Config file
                    mRemoteType = "SYRITRA Remote"

                    ' Device mappings load only once. Later disables reuse the loaded
                    ' gInterfaceDevices.
                    If gInterfaceDevices.Count = 0 Then
                        LoadActionsInterfaceDevices()
                    End If

                    LoadRemote("SYRITRA Remote")

                End If

            End If

        End If

    End Sub

#End Region

#Region "User/Technical Guides"

    Private Sub mnuUserGuide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUserGuide.Click
        Dim sPDFname As String = ""

        Try

            Me.Cursor = Cursors.WaitCursor

            sPDFname = Path.Combine(Application.StartupPath, "Documentation\User Guide.pdf")

            If Not File.Exists(sPDFname) Then
                Messagebox.Show("User Guide PDF file '" & sPDFname & "' was not found.", "User Guide not Found", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' The PDF opens with whatever program Windows associates with .pdf. If none is
            ' associated, Process.Start throws and the catch reports it.
            Process.Start(sPDFname)
        Catch ex As Exception
            Messagebox.Show("Error opening User Guide PDF file '" & sPDFname & "'. Adobe Acrobat Reader is required to view the User Guide.", "Error Opening User Guide", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
        Finally
            ' Finally runs on Exit Sub as well, so the cursor is restored on every path.
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub

    Private Sub mnuTechnicalGuide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTechnicalGuide.Click

        Dim sPDFname As String = ""

        Try

            Me.Cursor = Cursors.WaitCursor

            sPDFname = Path.Combine(Application.StartupPath, "Documentation\Technical Guide.pdf")

            If Not File.Exists(sPDFname) Then
                Messagebox.Show("Technical Guide PDF file '" & sPDFname & "' was not found.", "Technical Guide not Found", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            Process.Start(sPDFname)

        Catch ex As Exception
            Messagebox.Show("Error opening Technical Guide PDF file '" & sPDFname & "'. Adobe Acrobat Reader is required to view the Technical Guide.", "Error Opening Technical Guide", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub

    Private Sub mnuReleaseNotes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReleaseNotes.Click

        Dim sPDFname As String = ""

        Try

            Me.Cursor = Cursors.WaitCursor

            ' GetFiles throws if the Documentation folder is missing, which leads to the error
            ' message. The order of returned files is not guaranteed, so with several matches any
            ' one may open.
            Dim files() As String = Directory.GetFiles(Path.Combine(Application.StartupPath, "Documentation"), "ReleaseNotes*.pdf")

            If files.Length > 0 Then
                sPDFname = files(0)
            End If

            ' When nothing matched, sPDFname is still empty and File.Exists returns False, so the
            ' not-found message is shown.
            If Not File.Exists(sPDFname) Then
                Messagebox.Show("Release Notes PDF file '" & sPDFname & "' was not found.", "Release Notes not Found", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            Process.Start(sPDFname)

        Catch ex As Exception
            Messagebox.Show("Error opening Release Notes PDF file '" & sPDFname & "'. Adobe Acrobat Reader is required to view the Release Notes.", "Error Opening Release Notes", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub

#End Region

#Region "Changing Full Screen monitor"

    Private Sub mnuDrpFullScreenMonitor_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDrpFullScreenMonitor.SelectedIndexChanged
        Try

            ' The Video menu is closed before the monitor change is applied.
            mnuVideo.DropDown.Close()

            ' Menu entries are 1-based monitor numbers, while the player takes a 0-based index.
            ' Example: choosing 2 sets FullScreenMonitor to 1, and 2 is what gets saved.
            CalroMex.FullScreenMonitor = mnuDrpFullScreenMonitor.SelectedItem - 1

            ' Save the monitor number to the user config file, variable is an Integer and the config is a String
            If Not mAppLoading Then

                mUserFullScreenMonitor = mnuDrpFullScreenMonitor.SelectedItem

                InsertConfigValue("FullScreenMonitor", mUserFullScreenMonitor, "User.config", "")

            End If

        Catch ex As Exception

            Messagebox.Show("Error setting full screen monitor." & ControlChars.CrLf & ControlChars.CrLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)

        End Try

    End Sub

#End Region

#Region "Time Code"

    ' Change timecode to DropFrame when menu item is clicked
    Private Sub mnuDropFrame_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDropFrame.Click
        Try
            ' The three timecode items act as one exclusive group. Each handler must set all three
            ' check marks.
            mnuDropFrame.Checked = True
            mnuNonDropFrame.Checked = False
            mnuFrameCount.Checked = False

            ' The mode is applied before saving. If the config write throws, the display still
            ' changes for this session but the choice is not persisted.
            mTimeCodeDisplay = enumTimeCodeDisplay.Drop

            InsertConfigValue("TimeCodeDisplay", mTimeCodeDisplay, "User.config", "")

        Catch ex As Exception

        End Try

    End Sub

    ' Change timecode to Non-DropFrame when menu item is clicked
    Private Sub mnuNonDropFrame_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNonDropFrame.Click
        Try
            mnuDropFrame.Checked = False
            mnuNonDropFrame.Checked = True
            mnuFrameCount.Checked = False
            mTimeCodeDisplay = enumTimeCodeDisplay.NonDrop

            InsertConfigValue("TimeCodeDisplay", mTimeCodeDisplay, "User.config", "")

        Catch ex As Exception

        End Try

    End Sub

    Private Sub mnuFrameCount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFrameCount.Click
        Try
            mnuDropFrame.Checked = False
            mnuNonDropFrame.Checked = False
            mnuFrameCount.Checked = True
            mTimeCodeDisplay = enumTimeCodeDisplay.FrameCount

            InsertConfigValue("TimeCodeDisplay", mTimeCodeDisplay, "User.config", "")

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "Presenter Mode"
    Private Sub mnuPresenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPresenter.Click

        Dim bShowFrmPresentation As Boolean

        ' Check if current user trying to enter presenter mode, otherwise current user is trying to exit presenter mode
        bShowFrmPresentation = Not mPresentationMode.IsPresenter

        If bShowFrmPresentation Then
            ' Current user is trying to enter in presenter mode
            Try

                ' IsPresenter is set before the presentation form is built. The catch resets it,
                ' so a failure leaves the user out of presenter mode.
                mPresentationMode.IsPresenter = True
                Me.Text = gAppName & " (Currently Sharing in Collaboration Mode)"

                mFormPresentation = New frmPresentation
                ' The presentation form takes focus, so its key events are routed to Form1's
                ' handlers to keep keyboard shortcuts working while presenting.
                AddHandler mFormPresentation.exitPresenter, AddressOf Me.exitPresenter
                AddHandler mFormPresentation.KeyDown, AddressOf Form1_KeyDown
                AddHandler mFormPresentation.KeyUp, AddressOf Form1_KeyUp
                mFormPresentation.PresentationMode = mPresentationMode

                CollapseTabs()

                ' Show(Me) makes the main form its owner, keeping it above the main window. The
                ' form is then placed just below TabControl1, converted to screen coordinates.
                mFormPresentation.Show(Me)
                mFormPresentation.Location = Me.PointToScreen(New Point(TabControl1.Location.X, TabControl1.Location.Y + TabControl1.Height))

                mnuPresenter.Checked = True
                ' A user holds only one role at a time, so attendee mode stays disabled while
                ' presenting.
                mnuAttendee.Enabled = False
                If tabPlayViews.SelectedIndex = PlayView.vCompressed Then
                    lvwPlays.Focus()
                Else
                    trvAggStats.Focus()
                End If

                ' STORM-730 - As a user, when I enter Presenter Mode the Regain Control option is seen not grayed out under the Collaboration Mode. [OPEN]
                '
                ' Visible/Enable Regain Control menu item and top separator under Remote menu in the menu bar
                '
                mnuRegainControl.Visible = True
                ' The presenter sees Regain Control but cannot use it. The item is enabled only on
                ' the attendee side.
                mnuRegainControl.Enabled = False

                ' Make visibile the top separator
                separatorRegainControl.Visible = True
                '
                ' STORM-730 - As a user, when I enter Presenter Mode the Regain Control option is seen not grayed out under the Collaboration Mode. [CLOSED]

                ' STORM-1203 - Red bar is not removed in Presenter, when exiting attendee mode on error
                mMainMenuRenderer.backColor = Color.Red
                ' The renderer's colour is read only at paint time, so the strip is refreshed to
                ' show the red collaboration bar at once.
                MainMnuStrip.Refresh()

            Catch ex As Exception

                mPresentationMode.IsPresenter = False
                Me.Text = gAppName
                Messagebox.Show("Error entering Collaboration Mode." & ControlChars.CrLf & ControlChars.CrLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)

            End Try
        Else
            ' Current user is trying to exit presenter mode
            Try

                ' Answering No leaves the session running unchanged.
                If Messagebox.Show("Are you sure you want to exit presenter mode and end the collaboration session?", _
                                   "Collaboration Mode", _
                                   SYRITRAMessageBox.Messagebox.MessageBoxButtons.YesNo, _
                                   SYRITRAMessageBox.Messagebox.MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If

                mPresentationMode.IsPresenter = False
                Me.Text = gAppName

                ' ShutDown is set before Close, so it is already true when the form's closing
                ' events run.
                mFormPresentation.ShutDown = True
                mFormPresentation.Close()
                mFormPresentation.Dispose()

                mnuPresenter.Checked = False
                mnuAttendee.Enabled = True
                '
                ' STORM-730 - As a user, when I enter Presenter Mode the Regain Control option is seen not grayed out under the Collaboration Mode. [OPEN]
                '
                ' Hide Regain Control menu item and top separator under Remote menu in the menu bar
                '
                mnuRegainControl.Visible = False

                ' Hide the top separator
                separatorRegainControl.Visible = False
                '
                ' STORM-730 - As a user, when I enter Presenter Mode the Regain Control option is seen not grayed out under the Collaboration Mode. [CLOSED]

            Catch ex As Exception

                ' On failure the user is still treated as presenter, so the next click tries to
                ' exit again.
                mPresentationMode.IsPresenter = True
                Messagebox.Show("Error exiting Collaboration Mode." & ControlChars.CrLf & ControlChars.CrLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)

            End Try
        End If
    End Sub

    ' STORM-730 - As a user, when I enter Presenter Mode the Regain Control option is seen not grayed out under the Collaboration Mode. [OPEN]
    '
    ' Click on the Regain Control menu item
    '
    Private Sub mnuRegainControl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRegainControl.Click
        mPresentationMode.RegainControl()
    End Sub
    '
    ' STORM-730 - As a user, when I enter Presenter Mode the Regain Control option is seen not grayed out under the Collaboration Mode. [CLOSED]

    Private WithEvents oTimerAttendee As New Windows.Forms.Timer

    Private Sub mnuAttendee_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAttendee.Click
        ' The same menu item both enters and leaves attendee mode, depending on the current
        ' session state.
        If mPresentationMode.IsAttendee Then

            Try
                ' The address saved at entry is used to leave the same presenter's session.
                mPresentationMode.ExitAttendeeMode(mPresenterIPAddress)
                mnuTelestration.Enabled = True
                Me.Text = gAppName
                TabControl1.Enabled = True
                mnuAttendee.Checked = False
                mnuPresenter.Enabled = True
                '
                ' STORM-730 - As a user, when I enter Presenter Mode the Regain Control option is seen not grayed out under the Collaboration Mode. [OPEN]
                '
                ' Hide the Regain Control menu item
                '
                mnuRegainControl.Visible = False

                ' Hide the top separator
                separatorRegainControl.Visible = False
                '
                ' STORM-730 - As a user, when I enter Presenter Mode the Regain Control option is seen not grayed out under the Collaboration Mode. [CLOSED]
                '
            Catch ex As Exception

                Messagebox.Show("Error exiting Attendee Mode." & ControlChars.CrLf & ControlChars.CrLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)

            End Try

        Else

            Try

                Dim oFormPresentersAddress As New frmPresentersAddress
                ShowCursor()

                Dim oResult As DialogResult = oFormPresentersAddress.ShowDialog(Me)

                If oResult = Windows.Forms.DialogResult.OK Then
                    mPresenterIPAddress = oFormPresentersAddress.IPAddress
                    ' Entering only sends the request. Success is confirmed later by
                    ' enteredAttendee, and startAttendeeTimer handles the case where no reply
                    ' arrives.
                    mPresentationMode.EnterAttendeeMode(mPresenterIPAddress)

                    ' STORM-1025 - Show wrong message when 'Enter Presenter Mode' is clicked again [OPEN]
                    ' STORM-1038 - Attendee not connecting [OPEN]
                    ' STORM-1095 - After connecting to presenter, presenter screen and attendee screen come back to default [OPEN]
                    ' SSTORM-1186 - Attendee is frozen [OPEN]
                    ' STORM-1195 - Attendee cannot see current video that the Presenter is playing [OPEN]
                    ' STORM-1323 - Attendee Mode disconnects after 1 minute. [OPEN]
                    '
                    ' Add a timer to check if the attendee client is able to communicate the the presenter client
                    '
                    startAttendeeTimer()
                End If

                ' Reached only when no exception occurs. On error the dialog is left for the
                ' garbage collector.
                oFormPresentersAddress.Dispose()


            Catch ex As Exception

                Messagebox.Show("Error entering Attendee Mode." & ControlChars.CrLf & ControlChars.CrLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)

            End Try

        End If
    End Sub

    ' STORM-1025 - Show wrong message when 'Enter Presenter Mode' is clicked again [OPEN]
    ' STORM-1038 - Attendee not connecting [OPEN]
    ' STORM-1095 - After connecting to presenter, presenter screen and attendee screen come back to default [OPEN]
    ' SSTORM-1186 - Attendee is frozen [OPEN]
    ' STORM-1195 - Attendee cannot see current video that the Presenter is playing [OPEN]
    ' STORM-1323 - Attendee Mode disconnects after 1 minute. [OPEN]
    '
    ' Add a timer to check if the attendee client is able to communicate the the presenter client
    '
    Private Sub startAttendeeTimer() Handles mPresentationMode.startAttendeeTimer

        Try

            ' The session events that start this can arrive off the UI thread. A Windows.Forms
            ' timer must be started on the UI thread, so the call is marshalled there and this
            ' pass exits.
            If Me.InvokeRequired Then
                Dim x As New DelegateStartTimer(AddressOf startAttendeeTimer)
                Me.Invoke(x)
                Exit Sub
            End If

            ' Show the wait cursor
            Me.Cursor = Cursors.WaitCursor

            ' Set time limit
            oTimerAttendee.Interval() = 1000

            ' Start time
            oTimerAttendee.Start()

        Catch ex As Exception
            ' Don't need to do anything
        End Try

    End Sub

    ''' <summary>
    ''' The timer is one-shot: the first tick stops it. enteredAttendee also stops it when the
    ''' presenter replies first, so the check below runs only when no reply came within the
    ''' interval.
    ''' </summary>
    Private Sub timerAttendee_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles oTimerAttendee.Tick

        ' Restore the cursor
        Me.Cursor = Cursors.Arrow

        ' Stop the timer
        oTimerAttendee.Stop()

        ' Check if the attendee client did not receive a reply from the presenter client
        If Not mPresentationMode.IsAttendee Then

            ' Exit attendee mode
            mPresentationMode.ExitAttendeeMode(mPresenterIPAddress)

            mnuTelestration.Enabled = True

            Messagebox.Show("Unable to communicate with Presenter. Exiting Attendee Mode.", _
                            gAppName, _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation)

            ' STORM-1203 - Red bar is not removed in Presenter, when exiting attendee mode on error
            mMainMenuRenderer.backColor = Color.FromArgb(93, 93, 93)
            MainMnuStrip.Refresh()

        Else
            ' Telestration stays disabled while following a presenter.
            mnuTelestration.Enabled = False
        End If

    End Sub

#End Region

#Region " PresentationMode events "

    ' Event fired when the presenter exits

    Private Sub presenterUnregister() Handles mPresentationMode.presenterUnregister

        Try

            ' The event can arrive on a non-UI thread, and the form must only be touched on the UI
            ' thread. The call is re-run there through Invoke.
            If Me.InvokeRequired Then
                Dim x As New DelegatePresenterUnregister(AddressOf presenterUnregister)
                Me.Invoke(x)
                Exit Sub
            End If

            Me.Text = gAppName
            TabControl1.Enabled = True
            mnuAttendee.Checked = False
            mnuPresenter.Enabled = True
            mnuRegainControl.Visible = False
            separatorRegainControl.Visible = False
            mnuTelestration.Enabled = True

            Messagebox.Show("The presenter has exited the collaboration session.", _
                            gAppName, _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Information)

            mMainMenuRenderer.backColor = Color.FromArgb(93, 93, 93)
            MainMnuStrip.Refresh()

        Catch ex As Exception
            ' Continue
        End Try

    End Sub

    ' Event fired when the attendee enters in attendee mode
    Private Sub enteredAttendee() Handles mPresentationMode.enteredAttendee

        Try

            ' lvwPlays lives on the same UI thread as the form, so checking it and invoking on Me
            ' marshal to the same thread.
            If lvwPlays.InvokeRequired Then
                Dim x As New DelegateEnteredAttendee(AddressOf enteredAttendee)
                Me.Invoke(x)
                Exit Sub
            End If

            ' Restore the cursor
            Me.Cursor = Cursors.Arrow

            ' Stop the timer
            oTimerAttendee.Stop()

            'STORM-1344: Continue to let attendees playing their videos when they enter attenddance mode.
            CalroMex.Play(0)

            ' STORM-730 - As a user, when I enter Presenter Mode the Regain Control option is seen not grayed out under the Collaboration Mode. [OPEN]

            ' STORM-635 - Attandee Mode - the title text and color bar to be under the Media Player (presently text is above and the bar is not on presenter form). [OPEN]

            Me.Text = gAppName & " (Currently in Attendee Mode - Presenter " & UCase(mPresentationMode.mPresenterUserName) & " on " & mPresentationMode.mPresenterMachineName & ")"
            CollapseTabs()
            TabControl1.Enabled = False
            mnuAttendee.Checked = True
            mnuPresenter.Enabled = False
            mnuTelestration.Enabled = False
            lvwPlays.SelectedItems.Clear()
            ' The address is taken from the session because the presenter may have connected by a
            ' different address than the one typed.
            mPresenterIPAddress = mPresentationMode.mPresenterIPAddress

            ' Check if the remote is disable in presenter & switch to Attendee mode
            If mPresentationMode.mEnableRegainControlMenu Then

                ' Reset flag
                mPresentationMode.mEnableRegainControlMenu = False

                ' Enable menu item
                mnuRegainControl.Enabled = True

            End If

            mMainMenuRenderer.backColor = Color.Red
            MainMnuStrip.Refresh()

        Catch ex As Exception
            ' Continue
        End Try

    End Sub

    ' Event fired when the attendee enters in presenter mode

    Private Sub enterPresenter() Handles mPresentationMode.enterPresenter

        Try

            If lvwPlays.InvokeRequired Then
                Dim x As New DelegateEnterPresenter(AddressOf enterPresenter)
                Me.Invoke(x)
                Exit Sub
            End If

            Try

                ' An attendee becoming presenter must first leave attendee mode. It then follows
                ' the same steps as mnuPresenter_Click, apart from CollapseTabs.
                mPresentationMode.ExitAttendeeMode(mPresenterIPAddress)

                mnuTelestration.Enabled = True
                Me.Text = gAppName
                TabControl1.Enabled = True
                mnuAttendee.Checked = False
                mnuPresenter.Enabled = True

                mPresentationMode.IsPresenter = True
                Me.Text = gAppName & " (Currently Sharing in Collaboration Mode)"

                mFormPresentation = New frmPresentation
                AddHandler mFormPresentation.exitPresenter, AddressOf Me.exitPresenter
                AddHandler mFormPresentation.KeyDown, AddressOf Form1_KeyDown
                AddHandler mFormPresentation.KeyUp, AddressOf Form1_KeyUp
                mFormPresentation.PresentationMode = mPresentationMode

                mFormPresentation.Show(Me)
                ' These coordinates are used without PointToScreen, unlike mnuPresenter_Click.
                mFormPresentation.Location = New Point(TabControl1.Location.X, TabControl1.Location.Y + TabControl1.Height + 25)

                mnuPresenter.Checked = True
                mnuAttendee.Enabled = False
                If tabPlayViews.SelectedIndex = PlayView.vCompressed Then
                    lvwPlays.Focus()
                Else
                    trvAggStats.Focus()
                End If

                mnuRegainControl.Enabled = False

                ' STORM-1203 - Red bar is not removed in Presenter, when exiting attendee mode on error
                mMainMenuRenderer.backColor = Color.Red
                MainMnuStrip.Refresh()

            Catch ex As Exception

                mPresentationMode.IsPresenter = False
                Me.Text = gAppName
                ' This inner catch reports the failure. The outer catch swallows anything else,
                ' including errors from Invoke.
                Messagebox.Show("Error entering Collaboration Mode." & ControlChars.CrLf & ControlChars.CrLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "")
            End Try

        Catch ex As Exception
            ' Continue
        End Try
    End Sub

#End Region

End Class
