' Shows a tree of playlists so the user can pick one as the target, then hands the chosen node
' back through mTargetNode when the dialog closes with OK. On load, LoadData fills the tree from
' the collection given to Init, or from LoadPlaylistNodes when Init was not called. It then
' reopens the path to the playlist picked last time, found through gLastAddedToPlaylist. Child
' playlists are filled in lazily whenever a node is expanded. The right-click menu can create or
' refresh child playlists under the selected node and sets mPlaylistsDirty so the caller can
' react. Every selection the user makes is saved as the new last-used playlist.
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports JalnoTra

Public Class frmAddToPlaylist

    Friend mInitTreeNodes As TreeNodeCollection
    Dim radTreeNodes As RadTreeNodeCollection
    ''' <summary>
    ''' The dialog's result. It is cleared on load and on Cancel, and set only by OK when a node is
    ''' selected.
    ''' </summary>
    Friend mTargetNode As RadTreeNode = Nothing
    Friend mTitle As String
    ''' <summary>
    ''' Set after a child playlist is created or refreshed, so the owner of the dialog can tell that
    ''' the playlist data changed.
    ''' </summary>
    Friend mPlaylistsDirty As Boolean = False
    ''' <summary>
    ''' True while LoadData rebuilds the tree, so the selection it makes itself is not saved as the
    ''' user's choice.
    ''' </summary>
    Dim mLoading As Boolean = False
    Public Sub New(ByVal title As String)

        ' This call is required by the designer.
        InitializeComponent()
        ' The window caption comes from the constructor argument.
        Me.Text = title
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub Init(ByVal nodes As RadTreeNodeCollection)
        ' Must be called before the form loads to take effect; otherwise LoadData builds its own
        ' nodes.
        radTreeNodes = nodes
    End Sub

    Private Sub frmAddToPlaylist_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' Gives the tree keyboard focus each time the dialog is activated.
        trvPlayLists.Focus()
    End Sub

    Private Sub ResetExceptionState(ByVal control As Control)
        Dim args As Object()
        args = New Object(1) {}
        args(0) = 1048576 * 4
        args(1) = False
        ' Calls Control's non-public SetState method through reflection on the given control,
        ' passing the computed flag value and False.
        GetType(Control).InvokeMember("SetState", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.InvokeMethod, Nothing, control, args)
    End Sub


    Private Sub frmAddToPlaylist_Load(sender As Object, e As EventArgs) Handles Me.Load
        LoadData()
    End Sub

    Private Sub LoadData()
        Try
            mLoading = True
            ' Clearing first makes repeated loads rebuild the tree rather than add to it.
            trvPlayLists.Nodes.Clear()

            If radTreeNodes Is Nothing Then
                radTreeNodes = LoadPlaylistNodes()
            End If
            If Not radTreeNodes Is Nothing AndAlso radTreeNodes.Count > 0 Then
                For Each oMPLNode As RadTreeNode In radTreeNodes
                    ' The two cloud playlist roots, connecting or not, are left out of the picker;
                    ' every other top-level node is added as a clone.
                    If oMPLNode.Text <> "Cloud Playlists" And oMPLNode.Text <> "Cloud Playlists (Connecting...)" Then
                        trvPlayLists.Nodes.Add(oMPLNode.Clone())
                    End If
                Next
            End If
            mTargetNode = Nothing

            ' Runs while mLoading is still True, so the selection it sets does not trigger a
            ' config write in trvPlaylists_AfterSelect.
            SelectedPreviousPlaylist()

            mLoading = False
            ResetExceptionState(trvPlayLists)
            trvPlayLists.Invalidate()
            Application.DoEvents()

        Catch ex As Exception
            ' The message appears only if the failure happened before mLoading was reset; errors
            ' in the later redraw steps are swallowed.
            If mLoading Then
                mLoading = False
                RadMessageBox.Show("Error loading playlists." + vbCrLf + vbCrLf + ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Re-expands the tree down to the playlist stored in gLastAddedToPlaylist and selects it. It
    ''' does nothing when that value is -1 or the playlist cannot be fetched.
    ''' </summary>
    Private Sub SelectedPreviousPlaylist()
        Dim mpl As MediaPlayList = Nothing
        Dim plItem As MediaPlayList = Nothing
        Dim parentsList As New ArrayList

        Dim nodes As RadTreeNodeCollection
        Dim id As Int32?

        Try

            If gLastAddedToPlaylist = -1 Then
                Exit Sub
            End If

            Try
                mpl = gMPLManager.GetMediaPlaylist(gLastAddedToPlaylist)
            Catch ex As Exception
                Exit Sub
            End Try

            id = mpl.ParentID
            ' Climbs ParentID links until one is 0, inserting each ancestor at the front, so the
            ' list ends up root-first. For example, playlist 7 with parent 5, whose parent 2 has
            ' ParentID 0, gives [2, 5].
            If id.Value <> 0 Then
                'If there is a parent work our way up the tree till ParentID = 0
                plItem = gMPLManager.GetMediaPlaylist(mpl.ParentID.Value)
                parentsList.Insert(0, plItem)
                While Not plItem Is Nothing
                    id = plItem.ParentID
                    If id.Value = 0 Then
                        Exit While
                    End If
                    plItem = gMPLManager.GetMediaPlaylist(plItem.ParentID.Value)
                    parentsList.Insert(0, plItem)
                End While
            End If

            'Now we have a list of playlists. The first playlist will be a top level play list.
            nodes = trvPlayLists.Nodes
            For Each plItem In parentsList
                For Each node As RadTreeNode In nodes
                    If DirectCast(node.Tag, MediaPlayList).MediaItemID = plItem.MediaItemID Then
                        ' Expanding fires trvPlaylists_AfterExpand, which rebuilds this node's
                        ' children. This must happen before node.Nodes is searched at the next
                        ' level.
                        node.Expand()
                        nodes = node.Nodes
                        Exit For
                    End If
                Next
            Next
            'On the last list the playlist should be selected.
            For Each node As RadTreeNode In nodes
                If DirectCast(node.Tag, MediaPlayList).MediaItemID = gLastAddedToPlaylist Then
                    trvPlayLists.SelectedNode = node
                    node.EnsureVisible()
                    If node.Nodes.Count > 0 Then
                        node.Expand()
                    End If
                    Exit For
                End If
            Next
        Catch ex As Exception
            RadMessageBox.Show("Unable to load last selected Playlist." + vbCrLf + vbCrLf + ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
            Exit Sub
        End Try
    End Sub

    Private Sub trvPlaylists_AfterExpand(ByVal sender As Object, ByVal e As RadTreeViewEventArgs) Handles trvPlayLists.NodeExpandedChanged
        Try
            Me.Cursor = Cursors.WaitCursor
            If Not e.Node Is Nothing Then
                ' Replaces the children each time a node is expanded, including any empty
                ' placeholder child added by LoadMediaPlayListsInTreeNode.
                LoadMediaPlayListsInTreeNode(e.Node)
            End If
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            RadMessageBox.Show("Error loading children playlists of expanded node." + vbCrLf + vbCrLf + ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    Private Sub trvPlaylists_AfterSelect(ByVal sender As Object, ByVal e As RadTreeViewEventArgs) Handles trvPlayLists.SelectedNodeChanged
        If mLoading = False AndAlso e.Node IsNot Nothing AndAlso TypeOf e.Node.Tag Is MediaPlayList Then
            ' The choice is kept in memory and written to User.config, so the next time the dialog
            ' opens SelectedPreviousPlaylist can restore it.
            gLastAddedToPlaylist = DirectCast(e.Node.Tag, MediaPlayList).MediaItemID
            InsertConfigValue("LastAddedToPlaylist", DirectCast(e.Node.Tag, MediaPlayList).MediaItemID, "User.config", "")
        End If
    End Sub
    Private Sub trvPlaylists_NodeMouseClick(ByVal sender As Object, ByVal e As RadTreeViewMouseEventArgs) Handles trvPlayLists.NodeMouseClick
        Try
            Select Case e.OriginalEventArgs.Button
                Case Windows.Forms.MouseButtons.Right
                    Dim oPoint As Point = New Point(e.OriginalEventArgs.X, e.OriginalEventArgs.Y)
                    ' Right-clicking selects the node under the pointer first, so the menu
                    ' commands act on it. That selection also passes through
                    ' trvPlaylists_AfterSelect.
                    Dim oNode As RadTreeNode = sender.GetNodeAt(oPoint)
                    trvPlayLists.SelectedNode = oNode
                    cMnuPlaylist.Show(sender.PointToScreen(oPoint))
            End Select

        Catch ex As Exception

        End Try
    End Sub
    Private Sub trvPlayLists_NodeFormatting(sender As Object, e As TreeNodeFormattingEventArgs) Handles trvPlayLists.NodeFormatting
        ' Sets black text on a plain white background on every formatting pass.
        e.Node.ForeColor = Color.Black
        e.NodeElement.ContentElement.BackColor = Color.White
        e.NodeElement.ContentElement.GradientStyle = Telerik.WinControls.GradientStyles.Solid
    End Sub


    ''' <summary>
    ''' Rebuilds a node's children from its playlist's items; only items whose runtime type name is
    ''' exactly JalnoTra.MediaPlayList become nodes.
    ''' </summary>
    Private Sub LoadMediaPlayListsInTreeNode(ByVal oSelectedNode As RadTreeNode)
        Dim oChildMediaItem As MediaItem
        Dim oChildMediaPlayList As MediaPlayList
        Dim oMediaPlayList As MediaPlayList
        Dim oChildNode As RadTreeNode
        Dim childType As String

        Try
            If oSelectedNode Is Nothing Then
                Exit Sub
            End If
            Me.Cursor = Cursors.WaitCursor

            ' Removes old children, including the empty placeholder, before the list is rebuilt
            ' from the playlist's items.
            oSelectedNode.Nodes.Clear()

            oMediaPlayList = CType(oSelectedNode.Tag, MediaPlayList)
            For Each oChildMediaItem In oMediaPlayList.MediaItems
                childType = oChildMediaItem.GetType.ToString()
                Select Case childType
                    Case "JalnoTra.MediaPlayList"
                        oChildMediaPlayList = CType(oChildMediaItem, MediaPlayList)
                        oChildNode = New RadTreeNode()
                        oChildNode.Text = oChildMediaPlayList.Name
                        oChildNode.Tag = oChildMediaPlayList
                        oChildNode.ToolTipText = oChildMediaPlayList.Description
                        oSelectedNode.Nodes.Add(oChildNode)
                        If oChildMediaPlayList.HasChildren Then
                            ' An empty placeholder child makes the node show an expander without
                            ' loading its children yet; expanding later replaces it.
                            oChildNode.Nodes.Add("")
                        End If
                End Select
            Next
        Catch ex As Exception
            RadMessageBox.Show("Error loading child playlists of selected playlist." + vbCrLf + vbCrLf + ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If trvPlayLists.SelectedNode Is Nothing Then
            ' The dialog stays open until a node is chosen.
            RadMessageBox.Show("Select the target playlist and try again.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
            Exit Sub
        End If
        mTargetNode = trvPlayLists.SelectedNode
        ' Setting DialogResult closes the modal dialog; the caller then reads mTargetNode.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        mTargetNode = Nothing
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub cMnuNewPlaylist_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cMnuNewPlaylist.Click
        Dim nodeMPL As MediaPlayList
        Dim MPL As MediaPlayList
        Dim frmPlaylistAttributes As frmPlaylistAttributes
        Dim frmResult As DialogResult
        Dim notes As String

        Try
            ' With no selected node this line throws, and the catch shows the creation error.
            nodeMPL = CType(trvPlayLists.SelectedNode.Tag, MediaPlayList)
            MPL = New MediaPlayList()
            MPL.InheritPermissions = True
            frmPlaylistAttributes = New frmPlaylistAttributes()
            frmPlaylistAttributes.MediaPlayList = MPL
            ' On Cancel the new playlist is thrown away and the selected playlist is left
            ' unchanged.
            frmResult = frmPlaylistAttributes.ShowDialog()
            If frmResult = Windows.Forms.DialogResult.Cancel Then
                frmPlaylistAttributes.Dispose()
                Exit Sub
            End If
            ' Notes must be read before the attributes form is disposed.
            notes = frmPlaylistAttributes.Notes
            frmPlaylistAttributes.Dispose()
            nodeMPL.MediaItems.Add(MPL)
            AddNotes(MPL, notes)
            ' Rebuilding the selected node's children makes the new playlist appear under it.
            LoadMediaPlayListsInTreeNode(trvPlayLists.SelectedNode)
            mPlaylistsDirty = True
        Catch ex As Exception
            RadMessageBox.Show("Error creating new playlist. " + vbCrLf + vbCrLf + ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        End Try

    End Sub

    Private Sub cMnuRefreshPlaylist_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cMnuRefreshPlaylist.Click
        Try
            If trvPlayLists.SelectedNode Is Nothing Then
                Exit Sub
            End If
            Me.Cursor = Cursors.WaitCursor
            ' The selected playlist's item collection is refreshed first, so the rebuilt children
            ' reflect its reloaded contents.
            CType(trvPlayLists.SelectedNode.Tag, MediaPlayList).MediaItems.Refresh()
            LoadMediaPlayListsInTreeNode(trvPlayLists.SelectedNode)
            mPlaylistsDirty = True
        Catch ex As Exception
            RadMessageBox.Show("Error refreshing selected playlist.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub
    ''' <summary>
    ''' Keeps at most one annotation named "Notes" up to date. An existing one is overwritten, even
    ''' with an empty string. A new one is added only when Notes is not empty: for example, no
    ''' annotations and "abc" adds one, while no annotations and "" adds nothing.
    ''' </summary>
    Private Sub AddNotes(ByVal oMPL As MediaItem, ByVal Notes As String)
        Dim oAnnotation As UserAnnotation
        Dim append As Boolean = False
        Dim replace As Boolean = False
        Try
            If Not oMPL.UserAnnotations Is Nothing Then
                If oMPL.UserAnnotations.Count > 0 Then
                    For i As Integer = 0 To oMPL.UserAnnotations.Count - 1
                        oAnnotation = oMPL.UserAnnotations.Item(i)
                        If oAnnotation.AnnotationName = "Notes" Then
                            oAnnotation.Value = Notes
                            replace = True
                            Exit For
                        End If
                    Next
                    If Not replace And Notes <> "" Then
                        append = True
                    End If
                End If
                ' Covers both cases where no "Notes" annotation exists: an empty collection, or a
                ' search in the loop above that found no match.
                If (oMPL.UserAnnotations.Count = 0 And Notes <> "") Or append Then
                    oAnnotation = New UserAnnotation
                    oAnnotation.AnnotationName = "Notes"
                    oAnnotation.Value = Notes
                    oMPL.UserAnnotations.Add(oAnnotation)
                End If
            End If
        Catch ex As Exception
            RadMessageBox.Show("Error saving notes for playlist." + vbCrLf + vbCrLf + ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        End Try
    End Sub

End Class
