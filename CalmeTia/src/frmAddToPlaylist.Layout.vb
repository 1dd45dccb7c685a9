Imports Telerik.WinControls.UI
Imports JalnoTra

Partial Class frmAddToPlaylist

    ''' <summary>
    ''' The playlist tree with its New/Refresh menu, and OK and Cancel.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim pnlButtons As New Panel()
        pnlButtons.Dock = DockStyle.Bottom
        pnlButtons.Height = 40
        Me.cMnuPlaylist = New System.Windows.Forms.ContextMenuStrip()
        Me.cMnuNewPlaylist = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMnuRefreshPlaylist = New System.Windows.Forms.ToolStripMenuItem()
        Me.trvPlayLists = New Telerik.WinControls.UI.RadTreeView()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()

        'cMnuPlaylist
        'cMnuNewPlaylist
        Me.cMnuNewPlaylist.Name = "cMnuNewPlaylist"
        Me.cMnuNewPlaylist.Text = "New Playlist..."
        'cMnuRefreshPlaylist
        Me.cMnuRefreshPlaylist.Name = "cMnuRefreshPlaylist"
        Me.cMnuRefreshPlaylist.Text = "Refresh"
        'trvPlayLists
        Me.trvPlayLists.Name = "trvPlayLists"
        Me.trvPlayLists.Dock = DockStyle.Fill
        Me.trvPlayLists.ContextMenuStrip = Me.cMnuPlaylist
        'btnCancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.Location = New Point(241, 8)
        Me.btnCancel.Size = New Size(75, 26)
        'btnOK
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Text = "OK"
        Me.btnOK.Location = New Point(160, 8)
        Me.btnOK.Size = New Size(75, 26)

        Me.Controls.Add(Me.trvPlayLists)
        Me.Controls.Add(pnlButtons)
        pnlButtons.Controls.Add(Me.btnOK)
        pnlButtons.Controls.Add(Me.btnCancel)
        Me.cMnuPlaylist.Items.Add(Me.cMnuNewPlaylist)
        Me.cMnuPlaylist.Items.Add(Me.cMnuRefreshPlaylist)
        Me.ClientSize = New Size(324, 420)
        Me.Name = "frmAddToPlaylist"
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ShowInTaskbar = False
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
    End Sub

    ''' <summary>
    ''' The top-level playlists of the playlist database, each with an empty child so that it can
    ''' be expanded (its children load on expand).
    ''' </summary>
    Private Function LoadPlaylistNodes() As RadTreeNodeCollection
        ' A detached root node only gathers the new nodes. Its Nodes collection is returned, and
        ' the root itself is not.
        Dim root As New RadTreeNode()
        For Each oMediaItem As MediaItem In gMPLManager.Root.MediaItems
            ' Items that are not playlists are skipped, so only playlists appear at the top level.
            If TypeOf oMediaItem Is MediaPlayList Then
                Dim oMediaPlayList As MediaPlayList = CType(oMediaItem, MediaPlayList)
                Dim node As New RadTreeNode() With {.Text = oMediaPlayList.Name, .Tag = oMediaPlayList, .ToolTipText = oMediaPlayList.Description}
                root.Nodes.Add(node)
                ' A playlist without children gets no placeholder and so has nothing to expand.
                If oMediaPlayList.HasChildren Then node.Nodes.Add("")
            End If
        Next
        ' When the playlist database root holds no playlists, the returned collection is empty.
        Return root.Nodes
    End Function

End Class
