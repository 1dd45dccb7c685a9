Imports System.Windows.Forms
Imports CalmeTia
Imports Xunit

' Keys pressed in Form1's playlist tree.
Partial Public Class Form1HandlerTests
    <Fact>
    Public Sub DeleteInThePlaylistTreeWithNoPlaylistSelectedLeavesTheTreeAlone()
        Dim form = NewForm1()
        Dim tree = CType(Member(form, "trvPlaylists"), TreeView)
        ' A fresh tree has no SelectedNode, so the Delete handler has nothing to act on and must
        ' return leaving the selection Nothing.
        GetType(Control).GetMethod("OnKeyDown", AnyMember).Invoke(tree, {New KeyEventArgs(Keys.Delete)})
        Assert.Null(tree.SelectedNode)
    End Sub
End Class
