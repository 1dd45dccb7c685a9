' Handles drops onto the playlist tree: a dragged playlist node, plays from the plays list, or
' media items from another playlist's list view. The kind of drag is told apart by whether the
' data carries a ListView selected-items collection and, if so, by the name of that list view.
' Moves and copies go through MoveHere and CopyHere on MediaPlayList objects; the affected
' MediaItems collections are then refreshed and the tree nodes or list view reloaded from them.
' For a single-item drop from a list view, a comment prompt is drawn onto a copy of
' mOverlayPlayTagged and handed to CalroMex as an overlay. Two small helpers switch the three team
' combo boxes together.
Imports System.ServiceModel
Imports System.Security.Cryptography
Imports System.Data.OleDb
Imports JalnoTra
Imports NFLMessageBox
Imports Telestration
Imports CrystalDecisions.CrystalReports.Engine
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Fields"

#End Region

#Region "Drag Drop"

    ''' <summary>
    ''' Runs the drop in three branches: a playlist node, plays from lvwPlays, or media items from
    ''' any other list view. Every exit, including the early Exit Sub calls inside the Try, passes
    ''' through Finally, which restores the arrow cursor. Errors not caught by an inner handler are
    ''' shown by the outer Catch.
    ''' </summary>
    Private Sub trvPlaylists_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles trvPlaylists.DragDrop
        Dim t As MediaPlayList = Nothing
        ' Set only by the Yes answer of the media-item copy prompt; it is then passed to CopyHere
        ' for every copied item.
        Dim forceCopyAnnotations As Boolean = False
        ' Becomes True after at least one successful media-item move and controls whether the
        ' source list is reloaded afterwards.
        Dim somethingChanged As Boolean = False
        ' Resets the colours of the node stored in nodePreviousDragOver, so no highlight is left
        ' on the tree once the drop is handled.
        If Me.nodePreviousDragOver IsNot Nothing Then
            Me.nodePreviousDragOver.BackColor = Color.Empty
            Me.nodePreviousDragOver.ForeColor = Color.Empty
        End If
        Dim nodeSource As TreeNode
        Dim selectedItems As Object
        ' Asks for the data by the format name of a ListView's selected-items collection. Nothing
        ' here means the drag did not come from a list view, so the code treats it as a TreeNode
        ' drag.
        selectedItems = e.Data.GetData("System.Windows.Forms.ListView+SelectedListViewItemCollection")
        ' The drop position arrives in screen coordinates and must be turned into tree client
        ' coordinates before GetNodeAt can find the node under the pointer.
        Dim clientPointer As Point = Me.trvPlaylists.PointToClient(New Point(e.X, e.Y))
        Dim targetNode As TreeNode = trvPlaylists.GetNodeAt(clientPointer)
        Dim movedItem As MediaItem = Nothing
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim picItem As ListViewItem
            If selectedItems Is Nothing Then
                nodeSource = CType(e.Data.GetData("System.Windows.Forms.TreeNode"), TreeNode)
                ' Dropping a playlist on empty space or on itself does nothing.
                If targetNode Is Nothing OrElse nodeSource.Equals(targetNode) Then
                    Exit Sub
                End If
                ' Both the source and target nodes are expected to carry a MediaPlayList in Tag.
                Dim m As MediaPlayList = CType(nodeSource.Tag, MediaPlayList)
                t = CType(targetNode.Tag, MediaPlayList)

                ' The Recycle Bin check comes before the system-playlist check, so any playlist
                ' dropped on it is sent to DeletePlaylist, and any error that raises is ignored.
                If t.Name = "Recycle Bin" And t.IsSystemPlaylist = True Then
                    Try
                        DeletePlaylist(m, nodeSource.Parent)
                    Catch ex As Exception
                        'do nothing
                    End Try
                ElseIf Not (e.KeyState = 8) Or Not (m.OriginalParentPath = "") Or Not (GetDeletedDate(m) = "") Then
                    Try
                        If m.IsSystemPlaylist Then
                            Messagebox.Show("Playlist '" & m.Name & "' can't be moved because it's a system playlist.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", Messagebox.MsgBoxStyle.Modal, Nothing)
                            Exit Sub
                        End If
                        ' Uses the current cursor position rather than e.X and e.Y to find where
                        ' the pointer sits within the target row.
                        Dim yPointer As Integer = trvPlaylists.PointToClient(System.Windows.Forms.Cursor.Position).Y
                        Dim relativeYPointer As Integer = yPointer - targetNode.Bounds.Top

                        ' Splits the target row into thirds. With a row 18 pixels high, an offset
                        ' under 6 inserts before the target, an offset over 12 inserts after it,
                        ' and 6 to 12 drops the playlist into the target.
                        If relativeYPointer < targetNode.Bounds.Height / 3.0 Then
                            'insert the new node above the target node
                            Dim l As MediaPlayList = m.ParentObject
                            ' MoveHere is called on m's current parent, with t as the reference
                            ' item and Before as the position.
                            l.MoveHere(m, l, t, NewItemLocation.Before)
                            ' Saved before the reload, because the reload rebuilds the child nodes
                            ' and the old nodeSource is then no longer in the tree.
                            Dim treeviewParentNode As TreeNode = nodeSource.Parent
                            l.MediaItems.Refresh()
                            LoadMediaPlayListsInTreeNode(nodeSource.Parent)
                            'Need to relocate the node in order to select it
                            Dim tn As TreeNode
                            ' Matches by Text, so when siblings share a name the first match is
                            ' selected.
                            For Each tn In treeviewParentNode.Nodes
                                If tn.Text = nodeSource.Text Then
                                    trvPlaylists.SelectedNode = tn
                                    Exit For
                                End If
                            Next
                        ElseIf relativeYPointer > (2 * targetNode.Bounds.Height) / 3.0 Then
                            'insert the new node below the target node
                            Dim l As MediaPlayList = m.ParentObject
                            ' Same as the upper-third case, but places m after t.
                            l.MoveHere(m, l, t, NewItemLocation.After)
                            Dim treeviewParentNode As TreeNode = nodeSource.Parent
                            l.MediaItems.Refresh()
                            LoadMediaPlayListsInTreeNode(nodeSource.Parent)
                            'Need to relocate the node in order to select it
                            Dim tn As TreeNode
                            For Each tn In treeviewParentNode.Nodes
                                If tn.Text = nodeSource.Text Then
                                    trvPlaylists.SelectedNode = tn
                                    Exit For
                                End If
                            Next
                        Else
                            If Messagebox.Show("Are you sure you want to move the '" & m.Name & "' playlist to '" & t.Name & "'?", _
                                               "Move Playlist?", _
                                                Messagebox.MessageBoxButtons.YesNo, _
                                                MessageBoxIcon.Question, "", Messagebox.MsgBoxStyle.Normal, Nothing) = Messagebox.DialogResult.No Then
                                ' Repaints the tree so no drag visuals remain after the user
                                ' declines.
                                trvPlaylists.Refresh()
                                Exit Sub
                            End If
                            ' With no reference item and After, m is placed in t as a child
                            ' playlist.
                            t.MoveHere(m, t, Nothing, NewItemLocation.After)
                            Dim targetNodeParent As TreeNode = targetNode.Parent
                            ' Both the old parent and the target change, so each collection is
                            ' refreshed and each tree node reloaded before m is selected in its
                            ' new place.
                            m.ParentObject.MediaItems.Refresh()
                            LoadMediaPlayListsInTreeNode(nodeSource.Parent)
                            t.MediaItems.Refresh()
                            LoadMediaPlayListsInTreeNode(targetNode)

                            SelectTargetPlaylist(m)
                        End If
                    Catch exc As Exception
                        Messagebox.Show("Error moving play list." & vbNewLine & vbNewLine & exc.Message, _
                                                        gAppName, _
                                                        Messagebox.MessageBoxButtons.OK, _
                                                        MessageBoxIcon.Exclamation, exc)
                    End Try
                Else
                    'We're copying a playlist; prompt user to keep annotations
                    Try
                        ' Yes copies the playlist with annotations and No copies it without.
                        ' Either way the target is then reloaded and expanded so the copy can be
                        ' seen.
                        If Messagebox.Show("Do you want to copy your annotations along with the items you're copying?", _
                                           "Copy Annotations?", _
                                           Messagebox.MessageBoxButtons.YesNo, _
                                           MessageBoxIcon.Question, "", Messagebox.MsgBoxStyle.Modal, Nothing) = Messagebox.DialogResult.Yes Then
                            t.CopyHere(m, t, True)
                        Else
                            t.CopyHere(m, t, False)
                        End If
                        t.MediaItems.Refresh()
                        LoadMediaPlayListsInTreeNode(targetNode)
                        If Not targetNode.IsExpanded Then targetNode.Expand()
                    Catch exc As Exception
                        Messagebox.Show("Error copying play list." & vbNewLine & vbNewLine & "Error Details: " & exc.Message, _
                                        gAppName, _
                                        Messagebox.MessageBoxButtons.OK, _
                                        MessageBoxIcon.Exclamation, exc)
                    End Try
                End If
            ElseIf selectedItems(0).ListView.Name = "lvwPlays" Then
                If Not targetNode Is Nothing Then
                    t = CType(targetNode.Tag, MediaPlayList)

                    ' Plays can't be added to the system Recycle Bin playlist, so the drop stops
                    ' here.
                    If t.Name = "Recycle Bin" And t.IsSystemPlaylist = True Then
                        Messagebox.Show("The selected items can't be added to the 'Recycle Bin' playlist.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", Messagebox.MsgBoxStyle.Modal, Nothing)
                        Exit Sub
                    End If

                    ' mTaggedMediaItems is cleared and refilled only for a single-item drop, so it
                    ' then holds just the items created from that one play. A multi-item drop
                    ' leaves it as it was.
                    If selectedItems.Count = 1 Then
                        Me.mTaggedMediaItems.Clear()
                    End If

                    For Each picItem In selectedItems
                        Dim thisPlay As Play = CType(picItem.Tag, Play)
                        Dim thisClip As VideoClip
                        ' Each clip of a play with a non-empty RelativePath yields its own media
                        ' item, so one play can add several entries.
                        For Each thisClip In thisPlay.VideoClips
                            If thisClip.RelativePath = "" Then
                                'Do nothing
                            Else
                                ' A play counts as coming from a game only when League is
                                ' non-empty and neither Gamekey nor PlayId is -1. Anything else
                                ' becomes a plain VideoClip.
                                If Not thisPlay.League = "" And Not thisPlay.Gamekey = -1 And Not thisPlay.PlayId = -1 Then
                                    'Means came from a game or practice
                                    Dim tmpPlayItem As New JalnoTra.Play
                                    Dim foundLeague As JalnoTra.League = GetLeague(thisPlay.League)

                                    If foundLeague Is Nothing Then
                                        Messagebox.Show("League '" & thisPlay.League & "' was not found in the 'GameVideoUser' database. The dragged plays can't be added to the Playlist.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", Messagebox.MsgBoxStyle.Modal, Nothing)
                                        ' Leaving here keeps any items already added to t by
                                        ' earlier loop passes. The list view is not reloaded on
                                        ' this path.
                                        Exit Sub
                                    End If
                                    tmpPlayItem.League = foundLeague
                                    tmpPlayItem.GameKey = thisPlay.Gamekey
                                    tmpPlayItem.PlayId = thisPlay.PlayId
                                    ' A zero down or zero yards-to-go leaves the name empty.
                                    ' Otherwise, with down 3 and 7 to go, the name is the
                                    ' possession team, then "3-7", then the yard line.
                                    If thisPlay.Down = 0 Or thisPlay.YardsToGo = 0 Then
                                        tmpPlayItem.Name = ""
                                    Else
                                        tmpPlayItem.Name = thisPlay.PossessionTeam & " " & thisPlay.Down & "-" & thisPlay.YardsToGo & " " & thisPlay.YardLine
                                    End If
                                    'Fix TT-19853
                                    tmpPlayItem.Description = thisPlay.PlayDescription
                                    ' An orientation string that matches none of the four values
                                    ' leaves the new Play's orientation at its default.
                                    If thisClip.Orientation = "North" Then
                                        tmpPlayItem.Orientation = JalnoTra.Orientation.North
                                    ElseIf thisClip.Orientation = "South" Then
                                        tmpPlayItem.Orientation = JalnoTra.Orientation.South
                                    ElseIf thisClip.Orientation = "East" Then
                                        tmpPlayItem.Orientation = JalnoTra.Orientation.East
                                    ElseIf thisClip.Orientation = "West" Then
                                        tmpPlayItem.Orientation = JalnoTra.Orientation.West
                                    End If

                                    'only picap games clips
                                    Dim PICapGameClip As Boolean = False
                                    ' A source is recognised either by its exact Coach-prefixed
                                    ' value or by the plain word in any case, so "CoachScoreboard"
                                    ' and "scoreboard" both map to Scoreboard.
                                    If thisClip.Source = "CoachScoreboard" Or UCase(thisClip.Source) = "SCOREBOARD" Then
                                        tmpPlayItem.VideoSource = JalnoTra.VideoSource.Scoreboard
                                        If chkScoreboard.Checked Then
                                            PICapGameClip = True
                                        End If
                                    ElseIf thisClip.Source = "CoachSideline" Or UCase(thisClip.Source) = "SIDELINE" Then
                                        tmpPlayItem.VideoSource = JalnoTra.VideoSource.Sideline
                                        If chkSideline.Checked Then
                                            PICapGameClip = True
                                        End If
                                    ElseIf thisClip.Source = "CoachEndzone" Or UCase(thisClip.Source) = "ENDZONE" Then
                                        tmpPlayItem.VideoSource = JalnoTra.VideoSource.Endzone
                                        If chkEndzone.Checked Then
                                            PICapGameClip = True
                                        End If
                                    ElseIf UCase(thisClip.Source) = "NETWORK" Then
                                        tmpPlayItem.VideoSource = JalnoTra.VideoSource.Network
                                        If chkNetwork.Checked Then
                                            PICapGameClip = True
                                        End If
                                    End If
                                    'TT 42913 - Added checks for checkboxes
                                    If PICapGameClip Then
                                        tmpPlayItem.MarkIn = thisClip.MarkIn
                                        tmpPlayItem.MarkOut = thisClip.MarkOut
                                        tmpPlayItem.RelativePath = thisClip.RelativePath
                                        t.MediaItems.Add(tmpPlayItem)
                                        If selectedItems.Count = 1 Then
                                            Me.mTaggedMediaItems.Add(tmpPlayItem)
                                        End If
                                    End If
                                Else
                                    ' Carries over the clip's own name, description, marks and
                                    ' path, with no league or game data.
                                    Dim movieItem As New JalnoTra.VideoClip
                                    movieItem.Name = thisClip.Name
                                    movieItem.Description = thisClip.Description
                                    movieItem.MarkIn = thisClip.MarkIn
                                    movieItem.MarkOut = thisClip.MarkOut
                                    movieItem.RelativePath = thisClip.RelativePath
                                    t.MediaItems.Add(movieItem)
                                    If selectedItems.Count = 1 Then
                                        Me.mTaggedMediaItems.Add(movieItem)
                                    End If
                                End If
                            End If
                        Next
                    Next
                    ' Selects the target and reloads its list so the newly added items show at
                    ' once.
                    trvPlaylists.SelectedNode = targetNode
                    LoadMediaItemsInListView(targetNode, True)
                End If
            Else
                ' Dropping media items onto empty space, or onto the playlist they are already
                ' shown from, does nothing.
                If targetNode Is Nothing OrElse targetNode.Equals(trvPlaylists.SelectedNode) Then
                    Me.Cursor = Cursors.Arrow
                    Exit Sub
                End If
                If Not targetNode Is Nothing Then
                    t = CType(targetNode.Tag, MediaPlayList)
                    If t.Name = "Recycle Bin" And t.IsSystemPlaylist = True Then
                        ' Dropping media items on the system Recycle Bin hands off to
                        ' delMediaItems and skips the move or copy logic.
                        delMediaItems()
                        Exit Sub
                    End If
                    If e.KeyState <> 8 Then
                        If Messagebox.Show("Are you sure you want to move the selected media items to '" & t.Name & "'?", _
                                          "Move Media Items?", _
                                           Messagebox.MessageBoxButtons.YesNo, _
                                           MessageBoxIcon.Question, "", Messagebox.MsgBoxStyle.Normal, Nothing) = Messagebox.DialogResult.No Then
                            Exit Sub
                        End If
                    Else
                        'We're copying media items; prompt user to keep annotations
                        Dim scriptResult As Messagebox.DialogResult
                        ' Yes copies annotations and No copies without them. Cancel aborts before
                        ' any item is touched.
                        scriptResult = Messagebox.Show("Do you want to copy your annotations along with the media items?", _
                                           "Copy Annotations?", _
                                           Messagebox.MessageBoxButtons.YesNoCancel, _
                                           MessageBoxIcon.Question, "", Messagebox.MsgBoxStyle.Normal, Nothing)
                        If scriptResult = Messagebox.DialogResult.Yes Then
                            forceCopyAnnotations = True
                        ElseIf scriptResult = Messagebox.DialogResult.Cancel Then
                            Exit Sub
                        End If
                    End If
                    For Each picItem In selectedItems
                        movedItem = CType(picItem.Tag, MediaItem)

                        ' Decided per item. Even during a Ctrl-drop, an item with an
                        ' OriginalParentPath or a deleted date is moved, not copied.
                        If Not (e.KeyState = 8) Or Not (movedItem.OriginalParentPath = "") Or Not (GetDeletedDate(movedItem) = "") Then
                            'We're moving the items
                            Try
                                t.MoveHere(movedItem, t, Nothing, NewItemLocation.After)
                                somethingChanged = True
                            Catch exc As Exception
                                Messagebox.Show("Error moving media items to playlist." & vbNewLine & vbNewLine & "Error Details: " & exc.Message, _
                                                gAppName, _
                                                Messagebox.MessageBoxButtons.OK, _
                                                MessageBoxIcon.Exclamation, _
                                                exc)
                                ' The first failed move stops the loop; items moved before it stay
                                ' in the target.
                                Exit For
                            End Try
                        Else
                            'We're copying the items
                            Try
                                t.CopyHere(movedItem, t, forceCopyAnnotations)
                            Catch exc As Exception
                                Messagebox.Show("Error copying media items to playlist." & vbNewLine & vbNewLine & "Error Details: " & exc.Message, _
                                                gAppName, _
                                                Messagebox.MessageBoxButtons.OK, _
                                                MessageBoxIcon.Exclamation, _
                                                exc)
                                Exit For
                            End Try
                        End If
                    Next
                    ' Since the inner test needs somethingChanged, reloading happens only after at
                    ' least one successful move. It refreshes the parent of the last item
                    ' processed and reloads the still-selected source playlist.
                    If Not (e.KeyState = 8) Or somethingChanged Then
                        If somethingChanged Then
                            If Not movedItem Is Nothing Then
                                movedItem.ParentObject.MediaItems.Refresh()
                            End If
                            LoadMediaItemsInListView(trvPlaylists.SelectedNode, True)
                        End If
                    End If
                    ' The target collection is refreshed after every media-item drop, whether the
                    ' items were moved or copied.
                    t.MediaItems.Refresh()
                End If
            End If
            trvPlaylists.Focus()
            lvwPlaylistItems.SelectedItems.Clear()
            ' The comment prompt follows only single-item list-view drops; playlist drags leave
            ' selectedItems as Nothing and skip it.
            If Not selectedItems Is Nothing Then
                If selectedItems.Count = 1 Then
                    ' The overlay is switched off first, so when the preference is off it stays
                    ' off after a single-item drop.
                    If Me.CalroMex.OverlayEnabled Then
                        Me.CalroMex.OverlayEnabled = False
                    End If
                    CollapseTabs()
                    If gPreferencesPlaylistsPromptForComments Then
                        Dim unit As GraphicsUnit = GraphicsUnit.Point
                        ' Draws on a clone, so the mOverlayPlayTagged template itself is never
                        ' changed.
                        Dim BMOVER As Bitmap = CType(mOverlayPlayTagged.Clone(), Bitmap)
                        Dim gOVER As Graphics = Graphics.FromImage(BMOVER)
                        Dim gOVERBrush As New SolidBrush(Color.Black)
                        Dim gOVERBrushBlue As New SolidBrush(Color.Blue)
                        Dim gOVERFont As New Font("Tahoma", 16, FontStyle.Bold, GraphicsUnit.Point)
                        Dim TITLE As String = ""
                        Dim PNAME As String = ""
                        Dim lscommand As String = "Enter comments now..."
                        Dim gOverlaySize As SizeF
                        ' Clears and focuses the notes box so the user can type the comment that
                        ' the overlay asks for.
                        Me.txtNotes.Text = ""
                        Me.txtNotes.Enabled = True
                        Me.txtNotes.Focus()
                        Me.txtNotes.BringToFront()
                        Me.mPresentationMode.SetBottomText("")
                        Me.lblBottomText.Text = ""
                        TITLE = "Play added to: "
                        ' Only the first 19 characters of the playlist name are drawn, which keeps
                        ' the name within the overlay.
                        PNAME = Strings.Left(t.Name, 19)

                        gOverlaySize = gOVER.MeasureString(TITLE, gOVERFont)
                        gOVER.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
                        ' The title goes 70 pixels above the bitmap's bottom edge at x = 10. The
                        ' blue name shares that line at x = 145, and the prompt text sits 50
                        ' pixels above the bottom.
                        gOVER.DrawString(TITLE, gOVERFont, gOVERBrush, 10, BMOVER.Height - (70))
                        If Not PNAME = "" Then
                            gOverlaySize = gOVER.MeasureString(PNAME, gOVERFont)
                            gOverlaySize.Height = gOverlaySize.Height + 5
                            gOVER.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
                            gOVER.DrawString(PNAME, gOVERFont, gOVERBrushBlue, 145, BMOVER.Height - (70))
                        End If
                        gOverlaySize = gOVER.MeasureString(lscommand, gOVERFont)
                        gOVER.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
                        gOVER.DrawString(lscommand, gOVERFont, gOVERBrush, 10, BMOVER.Height - (50))
                        gOVER.Dispose()
                        gOVERBrush.Dispose()
                        gOVERBrushBlue.Dispose()
                        gOVERFont.Dispose()
                        Dim bmr As Rectangle = Rectangle.Round(BMOVER.GetBounds(unit))
                        ' Locks the pixels as 32-bit ARGB, so the 32 passed next matches the real
                        ' bits per pixel and Stride gives the byte length of each row.
                        Dim bmdat As System.Drawing.Imaging.BitmapData = BMOVER.LockBits(bmr, Imaging.ImageLockMode.ReadOnly, Imaging.PixelFormat.Format32bppArgb)
                        Me.CalroMex.SetOverlay(bmdat.Width, bmdat.Height, bmdat.Stride, 32, bmdat.Scan0)
                        ' Scan0 is valid only while the bits are locked, so SetOverlay has to be
                        ' called before UnlockBits.
                        BMOVER.UnlockBits(bmdat)
                        BMOVER.Dispose()
                        If Not CalroMex.OverlayEnabled Then CalroMex.OverlayEnabled = True
                    End If
                End If
            End If
        Catch exc As Exception
            ' Shown for any failure not caught by an inner handler, in any of the three branches.
            Messagebox.Show("Error adding dragged plays to playlist." & vbNewLine & vbNewLine & exc.Message, _
                            gAppName, _
                            Messagebox.MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation, exc)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

#End Region
    ''' <summary>
    ''' Disables the season, club and games team combo boxes together, so none of them can be
    ''' changed.
    ''' </summary>
    Private Sub DisableTeamTab()
        Me.cboSeasonTeam.Enabled = False
        Me.cboClubTeam.Enabled = False
        Me.cboGamesTeam.Enabled = False
    End Sub

    ''' <summary>
    ''' Enables the same three team combo boxes again, reversing DisableTeamTab.
    ''' </summary>
    Private Sub EnableTeamTab()
        Me.cboSeasonTeam.Enabled = True
        Me.cboClubTeam.Enabled = True
        Me.cboGamesTeam.Enabled = True
    End Sub

End Class
