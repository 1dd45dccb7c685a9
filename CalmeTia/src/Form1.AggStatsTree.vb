' Manages the pivot-column pickers, the aggregate-stats tree, and video playback for the play
' selected in that tree. Two list boxes hold the available and chosen pivot columns, and
' colPivotcolumns is kept in the same order as aggColumns on every move, insert or drop. Each tree
' node tagged with a Play drives playback: trvAggStats_AfterSelect loads the first clip, or the
' clip in curVideoClipIndexOverride, and ChangeTreeVideoClip steps through clips or sibling nodes
' via curVideoClipIndex. At most one "_TVBroadcast" file stays loaded, tracked in
' gLoadedHDNetworkFile. The right-click menu builds a Nodes table from the selected subtree for
' printing, and AddNodeToPlaylist turns a node's clips into playlist items.
Imports JalnoTra

Imports System.Data.SqlClient
Imports System.ServiceModel
Imports Telestration
Imports SYRITRAMessageBox

Imports PivotStats


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub aggColumns_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles aggColumns.DragDrop

        ' SourceControl must already name the list the drag started in; it decides below whether
        ' this is a transfer from nonAggColumns or a reorder within aggColumns.
        Dim droppedItem As PivotColumn = CType(e.Data.GetData("PivotStats.PivotColumn", False), PivotColumn)
        Dim curIndex As Integer
        Dim oldIndex As Integer

        Try
            If SourceControl.Equals(nonAggColumns) Then
                ' The drop point comes in screen coordinates and is converted to client
                ' coordinates. IndexFromPoint gives -1 when the drop lands below the last item,
                ' which means append.
                curIndex = aggColumns.IndexFromPoint(aggColumns.PointToClient(New Point(e.X, e.Y)))
                If curIndex > -1 Then
                    nonAggColumns.Items.Remove(droppedItem)
                    aggColumns.Items.Insert(curIndex, droppedItem)
                    ' colPivotcolumns mirrors aggColumns, so the same index is used in both.
                    colPivotcolumns.Insert(curIndex, droppedItem)
                Else
                    nonAggColumns.Items.Remove(droppedItem)
                    aggColumns.Items.Add(droppedItem)
                    colPivotcolumns.Add(droppedItem)
                End If
            ElseIf SourceControl.Equals(aggColumns) Then
                curIndex = aggColumns.IndexFromPoint(aggColumns.PointToClient(New Point(e.X, e.Y)))
                If curIndex <> -1 Then
                    ' Dropping an item on itself changes nothing, so the list is only repainted.
                    If aggColumns.Items(curIndex).Equals(droppedItem) Then
                        aggColumns.Invalidate()
                        Exit Sub
                    End If
                End If
                If curIndex > -1 Then
                    oldIndex = colPivotcolumns.IndexOf(droppedItem)
                    ' Moving downward inserts before removing so curIndex still points at the
                    ' target. Remove then drops the first, older copy, which leaves the item one
                    ' slot up. Example: A,B,C,D with A dragged onto C (index 2) becomes A,B,A,C,D,
                    ' then B,A,C,D, with A at index 1 = curIndex-1.
                    If curIndex > oldIndex Then
                        aggColumns.Items.Insert(curIndex, droppedItem)
                        aggColumns.Items.Remove(droppedItem)
                        colPivotcolumns.move(curIndex - 1, droppedItem)
                    Else
                        ' Moving upward removes first, because the earlier indices are unaffected.
                        ' Example: C dragged onto A (index 0) gives A,B,D, then C,A,B,D.
                        aggColumns.Items.Remove(droppedItem)
                        aggColumns.Items.Insert(curIndex, droppedItem)
                        colPivotcolumns.move(curIndex, droppedItem)
                    End If
                Else
                    ' A drop below the last item sends the column to the end of both lists.
                    aggColumns.Items.Remove(droppedItem)
                    aggColumns.Items.Add(droppedItem)
                    colPivotcolumns.Remove(droppedItem)
                    colPivotcolumns.Add(droppedItem)
                End If
            End If

            ' Cleared so a later drop cannot reuse a stale source. The reset is skipped if an
            ' exception is raised above.
            SourceControl = Nothing
        Catch ex As Exception
            MessageBox.Show("Error adding field to selected fields list." & vbCrLf & vbCrLf & ex.Message, gAppName, , MessageBoxIcon.Warning, ex)
        End Try
    End Sub

    Private Sub moveToAgg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles moveToAgg.Click
        Dim selectedItem As PivotColumn = CType( _
            nonAggColumns.SelectedItem, PivotColumn)
        Try
            ' With nothing selected, nothing moves; otherwise the column is appended to the end of
            ' the chosen list and of colPivotcolumns.
            If Not selectedItem Is Nothing Then
                nonAggColumns.Items.Remove(selectedItem)
                aggColumns.Items.Add(selectedItem)
                colPivotcolumns.Add(selectedItem)
            End If
        Catch ex As Exception
            MessageBox.Show("Error adding field to selected fields list." & vbCrLf & vbCrLf & ex.Message, gAppName, , MessageBoxIcon.Warning, ex)
        End Try
    End Sub

    Private Sub moveToNonAgg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles moveToNonAgg.Click
        Dim selectedItem As PivotColumn = CType( _
            aggColumns.SelectedItem, PivotColumn)
        Try
            If Not selectedItem Is Nothing Then
                aggColumns.Items.Remove(selectedItem)
                nonAggColumns.Items.Add(selectedItem)
                ' Removing from colPivotcolumns keeps it matching aggColumns.
                colPivotcolumns.Remove(selectedItem)
            End If
        Catch ex As Exception
            MessageBox.Show("Error removing selected field." & vbCrLf & vbCrLf & ex.Message, gAppName, , MessageBoxIcon.Warning, ex)
        End Try
    End Sub

    Private Sub moveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles moveUp.Click
        Dim curIndex As Integer = aggColumns.SelectedIndex
        Dim selectedItem As PivotColumn = CType( _
           aggColumns.SelectedItem, PivotColumn)

        Try
            ' Index 0 cannot move up, and -1 (no selection) also fails the test. Example: index 2
            ' is removed and reinserted at 1, and colPivotcolumns moves it to 1 too.
            If curIndex > 0 And curIndex < colPivotcolumns.Count Then
                aggColumns.Items.Remove(selectedItem)
                aggColumns.Items.Insert(curIndex - 1, selectedItem)
                colPivotcolumns.move(curIndex - 1, selectedItem)
                ' Removing the item clears the selection, so it is selected again so that repeated
                ' clicks keep moving the same column.
                aggColumns.SelectedItem = selectedItem
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub moveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles moveDown.Click
        Dim curIndex As Integer = aggColumns.SelectedIndex
        Dim selectedItem As PivotColumn = CType( _
           aggColumns.SelectedItem, PivotColumn)

        Try
            ' The last item cannot move down. Example: with 4 columns, only indices 0 to 2
            ' qualify.
            If curIndex > -1 And curIndex < colPivotcolumns.Count - 1 Then
                aggColumns.Items.Remove(selectedItem)
                aggColumns.Items.Insert(curIndex + 1, selectedItem)
                colPivotcolumns.move(curIndex + 1, selectedItem)
                aggColumns.SelectedItem = selectedItem
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub trvAggStats_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvAggStats.AfterExpand
        ' Only children carrying a Play tag need a video lookup; untagged children are left as
        ' they are.
        If e.Node.Nodes(0).Tag Is Nothing Then Return

        If (mAggStatsWorker IsNot Nothing) Then
            ' Any lookup still running for a previous expansion is cancelled, so only the latest
            ' expanded node's children are searched.
            mAggStatsWorker.CancelFindVideo()
        End If
        mAggStatsWorker = New AggStatsWorker()
        mAggStatsWorker.FindVideo(e.Node.Nodes)

    End Sub

    Private Sub trvAggStats_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvAggStats.AfterSelect
        Dim gamekey As String
        Dim newMediaLoaded As Boolean
        Dim x As Play
        Dim vidClip As VideoClip
        Dim playLabel As String = ""
        Dim playDetails As String = ""

        Try
            ' Attendees of a shared session cannot pick plays, so the selection is cleared at
            ' once.
            If mPresentationMode.IsAttendee Then
                ' Sharing - disable tree view for attendees
                trvAggStats.SelectedNode = Nothing
                Return
            End If
            Cursor = Cursors.WaitCursor
            ResetZoomLevel()

            Dim bFirstPlay As Boolean
            ' A nonzero override is used once, to start at that clip, and is then reset. Otherwise
            ' playback starts at clip 0.
            If curVideoClipIndexOverride <> 0 Then
                bFirstPlay = False
                curVideoClipIndex = curVideoClipIndexOverride
                curVideoClipIndexOverride = 0

            Else
                bFirstPlay = True
                curVideoClipIndex = 0
            End If

            ' Nodes without a Play tag are grouping nodes and play nothing.
            If trvAggStats.SelectedNode.Tag IsNot Nothing Then
                x = CType(trvAggStats.SelectedNode.Tag, Play)
                playLabel = Format(x.PlayId, "000000")
                gamekey = x.Gamekey
            Else
                Cursor = Cursors.Arrow
                Return
            End If

            mPlayingFile = False
            lblVideoNotFound.Visible = False
            lblVideoNotFoundPath.Visible = False

            If x.Quarter <> 0 Then
                ' Example: PlayId 57, Quarter 2, ClockTime "10:15", team "ABC", down 3, 7 to go,
                ' YardLine "OPP 35" builds "(57) - Q2 10:15  ABC 3-7 OPP 35". Parts whose values
                ' are zero or empty are left out.
                playDetails &= "(" & x.PlayId & ") - Q" & x.Quarter & " " & x.ClockTime & "  " & x.PossessionTeam & " "
            End If

            If x.Down <> 0 And x.YardsToGo <> 0 Then
                playDetails &= x.Down & "-" & x.YardsToGo
            End If

            If x.YardLine <> "" Then
                playDetails &= " " & x.YardLine
            End If
            lblTopText.Text = playDetails & "   " & x.PlayDescription
            lblBottomText.Text = ""
            mPresentationMode.SetTopText(lblTopText.Text)
            mPresentationMode.SetBottomText(lblBottomText.Text)

            ' When no clip is found, an empty path stands in, so the File.Exists test below fails
            ' and the not-found display handles it.
            vidClip = GetNextVideoClip(x)
            If vidClip Is Nothing Then
                vidClip = New VideoClip()
                vidClip.FullPath = ""
            End If

            ' Did we find a file?
            If Not System.IO.File.Exists(vidClip.FullPath) Then
                ShowVideoNotFound(vidClip.FullPath, GetSelectedPlayShots())
                Cursor = Cursors.Arrow
                Return
            End If

            ' Check for an index file
            Dim indexForm As Form = Nothing
            CheckForIndexFile(vidClip.FullPath, indexForm)

            Dim oldPath As String = CalroMex.CurrentMedia
            Me.Cursor = Cursors.WaitCursor

            ' A broadcast file that differs from the one already loaded replaces it, and the
            ' previous broadcast file is unloaded. A broadcast file that is already loaded takes
            ' the plain path in the Else branch.
            If InStr(vidClip.FullPath, "_TVBroadcast") <> 0 And vidClip.FullPath <> gLoadedHDNetworkFile Then
                newMediaLoaded = mPresentationMode.SetCurrentMedia(vidClip)
                If Not newMediaLoaded Then
                    displayMediaNotLoadedMessage()
                End If
                If gLoadedHDNetworkFile <> "" Then
                    mPresentationMode.UnloadMedia(gLoadedHDNetworkFile)
                End If
                gLoadedHDNetworkFile = vidClip.FullPath
            Else
                newMediaLoaded = mPresentationMode.SetCurrentMedia(vidClip)
                If Not newMediaLoaded Then
                    displayMediaNotLoadedMessage()
                End If
            End If
            ' The previous media is unloaded only if it differs from the new one, is not a
            ' broadcast file (those are released through gLoadedHDNetworkFile) and is not empty.
            If vidClip.FullPath <> oldPath And InStr(oldPath, "_TVBroadcast") = 0 And oldPath <> "" Then
                mPresentationMode.UnloadMedia(oldPath)
            End If
            Try
                ' Any form returned by CheckForIndexFile is closed once the media is loaded, and
                ' any error while closing is ignored.
                If Not indexForm Is Nothing Then
                    indexForm.Close()
                End If
            Catch ex As Exception
            End Try

            ' Text sizes are recomputed only when the video's aspect-ratio width changes, and the
            ' bottom label is then placed directly under the player.
            If mPrevAspectRatioWidth <> CalroMex.VideoAspectRatioWidth Then
                SetTopBottomTextSize()
                mPrevAspectRatioWidth = CalroMex.VideoAspectRatioWidth
            End If
            lblBottomText.Location = New Point(CalroMex.Location.X, CalroMex.Location.Y + CalroMex.Height)
            VideoPlay(gGetAction("Play").FuncParam)
            Cursor = Cursors.Arrow

            Try
                ' If curVideoClipIndex is outside VideoClips, the exception is swallowed and the
                ' bottom text stays empty.
                Dim y As VideoClip = x.VideoClips(curVideoClipIndex)
                lblBottomText.Text = y.Annotations
                mPresentationMode.SetBottomText(lblBottomText.Text)
            Catch ex As Exception
            End Try

            ToolTip1.SetToolTip(lblBottomText, lblBottomText.Text)

        Catch ex As Exception
            MessageBox.Show("Error playing video of selected play." & vbCrLf & vbCrLf & ex.Message, gAppName, , MessageBoxIcon.Warning, ex)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' DeltaIndex 0 replays the current clip, 1 advances and -1 goes back. When the current play
    ''' has no further clip in that direction, the sibling node is selected instead, which raises
    ''' AfterSelect to play that node.
    ''' </summary>
    Sub ChangeTreeVideoClip(ByVal DeltaIndex As Double, ByVal bChangePlaysIfNeeded As Boolean)
        Dim vNew As VideoClip
        Dim newMediaLoaded As Boolean
        Dim x As Play = Nothing
        Dim oldPath As String = CalroMex.CurrentMedia
        Dim indexForm As Form = Nothing
        Dim startingNode As TreeNode
        Dim ndxStartingNode As Integer

        startingNode = trvAggStats.SelectedNode
        ndxStartingNode = startingNode.Index

        Try
            ResetZoomLevel()

            ' Grouping nodes without a Play tag have no clips to step through.
            If startingNode.Tag Is Nothing Then
                Exit Sub
            End If

            If startingNode.Tag IsNot Nothing Then
                x = CType(trvAggStats.SelectedNode.Tag, Play)
            End If

            If DeltaIndex = 0 Then
                lblVideoNotFound.Visible = False
                lblVideoNotFoundPath.Visible = False
                vNew = GetNextVideoClip(x)
                If vNew IsNot Nothing Then
                    PlayFileMediaAtEnd(oldPath, vNew)
                Else
                    ' In the not-found case, the current clip's RelativePath is shown rather than
                    ' a full path.
                    ShowVideoNotFound(x.VideoClips(curVideoClipIndex).RelativePath, GetSelectedPlayShots())
                End If

            ElseIf DeltaIndex = 1 Then
                'Advance to the next clip in the same play

                If curVideoClipIndex <> x.VideoClips.Count - 1 And curVideoClipIndex <> -1 Then

                    ' Advancing within the play applies only when the index is neither the last
                    ' clip nor -1. Otherwise control passes to the next sibling node, if there is
                    ' one.
                    lblVideoNotFound.Visible = False
                    lblVideoNotFoundPath.Visible = False

                    curVideoClipIndex += 1
                    vNew = GetNextVideoClip(x)
                    If vNew IsNot Nothing Then
                        PlayFileMediaAtEnd(oldPath, vNew)
                    End If
                Else
                    'next play.
                    'go to next play under same possession
                    Try
                        ' At the last sibling, NextNode is Nothing and nothing happens.
                        Dim nxtNode As TreeNode = trvAggStats.SelectedNode.NextNode

                        If nxtNode IsNot Nothing Then
                            nxtNode.EnsureVisible()
                            trvAggStats.SelectedNode = nxtNode
                        End If
                    Catch ex As Exception
                    End Try
                End If

            ElseIf DeltaIndex = -1 Then
                'Replay/move backwards to the previous clip in the same play
                If curVideoClipIndex <> 0 Then

                    ' Stepping back within the play applies only when the index is not 0. At clip
                    ' 0, the previous sibling node is selected instead.
                    lblVideoNotFound.Visible = False
                    lblVideoNotFoundPath.Visible = False

                    curVideoClipIndex -= 1
                    vNew = GetPrevVideoClip(x)
                    If vNew IsNot Nothing Then
                        ' A negative curPlayRate hands the clip to PlayFileMediaAtStart. Otherwise
                        ' the clip is loaded here with the same broadcast-file and unload rules as
                        ' trvAggStats_AfterSelect.
                        If curPlayRate < 0 Then
                            PlayFileMediaAtStart(oldPath, vNew)
                        Else
                            ' Did we find a file?
                            If System.IO.File.Exists(vNew.FullPath) Then
                                ' Check for an index file
                                CheckForIndexFile(vNew.FullPath, indexForm)

                                Me.Cursor = Cursors.WaitCursor

                                If InStr(vNew.FullPath, "_TVBroadcast") <> 0 And vNew.FullPath <> gLoadedHDNetworkFile Then
                                    newMediaLoaded = mPresentationMode.SetCurrentMedia(vNew)
                                    If Not newMediaLoaded Then
                                        displayMediaNotLoadedMessage()
                                    End If
                                    If gLoadedHDNetworkFile <> "" Then
                                        mPresentationMode.UnloadMedia(gLoadedHDNetworkFile)
                                    End If
                                    gLoadedHDNetworkFile = vNew.FullPath
                                Else
                                    newMediaLoaded = mPresentationMode.SetCurrentMedia(vNew)
                                    If Not newMediaLoaded Then
                                        displayMediaNotLoadedMessage()
                                    End If
                                End If
                                Try
                                    If Not indexForm Is Nothing Then
                                        indexForm.Close()
                                    End If
                                Catch ex As Exception
                                End Try

                                If mPrevAspectRatioWidth <> CalroMex.VideoAspectRatioWidth Then
                                    SetTopBottomTextSize()
                                    mPrevAspectRatioWidth = CalroMex.VideoAspectRatioWidth
                                End If
                                ' For a numeric variable, Nothing means 0, so a nonzero current
                                ' rate is kept and a zero rate falls back to the configured Play
                                ' action.
                                If curPlayRate <> Nothing Then
                                    VideoPlay(curPlayRate)
                                Else
                                    VideoPlay(gGetAction("Play").FuncParam)
                                End If

                                Cursor = Cursors.Arrow

                                If vNew.FullPath <> oldPath And InStr(oldPath, "_TVBroadcast") = 0 And oldPath <> "" Then
                                    mPresentationMode.UnloadMedia(oldPath)
                                End If
                            Else
                                ShowVideoNotFound(vNew.FullPath, GetSelectedPlayShots())
                            End If
                        End If
                    Else
                        'go to prev play under same possession
                        Try
                            ' When no previous clip is returned, stepping back falls through to
                            ' the previous sibling node.
                            Dim prvNode As TreeNode = trvAggStats.SelectedNode.PrevNode

                            If prvNode IsNot Nothing Then
                                prvNode.EnsureVisible()
                                trvAggStats.SelectedNode = prvNode
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                Else
                    'go to prev play under same possession
                    Try
                        Dim prvNode As TreeNode = trvAggStats.SelectedNode.PrevNode

                        If prvNode IsNot Nothing Then
                            prvNode.EnsureVisible()
                            trvAggStats.SelectedNode = prvNode
                        End If
                    Catch ex As Exception
                    End Try
                End If
            End If

            Try
                ' This reads whichever node is now selected, so after a move to a sibling node the
                ' annotation comes from that node's play. Failures leave the old text unchanged.
                Dim Z As VideoClip = CType(trvAggStats.SelectedNode.Tag, Play).VideoClips(curVideoClipIndex)
                lblBottomText.Text = Z.Annotations
                mPresentationMode.SetBottomText(lblBottomText.Text)
            Catch ex As Exception
            End Try

        Catch ex As Exception
            Cursor = Cursors.Arrow
            MessageBox.Show("Error playing video of selected play." & vbCrLf & vbCrLf & ex.Message, gAppName, , MessageBoxIcon.Warning, ex)
        End Try
    End Sub

    Private Sub trvExploreAggStats_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles trvAggStats.NodeMouseClick
        Try
            Select Case e.Button

                ' Only right clicks are handled. The context menu opens at the click point, and
                ' the node under the cursor becomes selected so the print command works on it.
                ' Selecting it also raises AfterSelect.
                Case Windows.Forms.MouseButtons.Right
                    Dim tnCursor As TreeNode
                    Dim p As Point
                    p = New Point(e.X, e.Y)
                    ' sender is used late bound here, so this relies on it being the tree view.
                    tnCursor = sender.GetNodeAt(p)
                    cMnuPrintAggStats.Show(sender.PointToScreen(p))
                    trvAggStats.SelectedNode = tnCursor

            End Select
        Catch ex As Exception
        End Try
    End Sub

    Private Sub cMnuPrintAggStats_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPrintAggStats.Click
        Dim frmPrint As frmPrintPlaylist
        Dim rowAggStats As AggStats
        Dim newRow As DataRow
        Dim cNode As TreeNode
        Dim parentID As Integer
        Dim reportTitle As String = ""

        Try
            If trvAggStats.SelectedNode Is Nothing Then Return

            ' The title prompt depends on gOldUI. Either way, cancelling leaves reportTitle empty
            ' and the report still prints.
            If gOldUI Then
                reportTitle = InputBox("Enter a title for your aggregate stats report.", "Enter Report Title")
            Else
                SYRITRAInputBox.InputBox("Enter Report Title", "Enter a title for your aggregate stats report.", reportTitle)
            End If

            Cursor = Cursors.WaitCursor

            rowAggStats = New AggStats
            cNode = trvAggStats.SelectedNode

            frmPrint = New frmPrintPlaylist

            parentID = 0
            ' ID is reset so that the selected node becomes row 1 with ParentID 0, the root of the
            ' Nodes table.
            ID = 0

            newRow = rowAggStats.Tables("Nodes").NewRow()
            ID += 1
            newRow("ID") = ID
            newRow("ParentID") = parentID
            newRow("Value") = cNode.Text
            rowAggStats.Tables("Nodes").Rows.Add(newRow)

            ' parentID becomes 1, the root row's ID, so the rows AddNodes builds for the children
            ' refer back to the root.
            parentID += 1
            AddNodes(rowAggStats, cNode, parentID)

            frmPrint.Text = "Print Aggregate Stats"
            frmPrint.mODAggStats = rowAggStats
            frmPrint.mIndentLevels = mIndentLevels
            frmPrint.mReportTitle = reportTitle
            ' The cursor is restored before the modal print dialog opens, and the dialog is
            ' disposed when it closes.
            ShowCursor()
            frmPrint.ShowDialog()
            frmPrint.Dispose()

        Catch ex As Exception
            MessageBox.Show("Error printing aggregate stats." & vbCrLf & vbCrLf & ex.Message, gAppName, , MessageBoxIcon.Warning, ex)
        Finally
            Cursor = Cursors.Arrow
        End Try
    End Sub

    Private Sub AddNodeToPlaylist(ByVal oNode As TreeNode, ByVal omPLTarget As MediaPlayList)
        Dim vRet As Boolean
        Dim oPlay As JalnoTra.Play = Nothing
        Dim x As Play = CType(oNode.Tag, Play)
        ' A play with no clips yet gets a video search first, so that its VideoClips can be filled
        ' before the loop.
        If x.VideoClips.Count = 0 Then
            Dim objFind As FindVideoClass = New FindVideoClass
            objFind.bFindVideoForSearch = True
            objFind.FindVideoForPlay(x, "")
            objFind = Nothing
        End If

        For Each vidClip As VideoClip In x.VideoClips
            ' Each clip with a path becomes its own playlist item, and only plays with a league, a
            ' gamekey and a play id qualify.
            If vidClip.RelativePath = "" Then Continue For

            If x.League <> "" And x.Gamekey <> -1 And x.PlayId <> -1 Then
                oPlay = New JalnoTra.Play
                Dim lg As JalnoTra.League = GetLeague(x.League)
                If lg Is Nothing Then
                    MessageBox.Show("League '" & x.League & "' was not found in the 'GameVideoUser' database. The plays can't be added to the selected Playlist.", gAppName, _
                    , _
                    MessageBoxIcon.Warning)
                    ' If the league is missing, the method stops at once, but items added for
                    ' earlier clips stay in omPLTarget.
                    Return
                End If
                oPlay.League = lg
                oPlay.GameKey = x.Gamekey
                oPlay.PlayID = x.PlayId
                ' The item name is left empty unless both down and distance are nonzero. Example:
                ' "ABC 3-7 OPP 35".
                If x.Down = 0 Or x.YardsToGo = 0 Then
                    oPlay.Name = ""
                Else
                    oPlay.Name = x.PossessionTeam & " " & x.Down & "-" & x.YardsToGo & " " & x.YardLine
                End If
                oPlay.Description = x.PlayDescription

                ' An orientation outside the four names leaves oPlay.Orientation at its default.
                If vidClip.Orientation = "North" Then
                    oPlay.Orientation = JalnoTra.Orientation.North
                ElseIf vidClip.Orientation = "South" Then
                    oPlay.Orientation = JalnoTra.Orientation.South
                ElseIf vidClip.Orientation = "East" Then
                    oPlay.Orientation = JalnoTra.Orientation.East
                ElseIf vidClip.Orientation = "West" Then
                    oPlay.Orientation = JalnoTra.Orientation.West
                End If

                vRet = False

                ' A source matches either its exact "Coach..." name or its short name in any case.
                ' "NETWORK" has only the case-insensitive form. Example: "sideline" maps to
                ' Sideline.
                If vidClip.Source = "CoachScoreboard" Or UCase(vidClip.Source) = "SCOREBOARD" Then
                    oPlay.VideoSource = JalnoTra.VideoSource.Scoreboard
                    If chkScoreboard.Checked Then
                        vRet = True
                    End If
                ElseIf vidClip.Source = "CoachSideline" Or UCase(vidClip.Source) = "SIDELINE" Then
                    oPlay.VideoSource = JalnoTra.VideoSource.Sideline
                    If chkSideline.Checked Then
                        vRet = True
                    End If
                ElseIf vidClip.Source = "CoachEndzone" Or UCase(vidClip.Source) = "ENDZONE" Then
                    oPlay.VideoSource = JalnoTra.VideoSource.Endzone
                    If chkEndzone.Checked Then
                        vRet = True
                    End If
                ElseIf UCase(vidClip.Source) = "NETWORK" Then
                    oPlay.VideoSource = JalnoTra.VideoSource.Network
                    If chkNetwork.Checked Then
                        vRet = True
                    End If
                End If

                ' Only clips whose source is recognised and whose checkbox is ticked are added.
                ' Unknown sources never are.
                If vRet Then
                    oPlay.MarkIn = vidClip.MarkIn
                    oPlay.MarkOut = vidClip.MarkOut
                    oPlay.RelativePath = vidClip.RelativePath
                    omPLTarget.MediaItems.Add(oPlay)
                    ' The item is also tagged only when the selected tree node has no children.
                    ' This test uses trvAggStats.SelectedNode, not oNode.
                    If trvAggStats.SelectedNode.Nodes.Count = 0 Then
                        mTaggedMediaItems.Add(oPlay)
                    End If
                End If
            End If
        Next

    End Sub

End Class
