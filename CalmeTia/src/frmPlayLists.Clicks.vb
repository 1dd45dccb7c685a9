' Handles mouse, keyboard and menu events for the playlist tree and the media item list on
' frmPlayLists. Most handlers only pass the request on to form methods such as DeletePlaylist,
' PlayPlaylist or ExportPlaylist. The tree's right-click handler selects the clicked node before
' it opens a menu, so menu handlers that read trvPlayLists.SelectedNode act on that node. On the
' item list, double-clicking a cell lays a TextBox, with a black shadow Panel held in the
' shadowPanel field, over the cell for editing. Right-clicking an item shows a menu whose Restore
' and Duplicate entries depend on whether the item has a deleted date or an original parent path.
Imports System.ComponentModel
Imports System.Windows.Forms.ListView
Imports SYRITRAEncryption
Imports JalnoTra
Imports System.Drawing.Printing
Imports System.Net.Sockets
Imports Telerik.WinControls
Imports Telerik.WinControls.Data
Imports Telerik.WinControls.UI
Imports CalmeTia.TelerikHelpers
Partial Public Class frmPlayLists
    Inherits VisionDialogFormBase
    Implements CalmeTia.Models.ISubscriber

#Region "Playlist"

    ''' <summary>
    ''' Only the right button is handled. A MediaPlayList node, or empty space with no node, opens
    ''' cmnuPlaylist. Any other node opens cmnuCloudPlaylist, except oNodeCloudRoot, which opens no
    ''' menu. Any exception is swallowed and no menu appears.
    ''' </summary>
    Private Sub trvPlayLists_NodeMouseClick(sender As Object, e As Telerik.WinControls.UI.RadTreeViewMouseEventArgs) Handles trvPlayLists.NodeMouseClick
        Try
            Select Case e.OriginalEventArgs.Button
                Case Windows.Forms.MouseButtons.Right
                    ' sender is late-bound here and resolves to the tree at run time. Selecting
                    ' the node under the cursor first means the menu commands act on the node that
                    ' was right-clicked, not on the previous selection.
                    Dim oNode As RadTreeNode = sender.GetNodeAt(New Point(e.OriginalEventArgs.X, e.OriginalEventArgs.Y))
                    Me.trvPlayLists.SelectedNode = oNode
                    If Not (e.Node Is Nothing) Then
                        ' The test compares the exact run-time type name, so an instance of a
                        ' class derived from MediaPlayList fails it and is treated like a cloud
                        ' node.
                        If e.Node.Tag.GetType().ToString() <> "JalnoTra.MediaPlayList" Then
                            If Not e.Node.Equals(oNodeCloudRoot) Then cmnuCloudPlaylist.Show(sender.PointToScreen(New Point(e.OriginalEventArgs.X, e.OriginalEventArgs.Y)))
                        Else
                            cmnuPlaylist.Show(sender.PointToScreen(New Point(e.OriginalEventArgs.X, e.OriginalEventArgs.Y)))
                        End If
                    Else
                        cmnuPlaylist.Show(sender.PointToScreen(New Point(e.OriginalEventArgs.X, e.OriginalEventArgs.Y)))
                    End If
            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Delete sends the selected node's Tag and parent to DeletePlaylist. Unlike the menu command,
    ''' the Tag is passed without a cast and the parent is not reloaded here afterwards. Ctrl+P
    ''' opens the playlist properties.
    ''' </summary>
    Private Sub trvPlayLists_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles trvPlayLists.KeyDown
        If e.KeyCode = Keys.Delete Then
            If trvPlayLists.SelectedNode IsNot Nothing Then
                DeletePlaylist(trvPlayLists.SelectedNode.Tag, trvPlayLists.SelectedNode.Parent)
            End If
        ElseIf e.Control And e.KeyCode = Keys.P Then
            ShowPropertiesPlaylist()
        End If
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only when attached with AddHandler. It repaints the item
    ''' list.
    ''' </summary>
    Private Sub lvwPlaylistItems_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        rlvwPlaylistItems.Refresh()
    End Sub


    Private Sub cMnuNewPlaylist_Click(sender As Object, e As System.EventArgs) Handles cMnuNewPlaylist.Click
        CreateNewPlaylist()
    End Sub

    ''' <summary>
    ''' The implicit conversion of Tag fails when no node is selected or the node holds something
    ''' other than a MediaPlayList. Either case is reported by the message box below.
    ''' </summary>
    Private Sub cMnuPlayPlaylist_Click(sender As Object, e As EventArgs) Handles cMnuPlayPlaylist.Click
        Try
            Dim oPlayList As MediaPlayList = trvPlayLists.SelectedNode.Tag
            PlayPlaylist(oPlayList, -1, VideoSource.None, False)
        Catch ex As Exception
            RadMessageBox.Show("Error playing selected playlist.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
        End Try
    End Sub
    Private Sub cMnuRestorePlaylist_Click(sender As Object, e As EventArgs) Handles cMnuRestorePlaylist.Click
        RestorePlaylist()
    End Sub
    ''' <summary>
    ''' TryCast skips nodes whose Tag is not a MediaPlayList. The parent is read before deleting so
    ''' the reload targets the folder that held the playlist. The reload happens only when
    ''' DeletePlaylist returns True.
    ''' </summary>
    Private Sub cMnuDeletePlaylist_Click(sender As Object, e As EventArgs) Handles cMnuDeletePlaylist.Click
        If trvPlayLists.SelectedNode IsNot Nothing Then
            Dim oPlaylist As MediaPlayList
            oPlaylist = TryCast(trvPlayLists.SelectedNode.Tag, MediaPlayList)
            If oPlaylist IsNot Nothing Then
                Dim oTreeNodeParent As RadTreeNode = trvPlayLists.SelectedNode.Parent
                If DeletePlaylist(oPlaylist, oTreeNodeParent) Then
                    LoadMediaPlayListsInTreeNode(oTreeNodeParent)
                End If

            End If
        End If
    End Sub
    Private Sub cMnuEmptyRecycleBin_Click(sender As Object, e As EventArgs) Handles cMnuEmptyRecycleBin.Click
        EmptyRecycleBin()
    End Sub

    ''' <summary>
    ''' The remaining menu handlers in this region pass the command on without arguments.
    ''' </summary>
    Private Sub cMnuSendToPlaylist_Click(sender As System.Object, e As System.EventArgs) Handles cMnuSendToPlaylist.Click
        SendPlaylist()
    End Sub

    Private Sub cmnuSortPlaylist_Click(sender As System.Object, e As System.EventArgs) Handles cmnuSortPlaylist.Click
        SortChildPlaylists()
    End Sub

    Private Sub cMnuExportPlaylist_Click(sender As System.Object, e As System.EventArgs) Handles cMnuExportPlaylist.Click
        ExportPlaylist()
    End Sub

    Private Sub cMnuExportPlaylistPP_Click(sender As System.Object, e As System.EventArgs) Handles cMnuExportPlaylistPP.Click
        ExportPlaylistToPowerPoint()
    End Sub

    Private Sub cMnuExtractPlaylistVideoNewPlaylist_Click(sender As System.Object, e As System.EventArgs) Handles cMnuExtractPlaylistVideo.Click
        ExtractVideoClipsNewPlaylist()
    End Sub

    Private Sub cMnuTakeOfflinePlaylist_Click(sender As System.Object, e As System.EventArgs) Handles cMnuTakeOfflinePlaylist.Click
        TakePlaylistOffline()
    End Sub

    Private Sub cMnuImportPlaylistXML_Click(sender As System.Object, e As System.EventArgs) Handles cMnuImportPlaylistXML.Click
        ImportXmlPlaylist()
    End Sub

    Private Sub cMnuImportPlaylistTXT_Click(sender As System.Object, e As System.EventArgs) Handles cMnuImportPlaylistTXT.Click
        ImportTxtPlaylist()
    End Sub
#End Region

#Region "Media List"
    ''' <summary>
    ''' Only detail cells get a tooltip, and it shows the full cell text, which is useful when a
    ''' narrow column cuts the text off.
    ''' </summary>
    Private Sub rlvwPlaylistItems_ToolTipTextNeeded(sender As Object, e As Telerik.WinControls.ToolTipTextNeededEventArgs) Handles rlvwPlaylistItems.ToolTipTextNeeded
        Dim cell As Telerik.WinControls.UI.DetailListViewCellElement = TryCast(sender, Telerik.WinControls.UI.DetailListViewCellElement)
        If cell IsNot Nothing Then
            e.ToolTipText = cell.Text
        End If
    End Sub

    Private Sub cMnuPrintPlaylist_Click(sender As Object, e As System.EventArgs) Handles cMnuPrintPlaylist.Click
        PrintPlaylist()
    End Sub

    Private Sub cMnuPropertiesPlaylist_Click(sender As System.Object, e As System.EventArgs) Handles cMnuPropertiesPlaylist.Click
        ShowPropertiesPlaylist()
    End Sub


    ''' <summary>
    ''' Formatting runs again each time a visual item is reused or redrawn. Removing the handlers
    ''' before adding them keeps one subscription per event on each visual item. RemoveHandler does
    ''' nothing when the handler is not attached.
    ''' </summary>
    Private Sub rlvwPlaylistItems_VisualItemFormatting(sender As Object, e As Telerik.WinControls.UI.ListViewVisualItemEventArgs) Handles rlvwPlaylistItems.VisualItemFormatting
        RemoveHandler e.VisualItem.MouseEnter, AddressOf rlvwPlaylistItems_VisualItemMouseEnter
        RemoveHandler e.VisualItem.MouseLeave, AddressOf rlvwPlaylistItems_VisualItemMouseLeave
        AddHandler e.VisualItem.MouseEnter, AddressOf rlvwPlaylistItems_VisualItemMouseEnter
        AddHandler e.VisualItem.MouseLeave, AddressOf rlvwPlaylistItems_VisualItemMouseLeave
    End Sub

    ''' <summary>
    ''' The hover color is set as a local value, and the solid gradient style keeps a themed
    ''' gradient from hiding it.
    ''' </summary>
    Private Sub rlvwPlaylistItems_VisualItemMouseEnter(sender As Object, e As EventArgs)
        Dim visualItem As DetailListViewVisualItem = TryCast(sender, DetailListViewVisualItem)
        If visualItem IsNot Nothing Then
            visualItem.BackColor = HoverItemBackColor
            visualItem.GradientStyle = GradientStyles.Solid
        End If
    End Sub

    ''' <summary>
    ''' ValueResetFlags.Local clears only values set in code, so the theme or style value takes
    ''' effect again rather than a fixed color.
    ''' </summary>
    Private Sub rlvwPlaylistItems_VisualItemMouseLeave(sender As Object, e As EventArgs)
        Dim visualItem As DetailListViewVisualItem = TryCast(sender, DetailListViewVisualItem)
        If visualItem IsNot Nothing Then
            ' Leaving the item restores the original BackColor and gradient style.
            visualItem.ResetValue(LightVisualElement.BackColorProperty, ValueResetFlags.Local)
            visualItem.ResetValue(LightVisualElement.GradientStyleProperty, ValueResetFlags.Local)
        End If
    End Sub

    ''' <summary>
    ''' Left double-click opens an in-place editor over the clicked cell. Index 4 gets a single-line
    ''' box sized to the cell. Index 5 gets a multi-line box. Any column from index 6 on gets a
    ''' multi-line annotation box named "txt" plus the column name. Each editor is given its own
    ''' LostFocus and KeyDown handlers. Any exception ends the edit silently.
    ''' </summary>
    Private Sub rlvwPlaylistItems_ItemMouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles rlvwPlaylistItems.MouseDoubleClick
        Dim txt As System.Windows.Forms.TextBox = Nothing
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                Dim dataCellElement As DetailListViewDataCellElement = TryCast(rlvwPlaylistItems.ElementTree.GetElementAtPoint(e.Location), DetailListViewDataCellElement)
                ' marginx is the width of the multi-line editors and marginy both their extra
                ' height and the free space needed below a cell.
                Dim marginx As Short = 500
                Dim marginy As Short = 100
                'Check if there are selected items
                If rlvwPlaylistItems.SelectedItems.Count = 0 Then
                    Exit Sub
                End If
                Dim listViewItem As Telerik.WinControls.UI.ListViewDataItem = dataCellElement.Row
                If listViewItem IsNot Nothing Then
                    rlvwPlaylistItems.Refresh()
                    ' The item name editor covers exactly the cell, so its text lines up with the
                    ' text it replaces.
                    If listViewItem.SubItems(4).Bounds.Contains(e.Location) = True Then
                        listViewItem.EnsureVisible(4)
                        txt = New System.Windows.Forms.TextBox()
                        txt.Name = "MediaItemName"
                        txt.Text = listViewItem.SubItems(4).ToString
                        txt.Bounds = listViewItem.SubItems(4).Bounds
                        If gOldUI = True Then
                            txt.BackColor = SystemColors.Window
                            txt.ForeColor = Color.Black
                        Else
                            txt.BackColor = Color.DimGray
                            txt.ForeColor = Color.White
                        End If
                        txt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle

                        ' The shadow is the editor's size, offset 5 pixels right and down, and
                        ' drawn in solid black behind the box.
                        shadowPanel = New Panel()
                        shadowPanel.Size = txt.Size
                        shadowPanel.BackColor = Color.Black
                        shadowPanel.Location = txt.Location + New Point(5, 5)
                        shadowPanel.Visible = False


                        ' The editor stays hidden while both controls are added. The shadow is
                        ' added first and the box is then brought to the front, so the shadow
                        ' shows only at its offset edge.
                        txt.Visible = False
                        rlvwPlaylistItems.Controls.Add(shadowPanel)
                        rlvwPlaylistItems.Controls.Add(txt)
                        txt.Visible = True
                        txt.BringToFront()
                        shadowPanel.Visible = True
                        ' The caret goes to the end of the existing text with nothing selected, so
                        ' typing appends rather than replacing.
                        txt.SelectionStart = txt.TextLength
                        txt.SelectionLength = 0
                        txt.Focus()
                        AddHandler txt.LostFocus, AddressOf MediaItemName_LostFocus
                        AddHandler txt.KeyDown, AddressOf MediaItemName_KeyDown
                    ElseIf listViewItem.SubItems(5).Bounds.Contains(e.Location) = True Then
                        listViewItem.EnsureVisible(5)
                        txt = New System.Windows.Forms.TextBox()
                        txt.Name = "MediaItemDescription"
                        txt.Text = listViewItem.SubItems(5).ToString
                        txt.Multiline = True
                        txt.Width = marginx
                        ' Adding to the TextBox's default height leaves room for several lines.
                        ' The box is 500 pixels wide however narrow the column is.
                        txt.Height += marginy
                        If gOldUI = True Then
                            txt.BackColor = SystemColors.Window
                            txt.ForeColor = Color.Black
                        Else
                            txt.BackColor = Color.DimGray
                            txt.ForeColor = Color.White
                        End If
                        txt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle

                        ' The editor opens downward when more than 100 pixels lie between the cell
                        ' top and 30 pixels above the list bottom. Otherwise it moves up so its
                        ' bottom meets the cell bottom. Example: with list height 400 and cell Y
                        ' 300, 400 - 30 - 300 = 70, so it moves up. A 120-high box over a 24-high
                        ' cell then moves up 96.
                        If ((rlvwPlaylistItems.Height - 30) - listViewItem.SubItems(5).Bounds.Location.Y) > marginy Then
                            txt.Location = listViewItem.SubItems(5).Bounds.Location
                        Else
                            txt.Location = listViewItem.SubItems(5).Bounds.Location - New System.Drawing.Point(0, (txt.Height - listViewItem.SubItems(5).Bounds.Height))
                        End If

                        shadowPanel = New Panel()
                        shadowPanel.Size = txt.Size
                        shadowPanel.BackColor = Color.Black
                        shadowPanel.Location = txt.Location + New Point(5, 5)
                        shadowPanel.Visible = False


                        txt.Visible = False
                        rlvwPlaylistItems.Controls.Add(shadowPanel)
                        rlvwPlaylistItems.Controls.Add(txt)
                        txt.Visible = True
                        txt.BringToFront()
                        shadowPanel.Visible = True
                        txt.SelectionStart = txt.TextLength
                        txt.SelectionLength = 0
                        txt.Focus()
                        AddHandler txt.LostFocus, AddressOf MediaItemDescription_LostFocus
                        AddHandler txt.KeyDown, AddressOf MediaItemDescription_KeyDown
                    Else
                        ' Only the first column whose bounds hold the click is used, and Exit For
                        ' stops the search there.
                        For i As Integer = 6 To rlvwPlaylistItems.Columns.Count - 1
                            If listViewItem.SubItems(i).Bounds.Contains(e.Location) = True Then
                                ' The deleted date and original parent path columns open no
                                ' editor.
                                If rlvwPlaylistItems.Columns(i).Name = "colDeletedDate" Or rlvwPlaylistItems.Columns(i).Name = "colOriginalParentPath" Then Exit Sub
                                txt = New System.Windows.Forms.TextBox()
                                txt.Name = "txt" & rlvwPlaylistItems.Columns(i).Name
                                txt.Text = listViewItem.SubItems(i).ToString
                                txt.Multiline = True
                                txt.Width = marginx
                                txt.Height += marginy
                                If gOldUI = True Then
                                    txt.BackColor = SystemColors.Window
                                    txt.ForeColor = Color.Black
                                Else
                                    txt.BackColor = Color.DimGray
                                    txt.ForeColor = Color.White
                                End If
                                txt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle

                                rlvwPlaylistItems.SelectedItem = listViewItem
                                ' When less than 500 pixels remain from the cell's left edge to 30
                                ' pixels inside the right border, the column is widened to 500.
                                ' Example: width 800 and cell X 400 give 370, so it widens.
                                If ((rlvwPlaylistItems.Width - 30) - listViewItem.SubItems(i).Bounds.Location.X) < marginx Then
                                    rlvwPlaylistItems.Columns(i).Width = marginx
                                End If
                                rlvwPlaylistItems.SelectedItem = listViewItem
                                If ((rlvwPlaylistItems.Height - 30) - listViewItem.SubItems(i).Bounds.Location.Y) > marginy Then
                                    txt.Location = listViewItem.SubItems(i).Bounds.Location
                                Else
                                    txt.Location = listViewItem.SubItems(i).Bounds.Location - New System.Drawing.Point(0, (txt.Height - listViewItem.SubItems(i).Bounds.Height))
                                End If

                                shadowPanel = New Panel()
                                shadowPanel.Size = txt.Size
                                shadowPanel.BackColor = Color.Black
                                shadowPanel.Location = txt.Location + New Point(5, 5)
                                shadowPanel.Visible = False

                                txt.Visible = False
                                rlvwPlaylistItems.Controls.Add(shadowPanel)
                                rlvwPlaylistItems.Controls.Add(txt)
                                txt.Visible = True
                                txt.BringToFront()
                                shadowPanel.Visible = True
                                txt.SelectionStart = txt.TextLength
                                txt.SelectionLength = 0
                                txt.Focus()
                                AddHandler txt.LostFocus, AddressOf txtAnnotation_LostFocus
                                AddHandler txt.KeyDown, AddressOf txtAnnotation_KeyDown
                                Exit For
                            End If
                        Next
                    End If
                    ' The virtual keyboard is offered only when an editor was actually created and
                    ' the device is in tablet mode with that keyboard type.
                    If Not txt Is Nothing Then
                        If gTabletMode AndAlso GetKeyboardType() = 1 Then
                            ShowVirtualKeyboard()
                        End If
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Selection changes need no action here.
    ''' </summary>
    Private Sub rlvwPlaylistItems_SelectedIndexChanged_1(sender As System.Object, e As System.EventArgs) Handles rlvwPlaylistItems.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' A right click on a data row selects that row and shows the item menu. A right click on a
    ''' row-less cell hides the menu. A right click anywhere else leaves it unchanged. Any other
    ''' button hides it.
    ''' </summary>
    Private Sub rlvwPlaylistItems_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles rlvwPlaylistItems.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then

            Dim cellElement As DetailListViewDataCellElement = TryCast(rlvwPlaylistItems.ElementTree.GetElementAtPoint(e.Location), DetailListViewDataCellElement)
            If cellElement IsNot Nothing Then
                Dim listViewItem As ListViewDataItem = cellElement.Row
                If listViewItem IsNot Nothing Then
                    Dim oItem As MediaItem = listViewItem.Tag
                    rlvwPlaylistItems.SelectedItem = listViewItem
                    Try
                        ' An item with a non-empty original parent path or deleted date counts as
                        ' deleted: Restore and its separator appear and Duplicate is hidden. In
                        ' VB, a Nothing path compares equal to "". Or evaluates both sides. If the
                        ' check throws, the menu keeps its previous entries and still opens.
                        If Not oItem.OriginalParentPath = "" Or GetDeletedDate(oItem) <> "" Then
                            cmnuRestoreMediaItem.Visible = True
                            cmnuRestoreMediaItemSeparator.Visible = True
                            mnuDuplicateMediaItem.Visible = False
                        Else
                            cmnuRestoreMediaItem.Visible = False
                            cmnuRestoreMediaItemSeparator.Visible = False
                            mnuDuplicateMediaItem.Visible = True
                        End If
                    Catch ex As Exception

                    End Try

                    cMnuDelMediaItem.Show(rlvwPlaylistItems.PointToScreen(e.Location))
                Else
                    cMnuDelMediaItem.Hide()
                End If
            End If
        Else
            cMnuDelMediaItem.Hide()
        End If
    End Sub


#End Region

End Class
