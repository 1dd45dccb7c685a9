' Draws drag-and-drop drop markers directly onto a tree view, scrolls trvPlaylists during a drag,
' and finds and selects a playlist node. Each drawing routine gets a short-lived Graphics from
' CreateGraphics, paints black when gOldUI is set and white otherwise, then disposes it, so the
' next repaint of the control erases the marks. SelectTargetPlaylist builds the target's ancestor
' chain through gMPLManager and follows it down from the root nodes. Every routine swallows its
' exceptions.
Option Strict Off

Imports System.Drawing.Drawing2D
Imports JalnoTra

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Marks a drop position just below NodeOver with a 2-pixel line across the control at the
    ''' node's bottom edge, plus a small inward-pointing wedge at each end. ParentDragDrop is not
    ''' read.
    ''' </summary>
    Private Sub DrawLeafBottomPlaceholders(ByRef oTreeView As TreeView, ByVal NodeOver As TreeNode, ByVal ParentDragDrop As TreeNode)

        Try
            Dim g As Graphics = oTreeView.CreateGraphics
            ' The line begins 24 pixels left of the node text and ends 4 pixels inside the
            ' control's width; for example, Bounds.Left 40 gives leftPos 16.
            Dim nOffsetDisplay As Integer = 24
            Dim leftPos As Integer = NodeOver.Bounds.Left - nOffsetDisplay
            Dim rightPos As Integer = oTreeView.Width - 4

            ' These five points around Bounds.Bottom make a wedge 4 pixels wide and about 9 pixels
            ' tall, and rightTriangle mirrors it.
            Dim leftTriangle As Point() = New Point() {New Point(leftPos, NodeOver.Bounds.Bottom - 4), New Point(leftPos, NodeOver.Bounds.Bottom + 4), New Point(leftPos + 4, NodeOver.Bounds.Bottom), New Point(leftPos + 4, NodeOver.Bounds.Bottom - 1), New Point(leftPos, NodeOver.Bounds.Bottom - 5)}
            Dim rightTriangle As Point() = New Point() {New Point(rightPos, NodeOver.Bounds.Bottom - 4), New Point(rightPos, NodeOver.Bounds.Bottom + 4), New Point(rightPos - 4, NodeOver.Bounds.Bottom), New Point(rightPos - 4, NodeOver.Bounds.Bottom - 1), New Point(rightPos, NodeOver.Bounds.Bottom - 5)}

            g.FillPolygon(IIf(gOldUI, Brushes.Black, Brushes.White), leftTriangle)
            g.FillPolygon(IIf(gOldUI, Brushes.Black, Brushes.White), rightTriangle)

            ' IIf returns Object, so the colour is cast back with CType. The brush IIf above
            ' relies on Option Strict Off for its implicit conversion.
            Dim rectLineColor As Color = CType(IIf(gOldUI, Color.Black, Color.White), Color)
            Using oPen As New Pen(rectLineColor, 2)
                g.DrawLine(oPen, New Point(leftPos, NodeOver.Bounds.Bottom), New Point(rightPos, NodeOver.Bounds.Bottom))
            End Using
            g.Dispose()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Uses the same shape as the bottom marker, placed along NodeOver's top edge to mark a drop
    ''' above the node.
    ''' </summary>
    Private Sub DrawFolderTopPlaceholders(ByRef oTreeView As TreeView, ByVal NodeOver As TreeNode)

        Try
            Dim g As Graphics = oTreeView.CreateGraphics
            Dim nOffsetDisplay As Integer = 24
            Dim leftPos As Integer = NodeOver.Bounds.Left - nOffsetDisplay
            Dim rightPos As Integer = oTreeView.Width - 4

            Dim leftTriangle As Point() = New Point() {New Point(leftPos, NodeOver.Bounds.Top - 4), New Point(leftPos, NodeOver.Bounds.Top + 4), New Point(leftPos + 4, NodeOver.Bounds.Y), New Point(leftPos + 4, NodeOver.Bounds.Top - 1), New Point(leftPos, NodeOver.Bounds.Top - 5)}
            Dim rightTriangle As Point() = New Point() {New Point(rightPos, NodeOver.Bounds.Top - 4), New Point(rightPos, NodeOver.Bounds.Top + 4), New Point(rightPos - 4, NodeOver.Bounds.Y), New Point(rightPos - 4, NodeOver.Bounds.Top - 1), New Point(rightPos, NodeOver.Bounds.Top - 5)}

            g.FillPolygon(IIf(gOldUI, Brushes.Black, Brushes.White), leftTriangle)
            g.FillPolygon(IIf(gOldUI, Brushes.Black, Brushes.White), rightTriangle)

            Dim rectLineColor As Color = CType(IIf(gOldUI, Color.Black, Color.White), Color)
            Using oPen As New Pen(rectLineColor, 2)
                g.DrawLine(oPen, New Point(leftPos, NodeOver.Bounds.Top), New Point(rightPos, NodeOver.Bounds.Top))
            End Using
            g.Dispose()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Draws one filled triangle just right of the node text, pointing left at it, to show a drop
    ''' into this node.
    ''' </summary>
    Private Sub DrawAddToFolderPlaceholder(ByRef oTreeView As TreeView, ByVal NodeOver As TreeNode)

        Try
            Dim g As Graphics = oTreeView.CreateGraphics

            ' The marker box starts 4 pixels past the text, is 9 pixels wide and matches the
            ' node's height.
            Dim rectFolder As Rectangle = New Rectangle(NodeOver.Bounds.Right + 4, NodeOver.Bounds.Y, 9, NodeOver.Bounds.Height)

            Dim pLeft As Point = Point.Empty
            Dim pTopRight As Point = Point.Empty
            Dim pBottomRight As Point = Point.Empty

            ' Height / 2 is floating-point, and the sum is rounded back to Integer; for example,
            ' Top 100 and Height 16 give a tip at y 108.
            pLeft = New Point((rectFolder.Left), (rectFolder.Top + (rectFolder.Height / 2)))
            pTopRight = New Point((rectFolder.Right), (rectFolder.Top + 3))
            pBottomRight = New Point(rectFolder.Right, rectFolder.Bottom - 3)

            g.FillPolygon(IIf(gOldUI, Brushes.Black, Brushes.White), New Point() {pLeft, pTopRight, pBottomRight})
            g.Dispose()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub DragAndDropAutoScroll(ByVal pt As Point, ByVal targetNode As TreeNode)
        Try
            Dim Detect As Integer
            ' Detect is the distance from pt up from the control's bottom edge, so pt must be in
            ' trvPlaylists client coordinates.
            Detect = trvPlaylists.Height - pt.Y

            ' In the lower half, revealing the next node scrolls down, and in the upper half, the
            ' previous node scrolls up. For example, with height 200 and pt.Y 150, Detect is 50,
            ' so the view scrolls down. A point exactly at mid-height or outside the control does
            ' nothing.
            If Detect < (trvPlaylists.Height / 2) And Detect > 0 Then
                If Not targetNode.NextVisibleNode Is Nothing Then
                    targetNode.NextVisibleNode.EnsureVisible()
                End If
            ElseIf Detect > (trvPlaylists.Height / 2) And Detect < trvPlaylists.Height Then
                If Not targetNode.PrevVisibleNode Is Nothing Then
                    targetNode.PrevVisibleNode.EnsureVisible()
                End If
            End If
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Reloads the target, collects its ancestors root-first, expands the matching node at each
    ''' level, then selects the target among the deepest expanded children.
    ''' </summary>
    Private Sub SelectTargetPlaylist(ByVal oMPLTarget As MediaPlayList)
        Dim oMPLTemporaryHierarchy As MediaPlayList = Nothing
        Dim oArrListTempHierarchy As New ArrayList
        Try
            oMPLTarget = gMPLManager.GetMediaPlaylist(oMPLTarget.MediaItemID)
            If Not oMPLTarget Is Nothing Then
                If oMPLTarget.ParentID.Value <> 0 Then
                    oMPLTemporaryHierarchy = gMPLManager.GetMediaPlaylist(oMPLTarget.ParentID)
                    ' Inserting at index 0 keeps the top-level ancestor first. The loop stops at
                    ' ParentID 0 or when a lookup returns Nothing.
                    If Not oMPLTemporaryHierarchy Is Nothing Then oArrListTempHierarchy.Insert(0, oMPLTemporaryHierarchy)
                    Do Until oMPLTemporaryHierarchy Is Nothing
                        If oMPLTemporaryHierarchy.ParentID.Value = 0 Then Exit Do
                        oMPLTemporaryHierarchy = gMPLManager.GetMediaPlaylist(oMPLTemporaryHierarchy.ParentID)
                        If Not oMPLTemporaryHierarchy Is Nothing Then oArrListTempHierarchy.Insert(0, oMPLTemporaryHierarchy)
                    Loop
                End If
            End If

            Dim oColNode As System.Windows.Forms.TreeNodeCollection = trvPlaylists.Nodes
            For Each oMPLTemporaryHierarchy In oArrListTempHierarchy
                For Each oNode As TreeNode In oColNode
                    With oNode
                        ' Tags of type WSMediaItem are skipped by type name, and all others are
                        ' treated as MediaPlayList. If no node matches, oColNode stays at the same
                        ' level.
                        If .Tag.GetType.ToString <> "CalmeTia.MediaOrganizerService.WSMediaItem" AndAlso CType(.Tag, MediaPlayList).MediaItemID = oMPLTemporaryHierarchy.MediaItemID Then
                            .Expand()
                            oColNode = .Nodes
                            Exit For
                        End If
                    End With
                Next
            Next

            ' For a top-level target, the ancestor list is empty, so the root nodes are searched.
            ' The first match wins.
            For Each oNode As TreeNode In oColNode
                If oNode.Tag.GetType.ToString <> "CalmeTia.MediaOrganizerService.WSMediaItem" Then
                    If CType(oNode.Tag, MediaPlayList).MediaItemID = oMPLTarget.MediaItemID Then
                        trvPlaylists.SelectedNode = oNode
                        oNode.EnsureVisible()
                        Exit Sub
                    End If
                End If
            Next

        Catch ex As Exception

        End Try
    End Sub
End Class
