Imports System.Windows.Forms
Imports CalmeTia
Imports Xunit

' Move Down and Move Up on a playlist in Form1's playlist tree.
Partial Public Class Form1HandlerTests
    ' The last top-level playlist: moved down it stays last, moved up it goes before the one above it.
    <Fact>
    Public Sub MovingTheLastTopLevelPlaylistMovesItsNodeAsTheDatabaseDoes()
        Dim globals As Type = GetType(Form1).Assembly.GetType("CalmeTia.Global")
        CType(Member(globals, "gSqlConnsAppConfig"), Hashtable)("GamevideoUser") = "Data Source=127.0.0.1,14330;User ID=sa;Password=StandIn1"
        Dim form = NewForm1()
        GetType(Form1).GetMethod("InitializePlaylistManager", AnyMember).Invoke(form, Nothing)
        Dim root = CType(Member(globals, "gMPLManager"), JalnoTra.MediaPlayListManager).Root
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
End Class
