' Lets the user pick one playlist from a nested playlist hierarchy in a modal dialog. The
' constructor fills the tree from the given root and stores each playlist object in its node's
' Tag. The OK handler reads that Tag back into SelectedPlaylist and closes with OK, while Cancel
' leaves SelectedPlaylist unset.
Option Explicit On
Option Infer Off

Imports Telerik.WinControls

Public Class frmOfflinePlaylistSelector

    ''' <summary>
    ''' Only the OK handler assigns this, so it stays Nothing after Cancel.
    ''' </summary>
    Private mSelectedPlaylist As JalnoTra.MediaPlayListMemory

    Friend Property SelectedPlaylist As JalnoTra.MediaPlayListMemory
        Get
            Return mSelectedPlaylist
        End Get
        Private Set(value As JalnoTra.MediaPlayListMemory)
            mSelectedPlaylist = value
        End Set
    End Property

    Friend Sub New(mediaPlaylist As JalnoTra.MediaPlayListMemory)

        InitializeComponent()

        LoadTreeViewFromMediaPlaylist(mediaPlaylist)

    End Sub

    Private Sub LoadTreeViewFromMediaPlaylist(mediaPlaylist As JalnoTra.MediaPlayListMemory)

        trvPlaylists.Nodes.Clear()

        ' A Nothing playlist leaves the tree empty, so OK can then only show the warning.
        If mediaPlaylist IsNot Nothing Then

            Dim playlistNode As New TreeNode(mediaPlaylist.Name)
            playlistNode.Tag = mediaPlaylist

            trvPlaylists.Nodes.Add(playlistNode)

            AddTreeViewChildNodes(playlistNode.Nodes, mediaPlaylist)

        End If

    End Sub

    Private Sub AddTreeViewChildNodes(parentNodes As TreeNodeCollection, mediaPlaylist As JalnoTra.MediaPlayListMemory)

        For Each childObject As Object In mediaPlaylist.MediaItemsMemory

            ' This is an exact type match, so non-playlist items and any subclass of the playlist
            ' type get no node, and their contents are not searched.
            If childObject.GetType Is GetType(JalnoTra.MediaPlayListMemory) Then

                Dim playlistNode As TreeNode = parentNodes.Add(childObject.Name)
                playlistNode.Tag = childObject

                AddTreeViewChildNodes(playlistNode.Nodes, DirectCast(childObject, JalnoTra.MediaPlayListMemory))

            End If

        Next

    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

        Me.DialogResult = DialogResult.Cancel

    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        ' Without a selection the Tag read below would fail, so the dialog stays open instead.
        If trvPlaylists.SelectedNode Is Nothing Then

            RadMessageBox.Show("Select the target playlist and try again.",
                               gAppName,
                               MessageBoxButtons.OK,
                               RadMessageIcon.Exclamation)

            Exit Sub
        End If

        ' Every node's Tag holds a playlist, so the cast holds for whichever node is selected.
        Me.SelectedPlaylist = DirectCast(trvPlaylists.SelectedNode.Tag, JalnoTra.MediaPlayListMemory)
        Me.DialogResult = DialogResult.OK

    End Sub


End Class
