' Handles mouse, menu and mode switching for the main form around a video player control,
' CalroMex, that can draw an overlay. While telestration or training-video state is active, player
' mouse events go to mPresentationMode and to oTelestration, and the redrawn CurrentImage bitmap
' is pushed back to the player through SetOverlay. Mouse events raised by mPresentationMode are
' marshalled onto the UI thread and replayed into oTelestration only. A 500 ms timer hides the
' cursor when it stays still after a player click or hover, and any move over the form or player
' shows it again. The rest covers preferences, tagging shortcuts and ListView tooltips for text
' that overflows its column.
Imports System.Threading
Imports System.EventArgs
Imports System.ServiceModel
Imports Microsoft.VisualBasic.FileIO
Imports System.Windows.Forms.ScrollableControl
Imports NFLEncryption.Encryption
Imports System.Management
Imports NFLMessageBox.Messagebox

Imports JalnoTra
Imports JalnoTra.NFLProcessGames
Imports JalnoTra.NFLMediaPlayList
Imports JalnoTra.NFLMediaItem
Imports JalnoTra.NFLSchedule
Imports JalnoTra.NFLMediaDocument


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "NFL Designer Injected Code"
#End Region

#Region "Presentation Mode"
#End Region
#Region "Presentation Mode2"
    ''' <summary>
    ''' Raised by mPresentationMode, possibly from a worker thread, so it re-enters itself on the UI
    ''' thread through Invoke before touching any control.
    ''' </summary>
    Private Sub exitPresenter() Handles mPresentationMode.exitPresenter
        Try

            If Me.InvokeRequired Then
                Dim d As New DelegateExitPresenter(AddressOf exitPresenter)
                Me.Invoke(d)
            Else
                mPresentationMode.IsPresenter = False
                Me.Text = gAppName
                ' ShutDown is set before Close, and the key handlers are detached before Dispose,
                ' so the disposed form no longer routes keys into Form1_KeyDown and Form1_KeyUp.
                mFormPresentation.ShutDown = True
                RemoveHandler mFormPresentation.KeyDown, AddressOf Form1_KeyDown
                RemoveHandler mFormPresentation.KeyUp, AddressOf Form1_KeyUp
                If mFormPresentation.mHideRegainControlMenu Then
                    mFormPresentation.mHideRegainControlMenu = False
                    mnuRegainControl.Visible = False
                    separatorRegainControl.Visible = False
                End If
                mFormPresentation.Close()
                mFormPresentation.Dispose()
                mnuPresenter.Checked = False
                mnuAttendee.Enabled = True

                ' Leaving presenter mode also leaves telestration, which tears down the tools form
                ' and clears both overlays.
                If gAppState = eAppState.Telestration Then
                    ExitTelestrationMode()
                End If
                ' Restores the gray menu background and repaints the strip so the new color shows
                ' at once.
                mMainMenuRenderer.backColor = Color.FromArgb(93, 93, 93)
                MainMnuStrip.Refresh()
            End If

        Catch ex As Exception

        End Try
    End Sub
#End Region
#Region "Menu Bar Options 1 of 2"

    Private Sub mnuPreferences_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPreferences.Click
        Dim formPreferences As frmPreferences = Nothing
        Try
            formPreferences = New frmPreferences

            ' DoEvents lets pending paints finish before the modal dialog opens; the player is
            ' stilled and the cursor forced visible so the dialog is usable.
            Application.DoEvents()
            ShowCursor()
            VideoStill()
            formPreferences.ShowDialog()
            Application.DoEvents()

            If formPreferences.DialogResult = DialogResult.OK Then
                ' Tablet mode is wanted when multitouch is ready under AutoSelect, or when
                ' AlwaysTablet is set. The switch goes through PerformClick so the menu's own
                ' handler does the work, and only when the current state differs; e.g. multitouch
                ' ready, AutoSelect, gTabletMode False gives one click that turns tablet mode on.
                If ((gIsMultiTouchReady And gTabletModeOption = eTabletModeOptions.AutoSelect) Or _
                    (gTabletModeOption = eTabletModeOptions.AlwaysTablet)) Then
                    If gTabletMode = False Then
                        mnuTabletMode.PerformClick()
                    End If
                Else     'not multitouch-enabled, and not set to Always
                    If gTabletMode Then
                        mnuTabletMode.PerformClick()
                    End If
                End If
                If Not gCloudEnabled Then
                    'this is end result after checking/unchecking Enable Checkbox
                    EndCloudConnection()
                    ' The cloud root node is removed from the tree and the reference dropped so a
                    ' later enable builds it fresh.
                    If oNodeCloudRoot IsNot Nothing Then
                        trvPlaylists.Nodes.Remove(oNodeCloudRoot)
                        oNodeCloudRoot = Nothing
                    End If
                    ' "Date" at index 2 marks the layout without the stored cloud columns.
                    ' Inserting mCloudColumns(0) at 2 moves the former columns 2 and 3 to 3 and 4,
                    ' which are then retitled, and the other two stored columns go in at 6 and 7.
                    ' Once column 2 holds another title the inserts are skipped.
                    If lvwCloudMediaItems.Columns(2).Text = "Date" Then
                        lvwCloudMediaItems.Columns.Insert(2, mCloudColumns(0))
                        lvwCloudMediaItems.Columns(3).Text = "Source"    'button text stored in Header name
                        lvwCloudMediaItems.Columns(4).Text = "Name"    'button text stored in Header name
                        lvwCloudMediaItems.Columns.Insert(6, mCloudColumns(1))  'Short Description
                        lvwCloudMediaItems.Columns.Insert(7, mCloudColumns(2))  'Item Count
                    End If
                Else    'cloud is checked
                    ' The cloud playlists are only set up when no client exists yet, so applying
                    ' preferences again with cloud still on does not reconnect.
                    If client Is Nothing Then
                        InitCloudPlaylists(True)
                    End If
                    'this is end result after checking/unchecking Enable Checkbox
                End If
            Else     'cancelled so no changes were saved
            End If
            ' Disposed on both the normal and the error path because ShowDialog does not dispose a
            ' modal form.
            formPreferences.Dispose()
        Catch ex As Exception
            If formPreferences IsNot Nothing Then
                formPreferences.Dispose()
            End If
            NFLMessageBox.Messagebox.Show("Error applying preferences." + vbCrLf + vbCrLf + ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
        End Try
    End Sub

    Private Sub mnuTaggingShortcuts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTaggingShortcuts.Click
        Dim formTaggingShortcuts As New frmTaggingShortcuts

        ' The playlist manager is created on first use. The wait cursor plus DoEvents lets the
        ' cursor change paint before the blocking call, and Finally restores the arrow even when
        ' Exit Sub leaves after a failure, in which case no dialog is shown.
        If gMPLManager Is Nothing Then
            Try
                Me.Cursor = Cursors.WaitCursor
                Application.DoEvents()
                InitializePlaylistManager()
            Catch ex As Exception
                NFLMessageBox.Messagebox.Show("Error initializing Playlist Manager." + vbCrLf + vbCrLf + ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
                Exit Sub
            Finally
                Me.Cursor = Cursors.Arrow
            End Try
        End If
        ShowCursor()
        VideoStill()
        formTaggingShortcuts.ShowDialog()
        formTaggingShortcuts.Dispose()

    End Sub

    Private Sub cmnuAddPlaylistShortcut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuAddPlaylistShortcut.Click
        Dim formTaggingShortcuts As New frmTaggingShortcuts
        Dim oMPL As MediaPlayList

        Try
            ' Same lazy start of the playlist manager as the Tagging Shortcuts menu item.
            If gMPLManager Is Nothing Then
                Try
                    Me.Cursor = Cursors.WaitCursor
                    Application.DoEvents()
                    InitializePlaylistManager()
                Catch ex As Exception
                    NFLMessageBox.Messagebox.Show("Error initializing Playlist Manager." + vbCrLf + vbCrLf + ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
                    Exit Sub
                Finally
                    Me.Cursor = Cursors.Arrow
                End Try
            End If
            ' The selected tree node must exist and carry a MediaPlayList in its Tag; otherwise
            ' the cast or the node access throws and the outer Catch reports the error. Its name,
            ' read through MediaItem, and the playlist itself preset the dialog.
            oMPL = DirectCast(trvPlaylists.SelectedNode.Tag, MediaPlayList)
            formTaggingShortcuts.mInitName = DirectCast(oMPL, MediaItem).Name
            formTaggingShortcuts.mInitPlaylist = oMPL
            ShowCursor()
            formTaggingShortcuts.ShowDialog()
            formTaggingShortcuts.Dispose()
        Catch ex As Exception
            NFLMessageBox.Messagebox.Show("Error adding tagging shortcut to selected Playlist." _
                                + vbCrLf + vbCrLf + ex.Message, _
                                gAppName, MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation, ex)
        End Try
    End Sub

    Private Sub btnRefreshGames_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefreshGames.Click
        ' Reuses the week combo's handler to reload the games for the current week, then fits the
        ' last column and puts back the arrow cursor.
        cboWeek_SelectedIndexChanged(sender, e)
        ResizeLastColumn()
        Me.Cursor = Cursors.Arrow
    End Sub

#End Region
#Region "Telestration"

    Private Sub mnuTelestration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTelestration.Click
        'enable the Player Overlay      2/13/2015
        mnuTelestration.Checked = Not mnuTelestration.Checked
        ' The player overlay is switched together with the menu check, so the two always agree
        ' after a click.
        CalroMex.OverlayEnabled = mnuTelestration.Checked
        If mnuTelestration.Checked Then
            gAppState = eAppState.Telestration
            ' Training-video mode shares the same player mouse paths, so its menu item is disabled
            ' while telestration is on.
            mnuTrainingVideoMode.Enabled = False
            'Clear out any old playlines.  
            ClearTelestration()
            ofrmTelestrationTools = New frmTelestrationTools()
            ofrmTelestrationTools.mTelestration = oTelestration
            ofrmTelestrationTools.mPresentationMode = mPresentationMode
            AddHandler ofrmTelestrationTools.KeyDown, AddressOf Form1_KeyDown
            AddHandler ofrmTelestrationTools.KeyUp, AddressOf Form1_KeyUp
            AddHandler ofrmTelestrationTools.ClearTelestration, AddressOf ClearTelestration
            AddHandler ofrmTelestrationTools.ExitTelestrationMode, AddressOf ExitTelestrationMode
            ' In demo mode the tools form is created and shown minimized, then hidden, so its
            ' events are wired but nothing appears on screen.
            If gDemoMode Then
                ofrmTelestrationTools.WindowState = FormWindowState.Minimized
                ofrmTelestrationTools.Show()
                ofrmTelestrationTools.Visible = False
            Else
                ofrmTelestrationTools.Show(Me)
            End If
            ' The tools form is placed just below the presentation form when that form is in
            ' normal window state, otherwise below TabControl1, converted to screen coordinates.
            If Not mFormPresentation Is Nothing Then
                If mFormPresentation.WindowState = FormWindowState.Normal Then
                    ofrmTelestrationTools.Location = New Point(mFormPresentation.Location.X, mFormPresentation.Location.Y + mFormPresentation.Height)
                End If
            Else 'mFormPresentation is nothing
                ofrmTelestrationTools.Location = Me.PointToScreen(New Point(TabControl1.Location.X, TabControl1.Location.Y + TabControl1.Height))
            End If
            ' The title is changed only when no live presentation form exists; with one open the
            ' title is left as it is.
            If mFormPresentation Is Nothing Then
                Me.Text = gAppName & " (Currently in Telestration Mode)"
            ElseIf mFormPresentation.IsDisposed Then
                Me.Text = gAppName & " (Currently in Telestration Mode)"
            End If
        Else
            ' Turning the menu off mirrors ExitTelestrationMode except that a hidden cursor is not
            ' shown again here.
            gAppState = eAppState.Normal
            mnuTrainingVideoMode.Enabled = True
            ofrmTelestrationTools.ShutDown = True
            RemoveHandler ofrmTelestrationTools.KeyDown, AddressOf Form1_KeyDown
            RemoveHandler ofrmTelestrationTools.KeyUp, AddressOf Form1_KeyUp
            RemoveHandler ofrmTelestrationTools.ClearTelestration, AddressOf ClearTelestration
            RemoveHandler ofrmTelestrationTools.ExitTelestrationMode, AddressOf ExitTelestrationMode
            ofrmTelestrationTools.Close()
            ofrmTelestrationTools.Dispose()
            If mFormPresentation Is Nothing Then
                Me.Text = gAppName
            ElseIf mFormPresentation.IsDisposed Then
                Me.Text = gAppName
            End If
            ClearTelestration()
        End If

    End Sub

    ''' <summary>
    ''' Called from exitPresenter and from the tools form's ExitTelestrationMode event. It assumes
    ''' ofrmTelestrationTools was created by a prior enable. Handlers are removed before Close and
    ''' Dispose so no event reaches the form after teardown.
    ''' </summary>
    Private Sub ExitTelestrationMode()
        mnuTelestration.Checked = 0        'value is 0 for not checked
        mnuTrainingVideoMode.Enabled = True
        CalroMex.OverlayEnabled = mnuTelestration.Checked
        gAppState = eAppState.Normal
        ofrmTelestrationTools.ShutDown = True
        RemoveHandler ofrmTelestrationTools.KeyDown, AddressOf Form1_KeyDown
        RemoveHandler ofrmTelestrationTools.KeyUp, AddressOf Form1_KeyUp
        RemoveHandler ofrmTelestrationTools.ClearTelestration, AddressOf ClearTelestration
        RemoveHandler ofrmTelestrationTools.ExitTelestrationMode, AddressOf ExitTelestrationMode
        ofrmTelestrationTools.Close()
        ofrmTelestrationTools.Dispose()
        If mFormPresentation Is Nothing Then
            Me.Text = gAppName
        ElseIf mFormPresentation.IsDisposed Then
            Me.Text = gAppName
        End If
        ClearTelestration()
        ' The cursor may have been hidden by the stillness timer during drawing; it is shown again
        ' on exit.
        If bCursorHidden Then
            Cursor.Show()
            bCursorHidden = False
        End If

    End Sub

    ''' <summary>
    ''' Clears the presenter's drawing, then gives the player an empty overlay (zero size, null
    ''' pointer) before clearing oTelestration, and refreshes the player so the video repaints
    ''' without the old strokes.
    ''' </summary>
    Private Sub ClearTelestration()
        mPresentationMode.ClearTelestration()

        CalroMex.SetOverlay(0, 0, 0, 0, IntPtr.Zero)

        oTelestration.Clear()

        CalroMex.Refresh()

    End Sub

    Private Sub OnPlayerMouseButtonDown(ByVal sender As System.Object, ByVal e As AxCalroMex._ICalroMexAxEvents_MouseButtonDownEvent) Handles CalroMex.MouseButtonDown
        ' Only telestration and training-video states draw; in other states clicks on the player
        ' leave the overlay untouched.
        If gAppState = eAppState.Telestration Or gAppState = eAppState.TrainingVideo Then

            ' The event goes to mPresentationMode first, then to the local telestration, so both
            ' sides see the same stroke.
            mPresentationMode.OnPlayerMouseButtonDown(Convert.ToInt32(e.mkflags), e.x, e.y, e.width, e.height)

            oTelestration.MouseButtonDown(Convert.ToInt32(e.mkflags), e.x, e.y, e.width, e.height)
            ' CurrentImage is locked read-only as 32bpp ARGB over its whole bounds. Scan0 is valid
            ' only until UnlockBits, so SetOverlay is called between the lock and the unlock with
            ' width, height, stride and a depth of 32 bits.
            Dim data As System.Drawing.Imaging.BitmapData = oTelestration.CurrentImage.LockBits(Rectangle.Round(oTelestration.CurrentImage.GetBounds(GraphicsUnit.Point)), System.Drawing.Imaging.ImageLockMode.[ReadOnly], System.Drawing.Imaging.PixelFormat.Format32bppArgb)

            CalroMex.SetOverlay(data.Width, data.Height, data.Stride, 32, data.Scan0)

            oTelestration.CurrentImage.UnlockBits(data)
        End If
    End Sub

    Private Sub OnPlayerMouseButtonUp(ByVal sender As System.Object, ByVal e As AxCalroMex._ICalroMexAxEvents_MouseButtonUpEvent) Handles CalroMex.MouseButtonUp

        ' After a release the current position is recorded and the 500 ms timer is restarted;
        ' checkIfMouseStill hides the cursor if it has not moved by then.
        If bCursorHidden = False Then  'Try this design october 2011
            mTimerCheckMouse.Stop()
            'remember where the mouse pointer is
            mCursorPos = Cursor.Position
            mTimerCheckMouse.Interval = 500
            mTimerCheckMouse.Start()
        End If

        If gAppState = eAppState.Telestration Or gAppState = eAppState.TrainingVideo Then

            mPresentationMode.OnPlayerMouseButtonUp(Convert.ToInt32(e.mkflags), e.x, e.y, e.width, e.height)

            oTelestration.MouseButtonUp(Convert.ToInt32(e.mkflags), e.x, e.y, e.width, e.height)
            Dim data As System.Drawing.Imaging.BitmapData = oTelestration.CurrentImage.LockBits(Rectangle.Round(oTelestration.CurrentImage.GetBounds(GraphicsUnit.Point)), System.Drawing.Imaging.ImageLockMode.[ReadOnly], System.Drawing.Imaging.PixelFormat.Format32bppArgb)

            CalroMex.SetOverlay(data.Width, data.Height, data.Stride, 32, data.Scan0)

            oTelestration.CurrentImage.UnlockBits(data)
        End If
    End Sub

    Private Sub OnPlayerMouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CalroMex.MouseLeaveEvent
        ' Leaving the player cancels any pending cursor hide.
        mTimerCheckMouse.Stop()
        If gAppState = eAppState.Telestration Or gAppState = eAppState.TrainingVideo Then

            mPresentationMode.onPlayerMouseLeave()

            ' A synthetic release with flag value 1 at 0,0 ends any stroke still in progress when
            ' the pointer leaves the player.
            oTelestration.MouseButtonUp(1, 0, 0, 0, 0)
            Dim data As System.Drawing.Imaging.BitmapData = oTelestration.CurrentImage.LockBits(Rectangle.Round(oTelestration.CurrentImage.GetBounds(GraphicsUnit.Point)), System.Drawing.Imaging.ImageLockMode.[ReadOnly], System.Drawing.Imaging.PixelFormat.Format32bppArgb)

            CalroMex.SetOverlay(data.Width, data.Height, data.Stride, 32, data.Scan0)

            oTelestration.CurrentImage.UnlockBits(data)

        End If
    End Sub

    Private Sub OnPlayerMouseMove(ByVal sender As System.Object, ByVal e As AxCalroMex._ICalroMexAxEvents_MouseMoveEvent) Handles CalroMex.MouseMoveEvent
        ' Any motion over the player brings back a hidden cursor.
        If bCursorHidden Then 'October 2011
            Cursor.Show()
            bCursorHidden = False
        End If
        If gAppState = eAppState.Telestration Or gAppState = eAppState.TrainingVideo Then
            ' Drawing happens only when mkflags is exactly 1; e.g. a value of 9 or 0 draws
            ' nothing.
            If Convert.ToInt32(e.mkflags) = 1 Then

                mPresentationMode.OnPlayerMouseButtonMove(Convert.ToInt32(e.mkflags), e.x, e.y, e.width, e.height)

                oTelestration.MouseMove(Convert.ToInt32(e.mkflags), e.x, e.y, e.width, e.height)
                Dim data As System.Drawing.Imaging.BitmapData = oTelestration.CurrentImage.LockBits(Rectangle.Round(oTelestration.CurrentImage.GetBounds(GraphicsUnit.Point)), System.Drawing.Imaging.ImageLockMode.[ReadOnly], System.Drawing.Imaging.PixelFormat.Format32bppArgb)

                CalroMex.SetOverlay(data.Width, data.Height, data.Stride, 32, data.Scan0)

                oTelestration.CurrentImage.UnlockBits(data)


            End If
        End If
        ' Each move whose flags are not 1 restarts the 500 ms stillness check from the new
        ' position; moves with flag 1 do not, so the cursor is never hidden mid-stroke.
        If Not e.mkflags = 1 Then       'this is the same as HiWord(wParam) in APL
            'Try Design Oct. 2011 
            mTimerCheckMouse.Stop()
            'remember where the mouse pointer is
            mCursorPos = Cursor.Position
            mTimerCheckMouse.Interval = 500
            mTimerCheckMouse.Start()

        End If
    End Sub

    ''' <summary>
    ''' Replays a button-down from mPresentationMode into the local overlay. It does not forward
    ''' back to mPresentationMode and does not check gAppState. The five arguments are boxed in an
    ''' array so Invoke can re-enter on the control's thread.
    ''' </summary>
    Private Sub playerMouseButtonDown(ByVal mkflags As Integer, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer) Handles mPresentationMode.playerMouseButtonDown
        Try
            If Me.CalroMex.InvokeRequired() Then
                Dim d As New DelegatePlayerMouseButtonDown(AddressOf playerMouseButtonDown)
                Me.Invoke(d, New Object() {mkflags, x, y, width, height})
            Else
                oTelestration.MouseButtonDown(mkflags, x, y, width, height)
                Dim data As System.Drawing.Imaging.BitmapData = oTelestration.CurrentImage.LockBits(Rectangle.Round(oTelestration.CurrentImage.GetBounds(GraphicsUnit.Point)), System.Drawing.Imaging.ImageLockMode.[ReadOnly], System.Drawing.Imaging.PixelFormat.Format32bppArgb)

                CalroMex.SetOverlay(data.Width, data.Height, data.Stride, 32, data.Scan0)

                oTelestration.CurrentImage.UnlockBits(data)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same as the button-down replay, for the release of a stroke coming from mPresentationMode.
    ''' </summary>
    Private Sub playerMouseButtonUp(ByVal mkflags As Integer, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer) Handles mPresentationMode.playerMouseButtonUp
        Try
            If Me.CalroMex.InvokeRequired() Then
                Dim d As New DelegatePlayerMouseButtonUp(AddressOf playerMouseButtonUp)
                Me.Invoke(d, New Object() {mkflags, x, y, width, height})
            Else
                oTelestration.MouseButtonUp(mkflags, x, y, width, height)
                Dim data As System.Drawing.Imaging.BitmapData = oTelestration.CurrentImage.LockBits(Rectangle.Round(oTelestration.CurrentImage.GetBounds(GraphicsUnit.Point)), System.Drawing.Imaging.ImageLockMode.[ReadOnly], System.Drawing.Imaging.PixelFormat.Format32bppArgb)

                CalroMex.SetOverlay(data.Width, data.Height, data.Stride, 32, data.Scan0)

                oTelestration.CurrentImage.UnlockBits(data)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same as the button-down replay, for a drag step; the flags are passed on unchanged.
    ''' </summary>
    Private Sub playerMouseButtonMove(ByVal mkflags As Integer, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer) Handles mPresentationMode.playerMouseButtonMove
        Try
            If Me.CalroMex.InvokeRequired() Then
                Dim d As New DelegatePlayerMouseButtonMove(AddressOf playerMouseButtonMove)
                Me.Invoke(d, New Object() {mkflags, x, y, width, height})
            Else
                oTelestration.MouseMove(mkflags, x, y, width, height)
                Dim data As System.Drawing.Imaging.BitmapData = oTelestration.CurrentImage.LockBits(Rectangle.Round(oTelestration.CurrentImage.GetBounds(GraphicsUnit.Point)), System.Drawing.Imaging.ImageLockMode.[ReadOnly], System.Drawing.Imaging.PixelFormat.Format32bppArgb)

                CalroMex.SetOverlay(data.Width, data.Height, data.Stride, 32, data.Scan0)

                oTelestration.CurrentImage.UnlockBits(data)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Ends a remote stroke with the same synthetic release used when the local pointer leaves the
    ''' player.
    ''' </summary>
    Private Sub playerMouseLeave() Handles mPresentationMode.playerMouseLeave
        Try
            If CalroMex.InvokeRequired() Then
                Dim d As New DelegatePlayerMouseLeave(AddressOf playerMouseLeave)
                Me.Invoke(d)
            Else
                oTelestration.MouseButtonUp(1, 0, 0, 0, 0)
                Dim data As System.Drawing.Imaging.BitmapData = oTelestration.CurrentImage.LockBits(Rectangle.Round(oTelestration.CurrentImage.GetBounds(GraphicsUnit.Point)), System.Drawing.Imaging.ImageLockMode.[ReadOnly], System.Drawing.Imaging.PixelFormat.Format32bppArgb)

                CalroMex.SetOverlay(data.Width, data.Height, data.Stride, 32, data.Scan0)

                oTelestration.CurrentImage.UnlockBits(data)
            End If
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Clears the local overlay when mPresentationMode asks. Unlike ClearTelestration it does not
    ''' call back into mPresentationMode, so a clear started there is not sent back. Nothing for an
    ''' IntPtr argument is IntPtr.Zero.
    ''' </summary>
    Private Sub onClearTelestration() Handles mPresentationMode.eClearTelestration
        Try
            If CalroMex.InvokeRequired() Then
                Dim d As New DelegateClearTelestration(AddressOf onClearTelestration)
                Me.Invoke(d)
            Else

                CalroMex.SetOverlay(0, 0, 0, 0, Nothing)

                oTelestration.Clear()
                CalroMex.Refresh()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The timer is stopped first so each arming gives at most one check. If called off the UI
    ''' thread, it waits 500 ms and re-enters through Invoke.
    ''' </summary>
    Private Sub checkIfMouseStill(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mTimerCheckMouse.Tick
        Try
            mTimerCheckMouse.Stop()
            If Me.InvokeRequired Then
                Thread.Sleep(500)
                Dim d As New DelegateStartTimerCheckMouse(AddressOf checkIfMouseStill)
                Me.Invoke(d, New Object() {sender, e})
            Else
                ' The cursor hides only if it sits exactly where it was when the timer was armed;
                ' any drift in between keeps it shown.
                If Cursor.Position = mCursorPos And Not bCursorHidden Then      '' Fixes problem of mouse bouncing caused by moving platform & Contour mouse.
                    Cursor.Hide()
                    bCursorHidden = True
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Moving over the menus, the plays list, the tab control or the tools form shows a cursor
    ''' hidden by the stillness timer.
    ''' </summary>
    Private Sub Form1_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove, MainMnuStrip.MouseMove, mnuFile.MouseMove, mnuCapture.MouseMove, mnuVideo.MouseMove, mnuTools.MouseMove, mnuHelp.MouseMove, ofrmTelestrationTools.MouseMove, lvwPlays.MouseMove, TabControl1.MouseMove
        'See if the cursor was in the player, if so show it.
        If bCursorHidden Then 'October 2011
            Cursor.Show()
            bCursorHidden = False
        End If
    End Sub

#End Region


    ' Returns True if the text fits in the current column width.
    ' The Text parameter is the text of the ListView subitem, and ColumnIndex
    ' is the zero-based subitem index.
    'Such as in a  ListView after typing some comment. 
    Public Function TextFitColumn(ByVal CheckListView As ListView, ByVal Text As String, ByVal ColumnIndex As Integer) As Boolean
        ' When ColumnIndex is -1 nothing is returned and the function yields the Boolean default,
        ' False.
        If ColumnIndex <> -1 Then
            Dim g As Graphics = CheckListView.CreateGraphics()
            ' Line feeds are removed before measuring so the string is sized as one line. The fit
            ' test is strictly less than, e.g. text measuring 120.4 units in a 120-wide column
            ' returns False.
            Dim sizeF As SizeF = g.MeasureString(Microsoft.VisualBasic.Replace(Text, vbLf, ""), CheckListView.Font)
            g.Dispose()
            Return (sizeF.Width < CheckListView.Columns(ColumnIndex).Width)
        End If
    End Function

    Private Sub lvwPlays_ItemMouseHover(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ListViewItemMouseHoverEventArgs) Handles lvwPlays.ItemMouseHover
        Dim lvi As ListViewItem
        Dim lvhti As ListViewHitTestInfo
        lvi = e.Item
        ' The hover event gives the item but not the sub-item, so the current cursor position,
        ' converted to list coordinates, is hit-tested to find the column under it.
        lvhti = lvwPlays.HitTest(lvwPlays.PointToClient(Cursor.Position))
        If ((Not lvi Is Nothing) And (Not lvhti.SubItem Is Nothing)) Then
            ' Stores the items text if it is too wide for the column.
            If (TextFitColumn(lvwPlays, lvhti.SubItem.Text, lvi.SubItems.IndexOf(lvhti.SubItem))) = False Then
                ToolTip1.SetToolTip(lvwPlays, lvhti.SubItem.Text)
            Else
                ToolTip1.SetToolTip(lvwPlays, "")
            End If
        Else
            ToolTip1.SetToolTip(lvwPlays, "")
        End If
    End Sub


    ' Stores the items text if it is too wide for the column.
    Private Sub lvwPlays_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvwPlays.MouseMove
        Dim lvi As ListViewItem
        Dim lvhti As ListViewHitTestInfo
        ' Runs on every move over the list, along with the hover and form-wide handlers, so the
        ' tooltip follows the cell under the pointer.
        lvi = lvwPlays.GetItemAt(e.X, e.Y)
        lvhti = lvwPlays.HitTest(e.X, e.Y)
        If ((Not lvi Is Nothing) And (Not lvhti.SubItem Is Nothing)) Then
            ' Stores the items text if it is too wide for the column.
            If (TextFitColumn(lvwPlays, lvhti.SubItem.Text, lvi.SubItems.IndexOf(lvhti.SubItem))) = False Then
                ' SetToolTip is called only when the text actually changes, so the same text is
                ' not reassigned on every mouse move.
                If ToolTip1.GetToolTip(lvwPlays) <> lvhti.SubItem.Text Then
                    ToolTip1.SetToolTip(lvwPlays, lvhti.SubItem.Text)
                End If
            Else
                If ToolTip1.GetToolTip(lvwPlays) <> "" Then
                    ToolTip1.SetToolTip(lvwPlays, "")
                End If
            End If

        Else
            If ToolTip1.GetToolTip(lvwPlays) <> "" Then
                ToolTip1.SetToolTip(lvwPlays, "")
            End If
        End If

    End Sub

    Private Sub tabModeTextBox_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles txtYardLineFromGSIS.MouseUp, txtYardLineThruGSIS.MouseUp, txtTimeRemainingGSIS.MouseUp, _
    txtYardsFromGSIS.MouseUp, txtYardsThruGSIS.MouseUp, txtYDGFromGSIS.MouseUp, txtYDGThruGSIS.MouseUp
        ' The call is late-bound on sender. Selecting all text on click lets the next keystroke
        ' replace the whole value in any of the listed boxes.
        sender.SelectAll()
    End Sub

End Class
