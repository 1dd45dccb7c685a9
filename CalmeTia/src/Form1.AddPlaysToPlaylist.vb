' Manages the tablet-mode thumbstick window, per-play position marks, the notes textbox, the video
' properties dialog and the add-to-playlist flow for the plays list. Marks live in mMarkHashTable
' keyed by PlayId, and column 2 of lvwPlays shows a "*" for a marked row; the mark methods act on
' the row at mIndexCurPlay. When exactly one play is added to a playlist,
' AddToPlaylistToolStripMenuItem_Click fills mTaggedMediaItems, draws a prompt on the player
' overlay and enables txtNotes. When txtNotes later loses focus, its text becomes a "Comment"
' annotation on each tagged item and on the current video clip, the overlay is turned off and
' playback resumes.
Imports System.Runtime.InteropServices

Imports JalnoTra

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "


#End Region

#Region " Thumbstick Methods "

    ''' <summary>
    ''' Showing makes the thumbstick owned by CalroMex.Container and centres it vertically on the
    ''' full-screen monitor. It sits on the left edge for Left and on the right edge for any other
    ''' setting. Example: bounds X=1920, Y=0, 1920x1080 and a 200x300 thumbstick give (1920, 390)
    ''' for Left and (3640, 390) otherwise. The divisions yield Doubles that are converted to
    ''' Integers for Point. Hiding also resets the pause button and bPauseMode, so the next show
    ''' starts unpaused.
    ''' </summary>
    Private Sub ShowThumbstick(ByVal show As Boolean)
        If show Then
            mFrmThumbstick.Show(CalroMex.Container)

            If gTabletModeControllerPosition = eTabletModeControllerPositions.Left Then
                mFrmThumbstick.Location = New Point(Screen.AllScreens(CalroMex.FullScreenMonitor).Bounds.Location.X, Screen.AllScreens(CalroMex.FullScreenMonitor).Bounds.Location.Y + (Screen.AllScreens(CalroMex.FullScreenMonitor).Bounds.Height / 2) - (mFrmThumbstick.Height / 2))
            Else
                mFrmThumbstick.Location = New Point(Screen.AllScreens(CalroMex.FullScreenMonitor).Bounds.Location.X + Screen.AllScreens(CalroMex.FullScreenMonitor).Bounds.Size.Width - mFrmThumbstick.Width, Screen.AllScreens(CalroMex.FullScreenMonitor).Bounds.Location.Y + (Screen.AllScreens(CalroMex.FullScreenMonitor).Bounds.Height / 2) - (mFrmThumbstick.Height / 2))
            End If
        Else
            mFrmThumbstick.Hide()
            mFrmThumbstick.btnPause.Text = "Pause"
            mFrmThumbstick.bPauseMode = False
        End If
    End Sub

    ''' <summary>
    ''' Uses the same edge geometry as ShowThumbstick, but only moves a thumbstick that is visible
    ''' and whose position setting is not Off.
    ''' </summary>
    Friend Sub RepositionVirtualController()
        If mFrmThumbstick.Visible = False Then Exit Sub
        If Not gTabletModeControllerPosition = eTabletModeControllerPositions.Off Then
            If gTabletModeControllerPosition = eTabletModeControllerPositions.Left Then
                mFrmThumbstick.Location = New Point(Screen.AllScreens(CalroMex.FullScreenMonitor).Bounds.Location.X, Screen.AllScreens(CalroMex.FullScreenMonitor).Bounds.Location.Y + (Screen.AllScreens(CalroMex.FullScreenMonitor).Bounds.Height / 2) - (mFrmThumbstick.Height / 2))
            Else
                mFrmThumbstick.Location = New Point(Screen.AllScreens(CalroMex.FullScreenMonitor).Bounds.Location.X + Screen.AllScreens(CalroMex.FullScreenMonitor).Bounds.Size.Width - mFrmThumbstick.Width, Screen.AllScreens(CalroMex.FullScreenMonitor).Bounds.Location.Y + (Screen.AllScreens(CalroMex.FullScreenMonitor).Bounds.Height / 2) - (mFrmThumbstick.Height / 2))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hides the thumbstick only when the event reports the full-screen view hidden, the thumbstick
    ''' is showing and the player is not in full screen. It then resets the pause state the same way
    ''' ShowThumbstick(False) does.
    ''' </summary>
    Private Sub CalroMex_FullScreenVisibilityChanged(ByVal sender As Object, ByVal e As AxCalroMex._ICalroMexAxEvents_FullScreenVisibilityChangedEvent) Handles CalroMex.FullScreenVisibilityChanged
        If (e.visible = False And mFrmThumbstick.Visible = True) And Not CalroMex.FullScreen = True Then
            mFrmThumbstick.Hide()
            mFrmThumbstick.btnPause.Text = "Pause"
            mFrmThumbstick.bPauseMode = False
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Saves the player's current Position under the current play's PlayId. Removing any older
    ''' entry first keeps one mark per play. The "*" is written only into an empty column 2, so
    ''' other text already in that cell stays.
    ''' </summary>
    Public Sub AddMark()
        If lvwPlays.Items(mIndexCurPlay) Is Nothing Then Exit Sub
        With CType(lvwPlays.Items(mIndexCurPlay).Tag, Play)
            ' Make sure a playclip isn't already marked.
            If mMarkHashTable.ContainsKey(.PlayId) Then
                mMarkHashTable.Remove(.PlayId)
            End If
            ' Add playclip to marked playclip hash table.  Also add current play time, this will
            ' be used when the marked playclip is selected.
            mMarkHashTable.Add(.PlayId, CalroMex.Position)
            If lvwPlays.Items(mIndexCurPlay).SubItems(2).Text = "" Then
                lvwPlays.Items(mIndexCurPlay).SubItems(2).Text = "*"
            End If
        End With
    End Sub

    ''' <summary>
    ''' Drops the current play's mark and clears column 2 only when it holds the "*" marker.
    ''' </summary>
    Public Sub RemoveMark()
        If lvwPlays.Items(mIndexCurPlay) Is Nothing Then Exit Sub
        With CType(lvwPlays.Items(mIndexCurPlay).Tag, Play)
            mMarkHashTable.Remove(.PlayId)
            If lvwPlays.Items(mIndexCurPlay).SubItems(2).Text = "*" Then
                lvwPlays.Items(mIndexCurPlay).SubItems(2).Text = ""
            End If
        End With
    End Sub

    ''' <summary>
    ''' Unmarked plays restart from clip 0, through ChangeVideoClip on the compressed tab or
    ''' ChangeTreeVideoClip otherwise. Marked plays seek to the stored position. In both cases a
    ''' paused player (PlayRate 0) is resumed with the "Play" action's parameter.
    ''' </summary>
    Public Sub JumpToMark()
        With CType(lvwPlays.Items(mIndexCurPlay).Tag, Play)
            ' If this playclip is marked, get play time and set control.
            If (Not mMarkHashTable.Contains(.PlayId)) Then
                If tabPlayViews.SelectedIndex = PlayView.vCompressed Then
                    ChangeVideoClip(0, False)
                Else
                    ChangeTreeVideoClip(0, False)
                End If
            Else

                CalroMex.Position = mMarkHashTable(.PlayId)
            End If
            If CalroMex.PlayRate = 0 Then VideoPlay(gGetAction("Play").FuncParam)
        End With
    End Sub

    ''' <summary>
    ''' Does nothing unless the app is in the Telestration or TrainingVideo state.
    ''' </summary>
    Public Sub Clear()
        If (gAppState = eAppState.Telestration Or gAppState = eAppState.TrainingVideo) Then
            ClearTelestration()
        End If
    End Sub

#Region " Notes Textbox Methods "
    ''' <summary>
    ''' Mirrors every edit into the presentation text. It goes to the top text only in tablet mode
    ''' while the virtual keyboard is shown, and to the bottom text otherwise. lblBottomText is
    ''' updated in every case.
    ''' </summary>
    Private Sub txtNotes_TextChanged(sender As Object, e As EventArgs) Handles txtNotes.TextChanged
        If gTabletMode = True Then
            If gShowedVirtualKeyboard = True Then
                mPresentationMode.SetTopText(txtNotes.Text)
            Else
                mPresentationMode.SetBottomText(txtNotes.Text)
            End If
        Else
            mPresentationMode.SetBottomText(txtNotes.Text)
        End If
        lblBottomText.Text = txtNotes.Text
    End Sub

    Private Sub txtNotes_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNotes.KeyPress
        ' Enter ends editing by disabling the box. This moves focus away and so runs
        ' txtNotes_LostFocus, where the text is saved.
        If Asc(e.KeyChar) = Keys.Enter Then
            txtNotes.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Order matters. The overlay prompt is switched off first, then the tablet top text and
    ''' keyboard are restored. Next the text is attached as annotations and copied to the current
    ''' clip, playback resumes and focus returns to the active view. Any error not caught inside is
    ''' reported as a warning.
    ''' </summary>
    Private Sub txtNotes_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNotes.LostFocus
        Dim oItem As MediaItem = Nothing
        Try

            ' Just making sure, disabled annotating.
            Try
                ' Overlay errors are ignored so that saving the comment still goes ahead.
                If CalroMex.OverlayEnabled Then
                    CalroMex.OverlayEnabled = False
                End If
            Catch ex As Exception
            End Try
            If gTabletMode = True Then
                If gShowedVirtualKeyboard Then
                    mPresentationMode.SetTopText(Me.lblTopText.Text)
                    mNeedToResizeApp = True
                End If
            End If
            txtNotes.Enabled = False
            txtNotes.SendToBack()
            If gTabletMode = True Then
                If gShowedVirtualKeyboard Then
                    HideVirtualKeyboard()
                End If
            End If


            Dim oAnnotation As UserAnnotation
            ' Each tagged item gets a new "Comment" annotation, so losing focus again adds another
            ' one. After the loop oItem still holds the last tagged item, or Nothing if the list
            ' was empty.
            For Each oItem In mTaggedMediaItems
                oAnnotation = New UserAnnotation
                oAnnotation.AnnotationName = "Comment"
                oAnnotation.Value = txtNotes.Text
                If Not oItem.UserAnnotations.Annotations.ContainsKey(0) Then
                End If
                oItem.UserAnnotations.Add(oAnnotation)
            Next

            ' If this playclip was added to the current active playlist view, refresh list view of play list.
            Try
                ' The list view is reloaded only when the playlist selected in the tree is the
                ' parent of the last tagged item. Errors here are swallowed so the rest of the
                ' save continues.
                If Not trvPlaylists.SelectedNode Is Nothing And Not oItem Is Nothing Then
                    If Not oItem.ParentObject Is Nothing Then
                        Dim oPL As MediaPlayList = CType(trvPlaylists.SelectedNode.Tag, MediaPlayList)
                        If oPL.MediaItemID = oItem.ParentObject.MediaItemID Then
                            oPL.MediaItems.Refresh()
                            LoadMediaItemsInListView(trvPlaylists.SelectedNode, False)
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try

            ' The notes are stored on the selected play's clip. The play comes from the row at
            ' mIndexCurPlay on the compressed tab, or from the selected aggregate-stats node
            ' otherwise.
            If lvwPlays.SelectedItems.Count > 0 Then
                Dim rPlay As Play
                If tabPlayViews.SelectedIndex = PlayView.vCompressed Then
                    ' Get selected play.
                    rPlay = CType(lvwPlays.Items(mIndexCurPlay).Tag, Play)
                Else
                    ' A tree node without a play tag ends the handler here, so playback is not
                    ' resumed and focus is not restored.
                    If trvAggStats.SelectedNode.Tag Is Nothing Then Exit Sub
                    rPlay = trvAggStats.SelectedNode.Tag
                End If
                ' Get selected video clip.
                Dim rVideoClip As VideoClip = rPlay.VideoClips(curVideoClipIndex)
                If Not rVideoClip Is Nothing Then rVideoClip.Annotations = txtNotes.Text
            End If

            ' LostFocus can also fire while the form is being disposed, and this check keeps
            ' playback from restarting then.
            If Not Me.Disposing Then
                If Me.CalroMex.PlayRate = 0 Then
                    VideoPlay(gGetAction("Play").FuncParam)
                End If
            End If


            If tabPlayViews.SelectedIndex = PlayView.vCompressed Then
                lvwPlays.Focus()
            Else
                trvAggStats.Focus()
            End If
        Catch ex As Exception
            SYRITRAMessageBox.Messagebox.Show("Error saving comments annotation.", gAppName, SYRITRAMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Warning, ex)
        End Try
    End Sub
#End Region

#Region " Video Properties Methods "
    Private Sub mnuVideoProperties_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuVideoProperties.Click
        DoShowVideoProperties()
    End Sub

    ''' <summary>
    ''' Pauses the video, then hands the first selected play to a modal properties dialog. The
    ''' dialog is disposed once it closes. At least one play must be selected.
    ''' </summary>
    Private Sub DoShowVideoProperties()
        VideoStill()
        Dim oFrmVideoProperties As New frmVideoProperties
        oFrmVideoProperties.mPlay = lvwPlays.SelectedItems(0).Tag
        ShowCursor()
        oFrmVideoProperties.ShowDialog()
        oFrmVideoProperties.Dispose()
    End Sub

#End Region

    ''' <summary>
    ''' Add to Playlist is enabled only while tagging is allowed. Delete is enabled only when the
    ''' first clip of the first selected play has an oMPLParent. Any error while checking, such as
    ''' no selection or no clips, leaves Delete disabled.
    ''' </summary>
    Private Sub cMnuPlays_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cMnuPlays.Opening
        CalroMex.Play(0)
        If gDisableTagging Then
            AddToPlaylistToolStripMenuItem.Enabled = False
        Else
            AddToPlaylistToolStripMenuItem.Enabled = True
        End If
        Try
            Dim itemX As ListViewItem = lvwPlays.SelectedItems.Item(0)
            Dim rP As Play = CType(itemX.Tag, Play)
            If rP.VideoClips.Item(0).oMPLParent Is Nothing Then
                Me.cMnuPlayDelete.Enabled = False
            Else
                Me.cMnuPlayDelete.Enabled = True
            End If
        Catch ex As Exception
            Me.cMnuPlayDelete.Enabled = False
        End Try
    End Sub

    ''' <summary>
    ''' Creates the playlist manager on first use and lets the user choose a target playlist,
    ''' rejecting the system Recycle Bin. Each selected play's clips are then added as playlist
    ''' items. One play leads to a comment prompt on the overlay, several plays to a count message.
    ''' </summary>
    Private Sub AddToPlaylistToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddToPlaylistToolStripMenuItem.Click
        VideoStill()
        If gMPLManager Is Nothing Then
            Try
                Me.Cursor = Cursors.WaitCursor
                ' DoEvents lets the wait cursor paint before the possibly slow initialisation. An
                ' initialisation failure is reported and ends the handler.
                System.Windows.Forms.Application.DoEvents()
                InitializePlaylistManager()
                gPlaylistsDirty = True 'If we aren't dirty now, we will be
            Catch ex As Exception
                SYRITRAMessageBox.Messagebox.Show("Error initializing Playlist Manager." & vbCrLf & vbCrLf & ex.Message, gAppName, SYRITRAMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Warning, ex)
                Exit Sub
            Finally
                Me.Cursor = Cursors.Arrow
            End Try
        End If
        ShowCursor()
        gFrmAddToPlaylist.ShowDialog(Me)
        System.Windows.Forms.Application.DoEvents()
        Try
            ' A Nothing target node means no playlist was chosen, so nothing is added.
            If Not gFrmAddToPlaylist.mTargetNode Is Nothing Then
                Dim oPL As MediaPlayList = CType(gFrmAddToPlaylist.mTargetNode.Tag, MediaPlayList)
                'If playlist selected is of type "RECYCLE BIN", show warning message.
                If (oPL.Name = "Recycle Bin" And oPL.IsSystemPlaylist) Then
                    SYRITRAMessageBox.Messagebox.Show("The selected items can't be added to the 'Recycle Bin' playlist.", gAppName, SYRITRAMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Warning, "", SYRITRAMessageBox.Messagebox.MsgBoxStyle.DefaultButton1, Nothing)
                    Exit Sub
                End If
                ' Load up playclips.
                Me.Cursor = Cursors.WaitCursor
                Dim lNumPlaysAdded As Integer = 0
                ' The tagged list is reset only for a single selection, because only that case
                ' fills it for the comment prompt.
                If lvwPlays.SelectedItems.Count = 1 Then
                    mTaggedMediaItems.Clear()
                End If
                For Each item As ListViewItem In lvwPlays.SelectedItems
                    Dim rP As Play = item.Tag
                    Dim bPlayAdded As Boolean = False
                    For Each rVC As VideoClip In rP.VideoClips
                        ' Clips without a relative path are skipped and do not count towards the
                        ' play being added.
                        If rVC.RelativePath = "" Then
                            Continue For
                        End If
                        ' Note: Since Playclips could be added from different databases, to be sure it exists,
                        ' access it from the database (calling method "GetLeague").
                        If rP.League <> "" And rP.Gamekey <> -1 And rP.Gamekey <> 0 And rP.PlayId <> -1 And rP.PlayId <> 0 Then
                            Dim oPlay As New JalnoTra.Play()
                            Dim oLeague As League = GetLeague(rP.League)
                            ' A missing league stops the whole operation with a warning. Clips
                            ' already added to oPL stay added, and no count message is shown.
                            If oLeague Is Nothing Then
                                SYRITRAMessageBox.Messagebox.Show("League '" & rP.League & "' was not found in the 'GameVideoUser' database. The plays can't be added to the selected Playlist.", gAppName, SYRITRAMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Warning, "", SYRITRAMessageBox.Messagebox.MsgBoxStyle.DefaultButton1, Nothing)
                                Exit Sub
                            End If
                            oPlay.League = oLeague
                            oPlay.GameKey = rP.Gamekey
                            oPlay.PlayID = rP.PlayId
                            ' Example: PossessionTeam "HOME", Down 3, YardsToGo 7 and YardLine 35
                            ' give "HOME 3-7 35". A zero down or distance leaves the name empty.
                            If rP.Down = 0 Or rP.YardsToGo = 0 Then
                                oPlay.Name = ""
                            Else
                                oPlay.Name = rP.PossessionTeam & " " & rP.Down & "-" & rP.YardsToGo & " " & rP.YardLine
                            End If
                            ' Turns a missing play description into an empty string.
                            oPlay.Description = IIf(Not rP.PlayDescription Is Nothing, rP.PlayDescription, "")
                            ' Orientation names are matched case-sensitively. Any other value
                            ' leaves oPlay.Orientation unchanged.
                            If rVC.Orientation = "North" Then
                                oPlay.Orientation = Orientation.North
                            ElseIf rVC.Orientation = "South" Then
                                oPlay.Orientation = Orientation.South
                            ElseIf rVC.Orientation = "East" Then
                                oPlay.Orientation = Orientation.East
                            ElseIf rVC.Orientation = "West" Then
                                oPlay.Orientation = Orientation.West
                            End If
                            Dim bItemIsSelected As Boolean = False
                            ' The "Coach..." names match case-sensitively, while the plain names
                            ' match in any case through UCase. Network has only the plain form. An
                            ' unrecognised source leaves bItemIsSelected False, so that clip is
                            ' not added.
                            If rVC.Source = "CoachScoreboard" Or UCase(rVC.Source) = "SCOREBOARD" Then
                                oPlay.VideoSource = VideoSource.Scoreboard
                                If chkScoreboard.Checked Then
                                    bItemIsSelected = True
                                End If
                            ElseIf rVC.Source = "CoachSideline" Or UCase(rVC.Source) = "SIDELINE" Then
                                oPlay.VideoSource = VideoSource.SideLine
                                If chkSideline.Checked Then
                                    bItemIsSelected = True
                                End If
                            ElseIf rVC.Source = "CoachEndzone" Or UCase(rVC.Source) = "ENDZONE" Then
                                oPlay.VideoSource = VideoSource.Endzone
                                If chkEndzone.Checked Then
                                    bItemIsSelected = True
                                End If
                            ElseIf UCase(rVC.Source) = "NETWORK" Then
                                oPlay.VideoSource = VideoSource.Network
                                If chkNetwork.Checked Then
                                    bItemIsSelected = True
                                End If
                            End If
                            ' Only add media items to "MediaItemCollection" if their video source is checked.
                            If bItemIsSelected Then
                                oPlay.MarkIn = rVC.MarkIn
                                oPlay.MarkOut = rVC.MarkOut
                                oPlay.RelativePath = rVC.RelativePath
                                oPL.MediaItems.Add(oPlay)
                                bPlayAdded = True
                                ' Add mediaitem to list of mediaitems (used in case we add annotations).
                                If lvwPlays.SelectedItems.Count = 1 Then
                                    mTaggedMediaItems.Add(oPlay)
                                End If
                            End If
                        Else
                            'If leauge Or Gamekey Or Playid is missing, save only the playclip.
                            Dim oVideoClip As New JalnoTra.VideoClip()
                            oVideoClip.Name = rVC.Name
                            oVideoClip.Description = rVC.Description
                            oVideoClip.MarkIn = rVC.MarkIn
                            oVideoClip.MarkOut = rVC.MarkOut
                            oVideoClip.RelativePath = rVC.RelativePath
                            oPL.MediaItems.Add(oVideoClip)
                            bPlayAdded = True
                            If lvwPlays.SelectedItems.Count = 1 Then
                                mTaggedMediaItems.Add(oVideoClip)
                            End If
                        End If
                    Next
                    ' Counts plays, not clips. A play counts only when at least one of its
                    ' clips was added.
                    If bPlayAdded Then lNumPlaysAdded += 1
                Next
                ' One selected play leads to the comment prompt drawn on the overlay. Several
                ' selected plays lead to a summary message instead.
                If lvwPlays.SelectedItems.Count = 1 Then
                    If Me.CalroMex.OverlayEnabled Then
                        Me.CalroMex.OverlayEnabled = False
                    End If
                    ' The prompt is drawn on a clone, so mOverlayPlayTagged stays unchanged for
                    ' later use. Example: a 480-pixel-tall image puts "Play added to: " and the
                    ' playlist name on row y=410 and the entry prompt on row y=430.
                    If gPreferencesPlaylistsPromptForComments Then
                        Dim pageUnit As GraphicsUnit = GraphicsUnit.Point
                        Dim rRectF As SizeF
                        Dim oImage As Bitmap = CType(mOverlayPlayTagged.Clone, Bitmap)
                        Dim gr As Graphics = Graphics.FromImage(oImage)
                        Dim oBgBrush As New SolidBrush(Color.Black)
                        Dim oFRBrush As New SolidBrush(Color.Blue)
                        Dim l As Font = New Font("Tahoma", 16, FontStyle.Bold, GraphicsUnit.Point)
                        Dim currText As String = ""
                        Dim startText As String = ""
                        Dim sc As String = "Enter comments now..."
                        ' Clear current entry.
                        txtNotes.Text = ""
                        ' Enable bottom entry.
                        txtNotes.Enabled = True
                        txtNotes.Focus()
                        txtNotes.BringToFront()
                        mPresentationMode.SetBottomText("")
                        lblBottomText.Text = ""
                        currText = "Play added to: "
                        ' Left returns at most 19 characters, and shorter names come back whole.
                        ' An empty name skips the blue text.
                        startText = Microsoft.VisualBasic.Left(oPL.Name, 19)
                        ' Draw Playlist being added.
                        rRectF = gr.MeasureString(currText, l)
                        gr.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
                        gr.DrawString(currText, l, oBgBrush, 10, oImage.Height - 70)
                        If startText <> "" Then
                            rRectF = gr.MeasureString(startText, l)
                            rRectF.Height += 5
                            gr.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
                            ' The playlist name is drawn in blue at a fixed x of 145, on the same
                            ' row as the black label.
                            gr.DrawString(startText, l, oFRBrush, 145, oImage.Height - 70)
                        End If
                        rRectF = gr.MeasureString(sc, l)

                        gr.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
                        gr.DrawString(sc, l, oBgBrush, 10, oImage.Height - 50)
                        ' The drawing objects are released before the bitmap is locked, so the
                        ' graphics are finished before its pixels are read.
                        gr.Dispose()
                        oBgBrush.Dispose()
                        oFRBrush.Dispose()
                        l.Dispose()
                        ' The whole image is locked read-only as 32-bit ARGB, matching the 32 bits
                        ' per pixel passed to SetOverlay. Scan0 is valid only while the bits are
                        ' locked, so they are unlocked after SetOverlay returns.
                        Dim b As Rectangle = Rectangle.Round(oImage.GetBounds(pageUnit))
                        Dim bmData As Drawing.Imaging.BitmapData = oImage.LockBits(b, System.Drawing.Imaging.ImageLockMode.ReadOnly, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
                        Me.CalroMex.SetOverlay(bmData.Width, bmData.Height, bmData.Stride, 32, bmData.Scan0)
                        oImage.UnlockBits(bmData)
                        oImage.Dispose()
                        ' The overlay stays on until txtNotes_LostFocus switches it off after the
                        ' comment is entered.
                        If Not Me.CalroMex.OverlayEnabled Then
                            Me.CalroMex.OverlayEnabled = True
                        End If
                    End If
                Else
                    ' The count is of plays with at least one clip added, not of clips.
                    SYRITRAMessageBox.Messagebox.Show(lNumPlaysAdded & " plays were succesfully added to Playlist '" & oPL.Name & "'.", gAppName, SYRITRAMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Information, "", SYRITRAMessageBox.Messagebox.MsgBoxStyle.DefaultButton1, Nothing)
                End If
            End If
        Catch ex As Exception
            ' Items added before an error stay in the playlist.
            SYRITRAMessageBox.Messagebox.Show("Error adding items to selected Playlist." & vbCrLf & vbCrLf & ex.Message, gAppName, SYRITRAMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Warning, ex)
        Finally
            ' Runs on every exit path, including the Recycle Bin and missing-league exits, so the
            ' wait cursor never stays.
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub
End Class
