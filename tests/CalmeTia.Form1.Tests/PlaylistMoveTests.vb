Imports System.Windows.Forms
Imports CalmeTia
Imports Xunit

' Move Down and Move Up on a playlist in Form1's playlist tree.
Partial Public Class Form1HandlerTests
    ' The last top-level playlist: moved down it stays last, moved up it goes before the one above it.
    <Fact>
    Public Sub MovingTheLastTopLevelPlaylistMovesItsNodeAsTheDatabaseDoes()
        Dim root As JalnoTra.MediaPlayList = Nothing
        Dim form = NewForm1WithPlaylists(root)
        Dim names = {"Move test 1", "Move test 2"}
        Try
            Dim tree = CType(Member(form, "trvPlaylists"), TreeView)
            For Each name In names
                root.MediaItems.Add(New JalnoTra.MediaPlayList With {.Name = name})
                ' Read back as the tree reads playlists, with the parent the database stored.
                root.MediaItems.Refresh()
                tree.Nodes.Add(New TreeNode(name) With {.Tag = root.MediaItems(name)})
            Next
            tree.SelectedNode = tree.Nodes(tree.Nodes.Count - 1)
            For Each move In {"cMnuMoveDownPlaylist_Click", "cMnuMoveUpPlaylist_Click"}
                GetType(Form1).GetMethod(move, AnyMember).Invoke(form, {form, EventArgs.Empty})
                Assert.Equal("Move test 2", tree.SelectedNode?.Text)
                Assert.Equal(root.MediaItems.Cast(Of JalnoTra.MediaItem).Select(Function(i) i.Name), tree.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            Next
        Finally
            For Each name In names
                If root.MediaItems(name) IsNot Nothing Then root.MediaItems.Remove(root.MediaItems(name), False)
            Next
        End Try
    End Sub

    ' The first playlist in a playlist has no playlist above it: moved up, the database puts it last.
    <Fact>
    Public Sub MovingTheFirstChildPlaylistUpMovesItsNodeAsTheDatabaseDoes()
        Dim root As JalnoTra.MediaPlayList = Nothing
        Dim form = NewForm1WithPlaylists(root)
        Try
            root.MediaItems.Add(New JalnoTra.MediaPlayList With {.Name = "Move test"})
            root.MediaItems.Refresh()
            Dim parent = CType(root.MediaItems("Move test"), JalnoTra.MediaPlayList)
            For Each name In {"Move test 1", "Move test 2"}
                parent.MediaItems.Add(New JalnoTra.MediaPlayList With {.Name = name})
            Next
            parent.MediaItems.Refresh()
            Dim node = New TreeNode("Move test") With {.Tag = parent}
            CType(Member(form, "trvPlaylists"), TreeView).Nodes.Add(node)
            ' Expanding replaces the placeholder with the child playlists from the database, as the tree does.
            node.Nodes.Add("")
            node.Expand()
            node.TreeView.SelectedNode = node.Nodes(0)
            GetType(Form1).GetMethod("cMnuMoveUpPlaylist_Click", AnyMember).Invoke(form, {form, EventArgs.Empty})
            Assert.Equal("Move test 1", node.TreeView.SelectedNode?.Text)
            Assert.Equal(parent.MediaItems.Cast(Of JalnoTra.MediaItem).Select(Function(i) i.Name), node.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        Finally
            If root.MediaItems("Move test") IsNot Nothing Then root.MediaItems.Remove(root.MediaItems("Move test"), False)
        End Try
    End Sub

    ' Form1 with its playlist manager on the stand-in database, as InitializePlaylistManager leaves it.
    Private Shared Function NewForm1WithPlaylists(ByRef root As JalnoTra.MediaPlayList) As Form1
        Dim globals As Type = GetType(Form1).Assembly.GetType("CalmeTia.Global")
        CType(Member(globals, "gSqlConnsAppConfig"), Hashtable)("GamevideoUser") = "Data Source=127.0.0.1,14330;User ID=sa;Password=StandIn1"
        Dim form = NewForm1()
        GetType(Form1).GetMethod("InitializePlaylistManager", AnyMember).Invoke(form, Nothing)
        root = CType(Member(globals, "gMPLManager"), JalnoTra.MediaPlayListManager).Root
        Return form
    End Function
End Class
