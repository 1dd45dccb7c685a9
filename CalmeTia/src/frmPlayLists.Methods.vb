' Code for the playlist form covering printing a playlist, editing playlist properties, drawing
' drag-and-drop markers on the playlist tree, cut/copy/paste and delete commands, and tagging
' shortcuts. Most actions start from the node selected in trvPlayLists or in the breadcrumb's
' internal tree, and expect that node's Tag to hold a MediaPlayList. Printing runs in three steps:
' an annotation-selection dialog, then a dsMediaItems dataset built from the list view rows, then
' a print dialog that receives that dataset. Cut and Copy only record the selected node and a
' command string in mClipboardData and mClipboardCommand, and the paste handlers later act on
' them.
Imports JalnoTra
Imports CalmeTia.TelerikHelpers
Imports Telerik.WinControls
Imports Telerik.WinControls.Data
Imports Telerik.WinControls.Primitives
Imports Telerik.WinControls.UI
Imports AxCalroMex

Partial Public Class frmPlayLists

    Inherits VisionDialogFormBase


    ''' <summary>
    ''' Builds a one-row-per-item printable dataset from rlvwPlaylistItems, with room for at most
    ''' three chosen annotations, which fill the Position, Grade and Comment columns. Both guard
    ''' clauses return before any dialog is created or the cursor is changed.
    ''' </summary>
    Private Sub PrintPlaylist()

        'Print Playlist 
        '   Playlist Name, Notes
        '   Playlist Items
        '       Pick Order
        '       Play Id
        '       Source
        '       Name
        '       Description
        '       User Annotations
        '       GsisGame
        '       GsisQuarter
        '       GsisYardline
        '       GsisDnD

        If rlvwPlaylistItems.Items.Count = 0 Then
            Telerik.WinControls.RadMessageBox.Show("There are no media items in the playlist to print.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
            Exit Sub
        End If
        If trvPlayLists.SelectedNode Is Nothing Then
            Telerik.WinControls.RadMessageBox.Show("Please select a Playlist to Print and try again.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
            Exit Sub
        End If

        ' Created outside the Try so rows can be added to it throughout, and owned by the print
        ' dialog once it is handed over.
        Dim oDataset As New dsMediaItems
        Dim oSelectDataDlg As frmPrintPlaylistSelData = Nothing
        Try
            Dim oLVItem As ListViewDataItem
            Dim oDataRow As DataRow
            Dim oPlaylist As MediaPlayList
            Dim PositionTitle As String = String.Empty
            Dim sGradeTitle As String = String.Empty
            Dim sCommentTitle As String = String.Empty
            Dim nPlayRate As Decimal
            Dim bFound As Boolean
            Dim oCurrTextValuePair As TextValuePair
            Dim lstSelectedAnnotations As List(Of TextValuePair)

            Me.Cursor = Cursors.WaitCursor
            ' Processes pending messages so the wait cursor shows before the dialogs and row
            ' building start.
            Application.DoEvents()
            ' The selected node's Tag is expected to be a MediaPlayList. Any other type makes
            ' DirectCast throw, and the Catch below reports the error.
            oPlaylist = DirectCast(trvPlayLists.SelectedNode.Tag, MediaPlayList)
            nPlayRate = mediaPlayer.PlayRate

            'Default to 3: Source, Name, Description
            'Display form to add all the annotations in the playlist they want to print
            oSelectDataDlg = New frmPrintPlaylistSelData

            oPlaylist.UserAnnotationDefinitions.Reset()

            Dim uaDef As MediaItemUserAnnotationDefinition
            For Each uaDef In oPlaylist.UserAnnotationDefinitions
                ' Each user annotation is offered with the list view column index found under the
                ' key "col" plus the annotation name. That index is later used to read the item's
                ' SubItems.
                oSelectDataDlg.arrAnnotations.Add(New TextValuePair(rlvwPlaylistItems.Columns.IndexOfKey("col" & uaDef.UserAnnotationDefinition.AnnotationName), uaDef.UserAnnotationDefinition.AnnotationName))
            Next

            'Add GSIS data
            If gSqlConnsAppConfig.ContainsKey("SYRITRA") Then
                'Game, Quarter, Yardline, DnD
                oSelectDataDlg.arrAnnotations.Add(New TextValuePair("gsisGame", "Game"))
                ' GSIS entries carry a string value starting with "gsis" in place of a column
                ' index. The row loop uses that prefix to fetch the data from the item's Play tag
                ' instead of from a list view column.
                oSelectDataDlg.arrAnnotations.Add(New TextValuePair("gsisGameKey", "GameKey"))
                oSelectDataDlg.arrAnnotations.Add(New TextValuePair("gsisQuarter", "Quarter"))
                oSelectDataDlg.arrAnnotations.Add(New TextValuePair("gsisYardline", "Yardline"))
                oSelectDataDlg.arrAnnotations.Add(New TextValuePair("gsisDownAndDistance", "DownAndDistance"))
            End If

            'Go thru any annotations not 
            For iCol As Short = 6 To rlvwPlaylistItems.Columns.Count - 2
                ' Columns from index 6 up to the second-to-last are offered if no entry already
                ' has the same header text. A user annotation whose header matches is not offered
                ' twice.
                bFound = False
                For Each oCurrTextValuePair In oSelectDataDlg.arrAnnotations
                    If oCurrTextValuePair.mText = rlvwPlaylistItems.Columns(iCol).HeaderText Then
                        'Found a match
                        bFound = True
                        Exit For
                    End If
                Next
                If Not bFound Then
                    oSelectDataDlg.arrAnnotations.Add(New TextValuePair(iCol, rlvwPlaylistItems.Columns(iCol).HeaderText))
                End If
            Next
            'Add the comment as the last default column
            oSelectDataDlg.arrAnnotations.Add(New TextValuePair(rlvwPlaylistItems.Columns.IndexOfKey("colComment"), "Comment"))

            ' The dialog's result is not examined. Whatever is checked in lvwAnnotations when it
            ' closes is what gets printed.
            oSelectDataDlg.ShowDialog()

            'Go thru all checked for print annotations and add them to our annotations array
            System.Windows.Forms.Application.DoEvents()

            lstSelectedAnnotations = New List(Of TextValuePair)
            Dim oCommentValuePair As TextValuePair = Nothing
            Dim oGradeValuePair As TextValuePair = Nothing
            Dim oPositionValuePair As TextValuePair = Nothing
            Dim oCurrentCheckedItem As System.Windows.Forms.ListViewItem
            ' Checked entries named Comment, Grade or Position are kept aside so they land in
            ' their same-named dataset columns. All other checked entries go into
            ' lstSelectedAnnotations in list order and fill whichever slots are left free.
            For Each oCurrentCheckedItem In oSelectDataDlg.lvwAnnotations.CheckedItems
                Dim oCheckedTextValuePair As TextValuePair = CType(oCurrentCheckedItem.Tag, TextValuePair)
                If oCheckedTextValuePair.mText = "Comment" Then
                    oCommentValuePair = oCheckedTextValuePair
                ElseIf oCheckedTextValuePair.mText = "Grade" Then
                    oGradeValuePair = oCheckedTextValuePair
                ElseIf oCheckedTextValuePair.mText = "Position" Then
                    oPositionValuePair = oCheckedTextValuePair
                Else
                   lstSelectedAnnotations.Add(oCheckedTextValuePair)
                End If
            Next

            For Each oLVItem In rlvwPlaylistItems.Items

                'Create our data row, and then add it to our dataset
                oDataRow = oDataset.Tables("MediaItems").NewRow()
                ' Fixed columns come from SubItems 0, 2, 3, 4 and 5. SubItem 1 is not printed.
                oDataRow.Item("Num") = oLVItem.SubItems(0).ToString()
                oDataRow.Item("PlayID") = oLVItem.SubItems(2).ToString()
                oDataRow.Item("Source") = oLVItem.SubItems(3).ToString()
                oDataRow.Item("Name") = oLVItem.SubItems(4).ToString()
                oDataRow.Item("Description") = oLVItem.SubItems(5).ToString()
                ' A True flag means that slot has no dedicated annotation and is still free. The
                ' flags are recomputed for every row, so each row puts the same annotation in the
                ' same slot.
                Dim bOddParam As Boolean = (oPositionValuePair Is Nothing)
                Dim bEvenParam As Boolean = (oGradeValuePair Is Nothing)
                Dim bCommentParam As Boolean = (oCommentValuePair Is Nothing)
                If Not bOddParam Then
                    oDataRow.Item("Position") = oLVItem.SubItems(oPositionValuePair.mValue).ToString
                    PositionTitle = oPositionValuePair.mText
                End If
                If Not bEvenParam Then
                    oDataRow.Item("Grade") = oLVItem.SubItems(oGradeValuePair.mValue).ToString
                    sGradeTitle = oGradeValuePair.mText
                End If
                If Not bCommentParam Then
                    oDataRow.Item("Comment") = oLVItem.SubItems(oCommentValuePair.mValue).ToString
                    sCommentTitle = oCommentValuePair.mText
                End If

                'Now set appropriate columns for Annotations identified to print
                For Each oTextValuePair As TextValuePair In lstSelectedAnnotations
                    'Grab non-user annotation data from media items

                    Dim sTextVal As String = String.Empty
                    Dim sColName As String = String.Empty

                    ' GSIS values need a JalnoTra.Play in the item's Tag. Without one, sTextVal
                    ' stays empty and the slot gets an empty string.
                    If oTextValuePair.mValue.ToString.StartsWith("gsis") Then
                        If oLVItem.Tag IsNot Nothing AndAlso TypeOf (oLVItem.Tag) Is JalnoTra.Play Then
                            Dim oPlay As JalnoTra.Play
                            ' The game key is read directly from the Play. The other GSIS values
                            ' are looked up by the entry's text (Game, Quarter, Yardline or
                            ' DownAndDistance) through GetGsisDataRow.
                            If oTextValuePair.mValue.Equals("gsisGameKey") Then
                                oPlay = CType(oLVItem.Tag, JalnoTra.Play)
                                sTextVal = oPlay.GameKey
                            Else
                                oPlay = CType(oLVItem.Tag, JalnoTra.Play)
                                sTextVal = GetGsisDataRow(oPlay, oTextValuePair.mText)
                            End If

                        End If

                    Else
                        ' For non-GSIS entries, mValue is the column index that was stored when
                        ' the dialog list was built.
                        sTextVal = oLVItem.SubItems(oTextValuePair.mValue).ToString
                    End If

                    ' Free slots are filled in the order Position, then Grade, then Comment. For
                    ' example, if Grade is checked along with two other annotations A and B, A
                    ' goes to Position, Grade keeps its own column, and B goes to Comment. Each
                    ' slot's title becomes the text of the annotation that filled it.
                    If bOddParam Then
                        PositionTitle = oTextValuePair.mText
                        sColName = "Position"
                        bOddParam = False
                    ElseIf bEvenParam Then
                        sGradeTitle = oTextValuePair.mText
                        sColName = "Grade"
                        bEvenParam = False
                    ElseIf bCommentParam Then
                        sCommentTitle = oTextValuePair.mText
                        sColName = "Comment"
                        bCommentParam = False
                    End If
                    oDataRow.Item(sColName) = sTextVal
                Next

                oDataset.Tables("MediaItems").Rows.Add(oDataRow)
            Next

            ' The selection dialog is no longer needed once every row is built.
            oSelectDataDlg.Dispose()
            'Display Print Dlg
            Dim oPrintDlg As New frmPrintPlaylist
            ' The print dialog gets the finished dataset, the playlist name as the report title,
            ' and the three slot titles as mAnn1 to mAnn3, matching Position, Grade and Comment in
            ' that order.
            oPrintDlg.mODSMediaItems = oDataset
            oPrintDlg.mReportTitle = oPlaylist.Name
            oPrintDlg.mAnn1 = PositionTitle
            oPrintDlg.mAnn2 = sGradeTitle
            oPrintDlg.mAnn3 = sCommentTitle
            oPrintDlg.ShowDialog()
            oPrintDlg.Dispose()
        Catch ex As Exception
            ' Any failure while building or printing ends the whole print with a single message.
            ' Rows already built are discarded with the dataset.
            Telerik.WinControls.RadMessageBox.Show("Error printing plays." & vbNewLine & vbNewLine & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
        Finally
            ' Runs on both the success and error paths, so the selection dialog is disposed and
            ' the cursor is restored either way.
            If oSelectDataDlg IsNot Nothing Then oSelectDataDlg.Dispose()
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Returns one formatted GSIS value for a play by fetching that play again by league name, game
    ''' key and play id. No match, an unknown sDataType, or any exception gives an empty string.
    ''' </summary>
    Private Function GetGsisDataRow(ByRef oPlay As JalnoTra.Play, ByVal sDataType As String) As String
        Dim sDataRow As String = String.Empty
        Dim MyPlaylist As PlayCollection
        Try
            ' Only the first play returned is used, even if the lookup returns more than one.
            MyPlaylist = PlayCollection.GetPlays(oPlay.League.LeagueName, oPlay.GameKey, oPlay.PlayID)

            If MyPlaylist.Count > 0 Then
                Dim oPlay2 As Play = MyPlaylist.First()

                If sDataType.Equals("Game") Then
                    ' Joins the last two characters of Season, the season type, the week padded to
                    ' two digits (week 5 becomes 05), and visitor@home club codes.
                    sDataRow = Microsoft.VisualBasic.Right(oPlay2.Season, 2) & "-" & oPlay2.SeasonType & "-" & Format(CInt(oPlay2.Week), "00") & " " & oPlay2.VisitClubCode & "@" & oPlay2.HomeclubCode
                ElseIf sDataType.Equals("Quarter") Then
                    sDataRow = CType(oPlay2.Quarter, Integer)
                ElseIf sDataType.Equals("Yardline") Then
                    sDataRow = oPlay2.YardLine
                ElseIf sDataType.Equals("DownAndDistance") Then
                    Dim sDown As String = ""
                    ' Only downs 1 to 4 get an ordinal, giving text such as "3rd and 7". Any other
                    ' down leaves the result empty, so no distance is shown.
                    Select Case oPlay2.Down
                        Case 1
                            sDown = "1st"
                        Case 2
                            sDown = "2nd"
                        Case 3
                            sDown = "3rd"
                        Case 4
                            sDown = "4th"
                    End Select
                    If Not String.IsNullOrEmpty(sDown) Then
                        sDataRow = sDown & " and " & oPlay2.YardsToGo
                    Else
                        'No Down, so no distance
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

        ' Exceptions are swallowed above, so callers get an empty string rather than an error and
        ' the print continues.
        Return sDataRow

    End Function

    ''' <summary>
    ''' Shows the attributes dialog for the selected playlist, then applies its results: saves the
    ''' notes, updates the node's text and tooltip, and reloads the tree node and list view when the
    ''' dialog reports permission or annotation changes.
    ''' </summary>
    Private Sub ShowPropertiesPlaylist()

        Dim dlg As New frmPlaylistAttributes

        Try

            If trvPlayLists.SelectedNode Is Nothing Then Exit Sub

            Dim mediaPlaylist As MediaPlayList = DirectCast(trvPlayLists.SelectedNode.Tag, MediaPlayList)

            ' The dialog works on the same MediaPlayList object, so name and description edits
            ' made there are read back from mediaPlaylist below.
            dlg.MediaPlayList = mediaPlaylist

            If dlg.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                dlg.Dispose()
                Exit Sub
            End If

            Dim sNotes As String

            sNotes = dlg.Notes
            ' Notes are saved only when the dialog is not cancelled.
            AddNotes(mediaPlaylist, sNotes)

            ' Keeps the tree node's caption and tooltip in step with the playlist's possibly
            ' edited name and description.
            If trvPlayLists.SelectedNode.Text <> mediaPlaylist.Name Then
                trvPlayLists.SelectedNode.Text = mediaPlaylist.Name
            End If

            If trvPlayLists.SelectedNode.ToolTipText <> mediaPlaylist.Description Then
                trvPlayLists.SelectedNode.ToolTipText = mediaPlaylist.Description
            End If

            ' After a permission change, the playlist's items and permissions are reloaded first,
            ' and then the node's child playlists and the list view are rebuilt from them. Errors
            ' in this refresh are ignored apart from restoring the cursor.
            If dlg.mPermissionsDirty Then
                'Refresh Permissions in list view

                Try

                    Cursor = Cursors.WaitCursor

                    'Refresh mediaPlayList
                    mediaPlaylist.MediaItems.Refresh()
                    mediaPlaylist.Permissions.Load()


                    LoadMediaPlayListsInTreeNode(trvPlayLists.SelectedNode)
                    LoadMediaItemsInListView(trvPlayLists.SelectedNode, True)

                Catch ex As Exception

                Finally
                    Cursor = Cursors.Arrow
                End Try
            End If

            ' Annotation definitions become list view columns, so only the list view is reloaded
            ' here, not the tree.
            If dlg.mUserAnnotationDefinitionsDirty Then

                Try

                    Cursor = Cursors.WaitCursor
                    LoadMediaItemsInListView(trvPlayLists.SelectedNode, True)

                Catch ex As Exception

                Finally
                    Cursor = Cursors.Arrow
                End Try

            End If

            dlg.Dispose()

        Catch ex As Exception
            Telerik.WinControls.RadMessageBox.Show("Error displaying playlist properties. " & vbNewLine & vbNewLine & "Error Details: " & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Scrolls the playlist tree during a drag by making a neighbouring node of the target visible,
    ''' depending on which half of the tree the pointer is in.
    ''' </summary>
    Private Sub DragAndDropAutoScroll(pt As Point, targetNode As Telerik.WinControls.UI.RadTreeNode)

        Try

            Const DND_SCROLL_OFFSET As Integer = 2

            ' This is the pointer's distance from the bottom edge. With Height 200, a pointer at Y
            ' 180 gives 20, which is in the lower half, so the next node is revealed; Y 30 gives
            ' 170, so the previous node is revealed. Exactly at the half, or outside the control,
            ' nothing scrolls.
            Dim relativeMousePosition As Integer = trvPlayLists.Height - pt.Y

            ' //if the relative mouse position is less than the half of the height of the treeview,
            ' //scroll up the node.
            ' //if the relative mouse position is greater than the half of the height of the treeview,
            ' //scroll down the node.
            If relativeMousePosition < (trvPlayLists.Height / DND_SCROLL_OFFSET) And relativeMousePosition > 0 Then
                If Not targetNode.NextVisibleNode Is Nothing Then
                    targetNode.NextVisibleNode.EnsureVisible()
                End If
            ElseIf relativeMousePosition > (trvPlayLists.Height / DND_SCROLL_OFFSET) And relativeMousePosition < trvPlayLists.Height Then
                If Not targetNode.PrevVisibleNode Is Nothing Then
                    targetNode.PrevVisibleNode.EnsureVisible()

                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Draws a drop marker along the top edge of the hovered node, showing that a drop will insert
    ''' above it: a horizontal line with a small filled shape at each end.
    ''' </summary>
    Private Sub DrawFolderTopPlaceholders(ByRef oTreeView As RadTreeView, NodeOver As RadTreeNode)

        Try

            ' Drawing goes straight onto the control's surface, so the marker lasts only until the
            ' tree next repaints.
            Dim gr As System.Drawing.Graphics = oTreeView.CreateGraphics()
            Dim Ofs As Integer = 24
            Dim pLeft As Integer
            Dim pRight As Integer

            Dim boundTarget As Rectangle = NodeOver.GetTreeNodeBounds()

            pLeft = boundTarget.Left - Ofs
            pRight = oTreeView.Width - 4

            ' Each end shape spans from 5 pixels above to 4 pixels below the node's top and
            ' reaches 4 pixels inward. The left one starts 24 pixels left of the node, and the
            ' right one sits 4 pixels in from the tree's right edge.
            Dim ptaLeft As Point() = {New Point(pLeft, boundTarget.Top - 4), New Point(pLeft, _
                                                        boundTarget.Top + 4), New Point(pLeft + 4, boundTarget.Y), _
                                                            New Point(pLeft + 4, boundTarget.Top - 1), New Point(pLeft, _
                                                       boundTarget.Top - 5)}
            Dim ptaRight As Point() = {New Point(pRight, boundTarget.Top - 4), New Point(pRight, _
                           boundTarget.Top + 4), New Point(pRight - 4, boundTarget.Y), _
                  New Point(pRight - 4, boundTarget.Top - 1), New Point(pRight, _
                 boundTarget.Top - 5)}

            ' Black is used when gOldUI is set and white otherwise, presumably to contrast with
            ' the tree's background in each UI mode.
            gr.FillPolygon(CType(IIf(gOldUI, Brushes.Black, Brushes.White), System.Drawing.Brush), ptaLeft)
            gr.FillPolygon(CType(IIf(gOldUI, Brushes.Black, Brushes.White), System.Drawing.Brush), ptaRight)
            Using oPen As New Pen(CType(IIf(gOldUI, Color.Black, Color.White), Color), 2)
                gr.DrawLine(oPen, New Point(pLeft, boundTarget.Top), New Point(pRight, boundTarget.Top))
            End Using
            gr.Dispose()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Draws a small left-pointing triangle just right of the hovered node, showing that the drop
    ''' will go into that node.
    ''' </summary>
    Private Sub DrawAddToFolderPlaceholder(ByRef oTreeView As RadTreeView, NodeOver As RadTreeNode)

        Try

            Dim gr As Graphics = oTreeView.CreateGraphics()

            Dim boundTarget As Rectangle = NodeOver.GetTreeNodeBounds()
            ' The triangle box starts 4 pixels right of the node's bounds, is 9 pixels wide, and
            ' is as tall as the node.
            Dim r As New Rectangle(boundTarget.Right + 4, boundTarget.Y, 9, _
             boundTarget.Height)

            '---DRAW AN ARROW
            Dim pgArrowleft As Point = Point.Empty
            Dim pgArrowtopRight As Point = Point.Empty
            Dim pgArrowbottomRight As Point = Point.Empty

            ' The tip is at the box's left edge, half-way down. The base runs down the right edge,
            ' inset 3 pixels at top and bottom; for a 20-pixel node it spans from 3 to 17 pixels
            ' below the top.
            pgArrowleft = New Point(r.Left, CInt(r.Top + r.Height / 2))
            pgArrowtopRight = New Point(r.Right, r.Top + 3)
            pgArrowbottomRight = New Point(r.Right, r.Bottom - 3)

            gr.FillPolygon(CType(IIf(gOldUI, Brushes.Black, Brushes.White), System.Drawing.Brush), New Point() {pgArrowleft, pgArrowtopRight, pgArrowbottomRight})

            gr.Dispose()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same marker as DrawFolderTopPlaceholders, but drawn on the hovered node's bottom edge,
    ''' showing that the drop will insert below it.
    ''' </summary>
    Private Sub DrawLeafBottomPlaceholders(ByRef oTreeView As RadTreeView, NodeOver As RadTreeNode, ParentDragDrop As RadTreeNode)

        Try

            Dim gr As System.Drawing.Graphics = oTreeView.CreateGraphics()
            Dim Ofs As Integer = 24
            Dim pLeft As Integer
            Dim pRight As Integer

            Dim boundTarget As Rectangle = NodeOver.GetTreeNodeBounds()

            pLeft = boundTarget.Left - Ofs
            pRight = oTreeView.Width - 4

            ' These shapes mirror the top-edge markers, with every Y offset measured from
            ' boundTarget.Bottom.
            Dim ptaLeft As Point() = {New Point(pLeft, boundTarget.Bottom - 4), New Point(pLeft, _
                                                        boundTarget.Bottom + 4), New Point(pLeft + 4, boundTarget.Bottom), _
                                                            New Point(pLeft + 4, boundTarget.Bottom - 1), New Point(pLeft, _
                                                       boundTarget.Bottom - 5)}
            Dim ptaRight As Point() = {New Point(pRight, boundTarget.Bottom - 4), New Point(pRight, _
                           boundTarget.Bottom + 4), New Point(pRight - 4, boundTarget.Bottom), _
                  New Point(pRight - 4, boundTarget.Bottom - 1), New Point(pRight, _
                 boundTarget.Bottom - 5)}

            gr.FillPolygon(CType(IIf(gOldUI, Brushes.Black, Brushes.White), System.Drawing.Brush), ptaLeft)
            gr.FillPolygon(CType(IIf(gOldUI, Brushes.Black, Brushes.White), System.Drawing.Brush), ptaRight)
            Using oPen As New Pen(CType(IIf(gOldUI, Color.Black, Color.White), Color), 2)
                gr.DrawLine(oPen, New Point(pLeft, boundTarget.Bottom), New Point(pRight, boundTarget.Bottom))
            End Using
            gr.Dispose()
        Catch ex As Exception


        End Try


    End Sub
    ''' <summary>
    ''' Color.Empty clears an explicit colour so the node goes back to the tree's normal styling. A
    ''' Nothing node is ignored.
    ''' </summary>
    Private Sub ClearNodeColors(node As RadTreeNode)
        If node IsNot Nothing Then
            node.BackColor = Color.Empty
            node.ForeColor = Color.Empty
        End If
    End Sub

    ''' <summary>
    ''' Records whichever of the item list view or the breadcrumb last received focus.
    ''' </summary>
    Private Sub SaveFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles rlvwPlaylistItems.GotFocus, bcrmbPlaylistTree.GotFocus
        lastFocus = DirectCast(sender, Control)
    End Sub

    ''' <summary>
    ''' Cut only records the node and the command; nothing is moved until a paste. The toolbar
    ''' button below does the same as this menu item.
    ''' </summary>
    Private Sub cmnuCutPlaylist_Click() Handles cmnuCutPlaylist.Click
        If trvPlayLists.SelectedNode Is Nothing Then Exit Sub
        mClipboardData = trvPlayLists.SelectedNode
        mClipboardCommand = "Cut"
    End Sub
    Private Sub cbtnPlaylistCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbtnPlaylistCut.Click
        If trvPlayLists.SelectedNode Is Nothing Then Exit Sub
        mClipboardData = trvPlayLists.SelectedNode
        mClipboardCommand = "Cut"
    End Sub


    Private Sub cmnuCopyPlaylist_Click() Handles cmnuCopyPlaylist.Click
        If trvPlayLists.SelectedNode Is Nothing Then Exit Sub
        mClipboardData = trvPlayLists.SelectedNode
        mClipboardCommand = "Copy"
    End Sub
    Private Sub cbtnPlaylistCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbtnPlaylistCopy.Click
        If trvPlayLists.SelectedNode Is Nothing Then Exit Sub
        mClipboardData = trvPlayLists.SelectedNode
        mClipboardCommand = "Copy"
    End Sub

    Private Sub cmnuPastePlaylist_Click() Handles cmnuPastePlaylist.Click
        'Depends on what was copied - media items or treeview node
        If mClipboardData Is Nothing Then Exit Sub
        ' The clipboard holds either a tree node from Cut or Copy, which goes to PasteTreeNode, or
        ' anything else, which is treated as media items and pasted under a wait cursor.
        If TypeOf mClipboardData Is RadTreeNode Then
            PasteTreeNode(mClipboardData)
        Else
            Me.Cursor = Cursors.WaitCursor
            PasteMediaItems(mClipboardData)
            Me.Cursor = Cursors.Arrow
        End If
    End Sub
    Private Sub cbtnPlaylistPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbtnPlaylistPaste.Click
        If mClipboardData Is Nothing Then Exit Sub
        If TypeOf mClipboardData Is RadTreeNode Then
            PasteTreeNode(mClipboardData)
        Else
            Me.Cursor = Cursors.WaitCursor
            PasteMediaItems(mClipboardData)
            Me.Cursor = Cursors.Arrow
        End If
    End Sub

    ''' <summary>
    ''' Deletes the playlist selected in the breadcrumb's tree. Any error, including having no
    ''' selection, is silently ignored.
    ''' </summary>
    Private Sub cbtnPlaylistDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbtnPlaylistDelete.Click
        Try
            Dim oNode As RadTreeNode = Me.bcrmbPlaylistTree.BreadCrumbElement.InternalTreeViewElement.SelectedNode
            ' The parent is captured before deletion so its children can be reloaded once the node
            ' is gone.
            Dim oNodeParent As RadTreeNode = oNode.Parent

            If DeletePlaylist(DirectCast(oNode.Tag, MediaPlayList), oNodeParent) Then
                'Delete successful

                'Reload parent node
                LoadMediaPlayListsInTreeNode(oNodeParent)
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Opens the tagging shortcut editor for the playlist selected in the breadcrumb. The Playlist
    ''' Manager is created first if it does not exist yet.
    ''' </summary>
    Private Sub cbtnPlaylistTag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbtnPlaylistTag.Click

        Dim frmPlaylistTagShortcuts As New frmTaggingShortcuts
        Try

            If bcrmbPlaylistTree.BreadCrumbElement.InternalTreeViewElement.SelectedNode Is Nothing Then
                'Not under Playlists node, so return
                RadMessageBox.Show("Select a Playlist and try again.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                Exit Sub
            End If

            'Initialize if necessary
            If gMPLManager Is Nothing Then
                ' If initialization fails, the user is told and the editor is never opened.
                Try

                    Me.Cursor = Cursors.WaitCursor
                    System.Windows.Forms.Application.DoEvents()
                    InitializePlaylistManager()

                Catch ex As Exception
                    RadMessageBox.Show("Error initializing Playlist Manager." & vbNewLine & vbNewLine & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                    Exit Sub
                Finally
                    Me.Cursor = Cursors.Arrow
                End Try
            End If


            'For Playlists
            Dim selectedPlaylist As MediaPlayList = DirectCast(bcrmbPlaylistTree.BreadCrumbElement.InternalTreeViewElement.SelectedNode.Tag, MediaPlayList)

            ' The editor gets the playlist's name and object plus the whole playlist tree. If it
            ' reports changes, the tags tab's playlist list is rebuilt.
            frmPlaylistTagShortcuts.Init(selectedPlaylist.Name, selectedPlaylist, trvPlayLists.Nodes)
            frmPlaylistTagShortcuts.mInitName = selectedPlaylist.Name
            frmPlaylistTagShortcuts.mInitPlaylist = selectedPlaylist
            frmPlaylistTagShortcuts.ShowDialog()

            If frmPlaylistTagShortcuts.mPlaylistDirty = True Then
                'Row added or deleted.  Reload Playlists in tags tab
                InitPlaylistsTab()
            End If

            frmPlaylistTagShortcuts.Dispose()
        Catch ex As Exception
            RadMessageBox.Show("Error adding tagging shortcut to selected Playlist." & vbNewLine & vbNewLine & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the Tag of each selected list view item in selection order. An empty selection gives
    ''' an empty list.
    ''' </summary>
    Private Function GetPlaysFromListView(ByRef oSelectedItems As ListViewSelectedItemCollection) As List(Of Object)
        Dim oMediaObjects As New List(Of Object)

        For Each oMedia As ListViewDataItem In oSelectedItems
            oMediaObjects.Add(oMedia.Tag)
        Next

        Return oMediaObjects

    End Function
End Class
