' Handles the playlist tree's context menu and keys: deleting, refreshing, sorting, reordering,
' showing properties, and importing or exporting playlists as XML. Each handler reads the
' MediaPlayList stored in the selected tree node's Tag and calls that object to change its data.
' It then reloads the node's children with LoadMediaPlayListsInTreeNode and the list view with
' LoadMediaItemsInListView so the view matches the data. After a delete or restore, the recycle
' bin and parent nodes are refreshed by walking the tree and matching MediaItemID values. Every
' long operation sets the wait cursor and returns the arrow in a Finally block.
Imports System.IO
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic
Imports System.Security.Cryptography

Imports JalnoTra
Imports SYRITRAMessageBox

Imports SYRITRAEncryption.SYRITRACryptography

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Playlists and Clips Privates"

    ''' <summary>
    ''' Deletes a playlist after the user confirms, then refreshes the parent node, reselects it and
    ''' reloads the list view. oNodeParent is Nothing for a top-level node, which skips the parent
    ''' refresh and clears the selection.
    ''' </summary>
    Private Sub DeletePlaylist(ByVal oMPLToDelete As MediaPlayList, ByVal oNodeParent As TreeNode)
        Dim deletePlayListPermanently As Boolean

        Try
            ' Only Shift alone means permanent; Shift held with Ctrl or Alt gives an ordinary
            ' delete, because ModifierKeys must equal Keys.Shift exactly.
            If Control.ModifierKeys = Keys.Shift Then
                deletePlayListPermanently = True
            End If

            If deletePlayListPermanently Then
                If Messagebox.Show("Delete playlist: " & Chr(34) & oMPLToDelete.Name & Chr(34) & " permanently?", "Delete Permanently", Messagebox.MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Messagebox.DialogResult.No Then
                    Exit Sub
                End If
            Else
                If Messagebox.Show("Delete playlist: " & Chr(34) & oMPLToDelete.Name & Chr(34) & "?", "Delete", Messagebox.MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Messagebox.DialogResult.No Then
                    Exit Sub
                End If
            End If

            ' This check runs after the confirmation, so the user may answer Yes and still get the
            ' warning.
            If oMPLToDelete.IsSystemPlaylist = True Then
                Messagebox.Show("Playlist '" & oMPLToDelete.Name & "' can't be deleted.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor

            ' The second argument to Remove is False for a permanent delete and True for an
            ' ordinary one. The Finally block refreshes the recycle bin in both cases.
            If deletePlayListPermanently Then
                DirectCast(oMPLToDelete, MediaItem).ParentObject.MediaItems.Remove(oMPLToDelete, False)
            Else
                DirectCast(oMPLToDelete, MediaItem).ParentObject.MediaItems.Remove(oMPLToDelete, True)
            End If

            ' A failure while refreshing the parent is swallowed here, so the delete still counts
            ' as done and the selection and list view still update.
            Try
                If Not oNodeParent Is Nothing Then
                    Dim oMPL As MediaPlayList
                    oMPL = CType(oNodeParent.Tag, MediaPlayList)
                    oMPL.MediaItems.Refresh()
                    ' Collapse and Expand raise the tree's expand events again, so an open node
                    ' shows children that match the refreshed items.
                    If oNodeParent.IsExpanded Then
                        oNodeParent.Collapse()
                        oNodeParent.Expand()
                    End If
                End If
            Catch ex As Exception
            End Try

            trvPlaylists.SelectedNode = oNodeParent

            LoadMediaItemsInListView(trvPlaylists.SelectedNode, True)
        Catch ex As Exception

            ' The code treats an ErrorCode of 7 in the exception's Data as a permissions failure;
            ' every other error shows its message.
            If ex.Data("ErrorCode") = 7 Then
                Messagebox.Show("You do not have permissions to delete this playlist.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Warning, ex)
            Else
                Messagebox.Show("Error deleting selected playlist." & vbNewLine & vbNewLine & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Warning, ex)
            End If

        Finally
            ' Runs even when the user cancels or the delete fails, so the recycle bin node is
            ' reloaded on every path through the method.
            RefreshRecycleBin()
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    Private Sub trvPlaylists_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles trvPlaylists.KeyDown

        ' The parent node is passed along so DeletePlaylist can refresh and reselect it after the
        ' removal.
        If e.KeyCode = Keys.Delete And trvPlaylists.SelectedNode IsNot Nothing Then

            DeletePlaylist(CType(trvPlaylists.SelectedNode.Tag, MediaPlayList), trvPlaylists.SelectedNode.Parent)

        ElseIf (e.Control And e.KeyCode = Keys.P) Then

            DoShowPropertiesPlaylist()

        End If

    End Sub

    Private Sub cMnuDeletePlaylist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMnuDeletePlaylist.Click
        Try
            ' With no node selected this throws, and the empty Catch hides the error, so the menu
            ' item does nothing.
            DeletePlaylist(CType(trvPlaylists.SelectedNode.Tag, MediaPlayList), trvPlaylists.SelectedNode.Parent)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the recycle bin's items and its tree node after a delete. Errors are swallowed so a
    ''' failed refresh never hides the result of the delete.
    ''' </summary>
    Private Sub RefreshRecycleBin()

        Try
            If nodeRecycleBin IsNot Nothing Then
                Dim oMPL As MediaPlayList
                oMPL = CType(nodeRecycleBin.Tag, MediaPlayList)
                oMPL.MediaItems.Refresh()
                ' A blank placeholder child makes the tree show an expand sign even when the node
                ' has no loaded children.
                If nodeRecycleBin.Nodes.Count = 0 Then
                    nodeRecycleBin.Nodes.Add("")
                End If
                If nodeRecycleBin.IsExpanded Then
                    nodeRecycleBin.Collapse()
                    nodeRecycleBin.Expand()
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Searches the tree depth-first for the playlist whose MediaItemID matches, refreshes it, and
    ''' stops at the first match by returning True. A failed search returns False, and so does an
    ''' exception, because that is the function's default value.
    ''' </summary>
    Private Function RefreshParentPlaylistNode(ByVal restoreMediaItemID As Integer, ByVal oNodeCollection As TreeNodeCollection) As Boolean

        Dim subNode As TreeNode

        Try
            For Each subNode In oNodeCollection

                If subNode.Tag Is Nothing Then Continue For

                Dim oMPL As MediaPlayList = CType(subNode.Tag, MediaPlayList)
                If DirectCast(oMPL, MediaItem).MediaItemID = restoreMediaItemID Then
                    oMPL.MediaItems.Refresh()
                    If subNode.Nodes.Count = 0 Then
                        subNode.Nodes.Add("")
                    End If
                    If subNode.IsExpanded Then
                        subNode.Collapse()
                        subNode.Expand()
                    End If

                    Return True
                End If

                ' Only nodes that already have children are searched, so a playlist below an
                ' unloaded node is not found.
                If subNode.Nodes.Count > 0 Then
                    If RefreshParentPlaylistNode(restoreMediaItemID, subNode.Nodes) Then
                        Return True
                    End If
                End If

            Next

            Return False
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Unlike RefreshParentPlaylistNode, this walks the whole subtree and refreshes every node that
    ''' matches without stopping. It adds no placeholder node, and it ends with False because only a
    ''' recursive call returns True.
    ''' </summary>
    Private Function RefreshPlaylistMediaItems(ByVal restoreMediaItemID As Integer, ByVal oNodeCollection As TreeNodeCollection) As Boolean

        Dim subNode As TreeNode

        Try
            For Each subNode In oNodeCollection

                If subNode.Tag Is Nothing Then Continue For

                Dim oMPL As MediaPlayList = CType(subNode.Tag, MediaPlayList)
                If DirectCast(oMPL, MediaItem).MediaItemID = restoreMediaItemID Then
                    oMPL.MediaItems.Refresh()
                    If subNode.IsExpanded Then
                        subNode.Collapse()
                        subNode.Expand()
                    End If
                End If

                If subNode.Nodes.Count > 0 Then
                    If RefreshPlaylistMediaItems(restoreMediaItemID, subNode.Nodes) Then
                        Return True
                    End If
                End If

            Next

            Return False
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Shows the attributes dialog for the selected playlist and applies the results. Notes are
    ''' always saved, and the node's text and tooltip are updated from the playlist. Heavier reloads
    ''' run only when the dialog reports that permissions or annotation definitions changed.
    ''' </summary>
    Private Sub DoShowPropertiesPlaylist()

        Dim oFrmPlaylist As New frmPlaylistAttributes
        Dim notes As String
        Dim oMPL As MediaPlayList

        Try
            oMPL = CType(trvPlaylists.SelectedNode.Tag, MediaPlayList)
            oFrmPlaylist.MediaPlayList = oMPL
            ShowCursor()
            ' On Cancel nothing is saved and the dialog is disposed before the method exits.
            If oFrmPlaylist.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                oFrmPlaylist.Dispose()
                Exit Sub
            End If

            notes = oFrmPlaylist.Notes
            AddNotes(oMPL, notes)

            If trvPlaylists.SelectedNode.Text <> oMPL.Name Then
                trvPlaylists.SelectedNode.Text = oMPL.Name
            End If

            If trvPlaylists.SelectedNode.ToolTipText <> oMPL.Description Then
                trvPlaylists.SelectedNode.ToolTipText = oMPL.Description
            End If

            ' When permissions change, the items and the permission set are reloaded before the
            ' child nodes and list view are rebuilt. The items each user can see may differ after
            ' the change.
            If oFrmPlaylist.mPermissionsDirty Then
                ' Errors in this reload are swallowed, so the remaining steps still run and the
                ' cursor is reset in Finally.
                Try
                    Me.Cursor = Cursors.WaitCursor
                    oMPL.MediaItems.Refresh()
                    oMPL.Permissions.Load()
                    LoadMediaPlayListsInTreeNode(trvPlaylists.SelectedNode)
                    LoadMediaItemsInListView(trvPlaylists.SelectedNode, True)
                Catch ex As Exception
                Finally
                    Me.Cursor = Cursors.Arrow
                End Try
            End If

            ' A change to annotation definitions only affects the list view's columns, so the tree
            ' is not reloaded.
            If oFrmPlaylist.mUserAnnotationDefinitionsDirty Then
                Try
                    Me.Cursor = Cursors.WaitCursor
                    LoadMediaItemsInListView(trvPlaylists.SelectedNode, True)
                Catch ex As Exception
                Finally
                    Me.Cursor = Cursors.Arrow
                End Try
            End If

            oFrmPlaylist.Dispose()

        Catch ex As Exception
            Messagebox.Show("Error displaying playlist properties. " & vbCrLf & vbCrLf & "Error Details: " & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Warning, ex)
        End Try

    End Sub

    Private Sub cMnuPropertiesPlaylist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMnuPropertiesPlaylist.Click
        DoShowPropertiesPlaylist()
    End Sub

    ''' <summary>
    ''' Fetches the selected playlist's items again, then rebuilds its child nodes and the list view
    ''' from the fresh data.
    ''' </summary>
    Private Sub cMnuRefreshPlaylist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMnuRefreshPlaylist.Click
        Dim oMPL As MediaPlayList

        Try
            Me.Cursor = Cursors.WaitCursor

            oMPL = CType(trvPlaylists.SelectedNode.Tag, MediaPlayList)
            oMPL.MediaItems.Refresh()

            LoadMediaPlayListsInTreeNode(trvPlaylists.SelectedNode)
            LoadMediaItemsInListView(trvPlaylists.SelectedNode, True)
        Catch ex As Exception

            Messagebox.Show("Error refreshing selected playlist.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Warning, ex)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    Private Sub cmnuSortPlaylist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuSortPlaylist.Click
        Dim oMPL As MediaPlayList

        Try
            Me.Cursor = Cursors.WaitCursor

            oMPL = CType(trvPlaylists.SelectedNode.Tag, MediaPlayList)
            ' The child playlists are sorted first, then the items are refreshed so the rebuilt
            ' nodes show the new order.
            oMPL.SortChildPlaylists()
            oMPL.MediaItems.Refresh()

            LoadMediaPlayListsInTreeNode(trvPlaylists.SelectedNode)
            LoadMediaItemsInListView(trvPlaylists.SelectedNode, True)
        Catch ex As Exception

            Messagebox.Show("Error sorting selected playlist." & vbNewLine & vbNewLine & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Warning, ex)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Moves the selected playlist above the previous playlist among its siblings. Other media
    ''' items in between are skipped, so only playlists count when finding the new place.
    ''' </summary>
    Private Sub cMnuMoveUpPlaylist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim MPL As MediaPlayList
        Dim ParentMPL As MediaPlayList
        Dim nodeCurrent As TreeNode
        Dim nodeAfter As TreeNode

        Dim cblnItemEncountered As Boolean
        Dim oItem As MediaItem
        Dim newLoc As MediaItem
        Dim i As Integer

        MPL = DirectCast(trvPlaylists.SelectedNode.Tag, MediaPlayList)
        ParentMPL = MPL.ParentObject

        Try
            nodeCurrent = trvPlaylists.SelectedNode
            ' The clone carries the same Tag and child nodes. It replaces the original node in the
            ' tree after the data move.
            nodeAfter = DirectCast(trvPlaylists.SelectedNode.Clone(), TreeNode)

            newLoc = Nothing
            oItem = Nothing
            cblnItemEncountered = False

            ' Scans from the end toward the start. After the current item is passed, the first
            ' playlist found is the nearest playlist before it. Items are matched by their runtime
            ' type name.
            For i = ParentMPL.MediaItems.Count - 1 To 0 Step -1
                oItem = ParentMPL.MediaItems(i)
                If (oItem.Equals(nodeCurrent.Tag)) Then
                    cblnItemEncountered = True
                ElseIf (cblnItemEncountered = True AndAlso oItem.GetType().ToString() = "JalnoTra.MediaPlayList") Then
                    newLoc = oItem
                    Exit For
                End If
            Next

            ParentMPL.MoveHere(MPL, ParentMPL, newLoc, NewItemLocation.Before)

            ' Clearing the selection first stops the removal of the selected node from moving the
            ' selection to one of its neighbours.
            trvPlaylists.SelectedNode = Nothing

            ' For example, a node at 2 is cloned into 1, which pushes the original to 3; removing
            ' it leaves the clone at 1, before its former previous sibling. A top-level node's
            ' siblings are the tree's own nodes. The first node has no playlist before it, so
            ' MoveHere puts it last and its clone goes at the end.
            Dim siblings As TreeNodeCollection = If(nodeCurrent.Parent Is Nothing, trvPlaylists.Nodes, nodeCurrent.Parent.Nodes)
            siblings.Insert(If(nodeCurrent.Index = 0, siblings.Count, nodeCurrent.Index - 1), nodeAfter)
            siblings.Remove(nodeCurrent)

            ' This refresh is required so the list view will update
            ParentMPL.MediaItems.Refresh()

            trvPlaylists.SelectedNode = nodeAfter

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Mirrors the move-up handler: it scans forward, and after the current item the first playlist
    ''' found becomes the anchor. The playlist is placed after that anchor.
    ''' </summary>
    Private Sub cMnuMoveDownPlaylist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim MPL As MediaPlayList
        Dim ParentMPL As MediaPlayList
        Dim nodeCurrent As TreeNode
        Dim nodeAfter As TreeNode

        Dim cblnItemEncountered As Boolean
        Dim oItem As MediaItem
        Dim newLoc As MediaItem

        MPL = DirectCast(trvPlaylists.SelectedNode.Tag, MediaPlayList)
        ParentMPL = MPL.ParentObject

        Try
            nodeCurrent = trvPlaylists.SelectedNode
            nodeAfter = DirectCast(trvPlaylists.SelectedNode.Clone(), TreeNode)

            newLoc = Nothing
            oItem = Nothing
            cblnItemEncountered = False

            For Each oItem In ParentMPL.MediaItems
                If (oItem.Equals(nodeCurrent.Tag)) Then
                    cblnItemEncountered = True
                ElseIf (cblnItemEncountered = True AndAlso oItem.GetType().ToString() = "JalnoTra.MediaPlayList") Then
                    newLoc = oItem
                    Exit For
                End If
            Next

            ' If no later playlist exists, newLoc stays Nothing and MoveHere is left to choose
            ' where the playlist goes.
            ParentMPL.MoveHere(MPL, ParentMPL, newLoc, NewItemLocation.After)

            trvPlaylists.SelectedNode = Nothing

            ' Index + 2 because the original still holds its slot. For example, a node at 1 with a
            ' sibling at 2 is cloned into 3; removing the original leaves the clone at 2. The last
            ' node's clone goes at the end, so it stays last.
            Dim siblings As TreeNodeCollection = If(nodeCurrent.Parent Is Nothing, trvPlaylists.Nodes, nodeCurrent.Parent.Nodes)
            siblings.Insert(Math.Min(nodeCurrent.Index + 2, siblings.Count), nodeAfter)
            siblings.Remove(nodeCurrent)

            ' This refresh is required so the list view will update
            ParentMPL.MediaItems.Refresh()

            trvPlaylists.SelectedNode = nodeAfter

        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Import Export"

    ''' <summary>
    ''' Asks for a file name, defaulting to the playlist's name with an .xml extension, then writes
    ''' the playlist with ExportToXML. Dialog errors and export errors are caught in separate blocks
    ''' so each has its own message.
    ''' </summary>
    Private Sub cMnuExportPlaylist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMnuExportPlaylist.Click
        Dim fileName As String = ""
        Dim oMPL As MediaPlayList

        oMPL = CType(trvPlaylists.SelectedNode.Tag, MediaPlayList)

        Try
            Dim saveFile As SaveFileDialog = SaveFileDialog1
            With saveFile
                .Title = "Save Playlist As"
                .Filter = "XML (*.xml)|*.xml"
                .FileName = oMPL.Name & ".xml"

                ShowCursor()
                If (.ShowDialog(Me) = Global.System.Windows.Forms.DialogResult.OK) Then
                    fileName = .FileName
                Else
                    ' A cancelled dialog exits before the wait cursor is set, so no cursor needs
                    ' resetting.
                    Exit Sub
                End If
            End With

        Catch ex As Exception
            Messagebox.Show("Error opening Save File Dialog." & vbLf & vbLf & "Error Details:" & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Error, ex)
            Exit Sub
        End Try

        Try
            Me.Cursor = Cursors.WaitCursor
            oMPL.ExportToXML(fileName)
        Catch ex As Exception
            Messagebox.Show("An error occurred when exporting the Playlist XML file" & vbNewLine & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Error, ex)

        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Imports an XML file into the selected playlist using CreateFromXML, then reloads that node's
    ''' child playlists.
    ''' </summary>
    Private Sub cMnuImportPlaylistXML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMnuImportPlaylistXML.Click
        Dim fileName As String = ""
        Dim oMPL As MediaPlayList

        Try
            Dim openFile As OpenFileDialog = OpenFileDialog1
            With openFile
                ' Clearing FileName stops the dialog from offering the last chosen file again.
                .FileName = ""
                .Title = "Select the playlist file to import"
                .Multiselect = False
                .Filter = "XML (*.xml)|*.xml"
                ShowCursor()

                If (.ShowDialog(Me) = Global.System.Windows.Forms.DialogResult.OK) Then
                    fileName = .FileName
                Else
                    Return
                End If
            End With

        Catch ex As Exception
            Messagebox.Show("Error opening Windows Folder Browser Dialog." & vbLf & vbLf & "Error Details:" & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Error, ex)
            Return
        End Try

        Try
            Me.Cursor = Cursors.WaitCursor

            ' Read in the playlist file and create a playlist with attributes and content
            oMPL = CType(trvPlaylists.SelectedNode.Tag, MediaPlayList)
            oMPL.CreateFromXML(fileName)

        Catch ex As Exception
            Messagebox.Show("An error occurred when importing the Playlist XML file" & vbNewLine & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Error, ex)

        Finally
            Me.Cursor = Cursors.Arrow
        End Try
        ' Outside the Try, so the node is reloaded even after a failed import and shows any
        ' partial result; it will throw if no node is selected.
        LoadMediaPlayListsInTreeNode(trvPlaylists.SelectedNode)
    End Sub

#End Region

End Class
