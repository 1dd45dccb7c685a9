' Lets the user edit playlist cells in place. A double-click on the playlist list view places a
' temporary text box over the clicked cell, with a black shadow panel offset behind it, and
' attaches key and focus handlers to the box. The value is saved in the lost-focus handlers, which
' Enter and Escape also call directly. When the edited row is a Play and the rows next to it have
' the same game key and play ID, the user is asked whether to copy the new value across that
' unbroken run of rows. The shadow panel lives in the shared field mShadowPanel, which each
' double-click replaces; the save handlers remove and dispose both the panel and the box in their
' Finally blocks.
Imports JalnoTra

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Playlist Tab"
    ''' <summary>
    ''' Picks the editor from the subitem under the cursor. Column 3 gets a single-line name editor
    ''' the size of the cell. Column 4 gets a multiline description editor. Columns 5 and up get a
    ''' multiline annotation editor, except colDeletedDate and colOriginalParentPath. Any exception
    ''' is swallowed, so a failed layout just leaves no editor on screen.
    ''' </summary>
    Private Sub lvwPlaylistItems_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lvwPlaylistItems.MouseDoubleClick

        Dim olvwItem As ListViewItem
        Dim otxtboxEdit As TextBox = Nothing
        Dim pt As Point
        Dim nDefaultDescriptionWidth As Int16
        Dim nDefaultRowHeight As Int16


        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                ' The position is read from the cursor, not from e, and turned into list view
                ' client coordinates so it can be compared with subitem Bounds.
                pt = lvwPlaylistItems.PointToClient(Cursor.Position)
                ' Description and annotation editors are 500 pixels wide and 100 pixels taller
                ' than a default TextBox. The same 100 also decides whether the editor opens below
                ' the cell or above it.
                nDefaultDescriptionWidth = 500
                nDefaultRowHeight = 100

                ' A selected item is required because the save handlers read SelectedItems(0), not
                ' the clicked item.
                If lvwPlaylistItems.SelectedItems.Count = 0 Then Exit Sub
                olvwItem = lvwPlaylistItems.GetItemAt(pt.X, pt.Y)
                If olvwItem Is Nothing Then Exit Sub

                lvwPlaylistItems.Refresh()
                ' Determine where cursor is: name, description or annotation
                If olvwItem.SubItems(3).Bounds.Contains(pt) Then     'MediaItemName
                    ' Scrolls the cell into view before its Bounds are copied, so the editor lands
                    ' on the visible cell.
                    lvwPlaylistItems.EnsureVisible(olvwItem, 3)
                    otxtboxEdit = New TextBox
                    ' The save handler finds this box in lvwPlaylistItems.Controls by the fixed
                    ' name "MediaItemName" in order to remove it.
                    otxtboxEdit.Name = "MediaItemName"
                    otxtboxEdit.Text = olvwItem.SubItems(3).Text

                    otxtboxEdit.Bounds = olvwItem.SubItems(3).Bounds

                    If gOldUI Then
                        otxtboxEdit.BackColor = SystemColors.Window
                        otxtboxEdit.ForeColor = Color.Black
                    Else
                        otxtboxEdit.BackColor = Color.DimGray
                        otxtboxEdit.ForeColor = Color.White
                    End If

                    otxtboxEdit.BorderStyle = BorderStyle.FixedSingle
                    ' The shadow is a black panel the size of the editor, shifted 5 pixels right
                    ' and down. It is added before the box, and BringToFront keeps the box above
                    ' it. Both stay hidden until both are in place.
                    mShadowPanel = New Panel
                    mShadowPanel.Size = otxtboxEdit.Size
                    mShadowPanel.BackColor = Color.Black
                    mShadowPanel.Location = otxtboxEdit.Location + New Point(5, 5)
                    mShadowPanel.Visible = False
                    otxtboxEdit.Visible = False
                    lvwPlaylistItems.Controls.Add(mShadowPanel)
                    lvwPlaylistItems.Controls.Add(otxtboxEdit)
                    otxtboxEdit.Visible = True
                    otxtboxEdit.BringToFront()
                    mShadowPanel.Visible = True
                    ' Puts the caret at the end of the existing text instead of selecting it all.
                    otxtboxEdit.SelectionStart = otxtboxEdit.TextLength
                    otxtboxEdit.SelectionLength = 0 'Deselects the text 
                    otxtboxEdit.Focus()
                    ' These handlers are detached first thing when the edit is saved, so one edit
                    ' is saved only once.
                    AddHandler otxtboxEdit.LostFocus, AddressOf MediaItemName_LostFocus
                    AddHandler otxtboxEdit.KeyDown, AddressOf MediaItemName_KeyDown

                ElseIf olvwItem.SubItems(4).Bounds.Contains(pt) Then 'MediaItemDescription
                    otxtboxEdit = New TextBox
                    otxtboxEdit.Name = "MediaItemDescription"
                    otxtboxEdit.Text = olvwItem.SubItems(4).Text
                    otxtboxEdit.Multiline = True
                    otxtboxEdit.Width = nDefaultDescriptionWidth
                    ' Multiline is set first because a single-line TextBox keeps a height fixed by
                    ' its font. Here the height grows from the box's default by 100 pixels.
                    otxtboxEdit.Height += nDefaultRowHeight


                    If gOldUI Then
                        otxtboxEdit.BackColor = SystemColors.Window
                        otxtboxEdit.ForeColor = Color.Black
                    Else
                        otxtboxEdit.BackColor = Color.DimGray
                        otxtboxEdit.ForeColor = Color.White
                    End If
                    otxtboxEdit.BorderStyle = BorderStyle.FixedSingle
                    lvwPlaylistItems.EnsureVisible(olvwItem, 4)

                    ' If more than 100 pixels remain between the cell's top and the list's bottom
                    ' (after a 30-pixel margin), the editor opens down from the cell. For example,
                    ' with a list height of 400 and a cell Y of 300, 400 - 30 - 300 = 70, which is
                    ' not more than 100, so the editor moves up.
                    If lvwPlaylistItems.Height - 30 - olvwItem.SubItems(4).Bounds.Location.Y > nDefaultRowHeight Then
                        otxtboxEdit.Location = olvwItem.SubItems(4).Bounds.Location
                    Else
                        ' Moving up by the editor height minus the cell height lines up the two
                        ' bottom edges. An editor 120 high over a cell 20 high moves up 100
                        ' pixels.
                        otxtboxEdit.Location = olvwItem.SubItems(4).Bounds.Location - New Point(0, otxtboxEdit.Height - olvwItem.SubItems(4).Bounds.Height)
                    End If


                    ' The shadow is placed after the editor's Location is final, so it follows the
                    ' editor whether it opened up or down.
                    mShadowPanel = New Panel
                    mShadowPanel.Size = otxtboxEdit.Size
                    mShadowPanel.BackColor = Color.Black
                    mShadowPanel.Location = otxtboxEdit.Location + New Point(5, 5)
                    mShadowPanel.Visible = False
                    otxtboxEdit.Visible = False
                    lvwPlaylistItems.Controls.Add(mShadowPanel)
                    lvwPlaylistItems.Controls.Add(otxtboxEdit)
                    otxtboxEdit.Visible = True
                    otxtboxEdit.BringToFront()
                    mShadowPanel.Visible = True
                    otxtboxEdit.SelectionStart = otxtboxEdit.TextLength
                    otxtboxEdit.SelectionLength = 0 'Deselects the text 
                    otxtboxEdit.Focus()
                    AddHandler otxtboxEdit.LostFocus, AddressOf MediaItemDescription_LostFocus
                    AddHandler otxtboxEdit.KeyDown, AddressOf MediaItemDescription_KeyDown


                Else ' Annotation Fields
                    Dim x As Integer
                    ' Checks each annotation column from index 5 on, and stops at the first
                    ' subitem that holds the point.
                    For x = 5 To lvwPlaylistItems.Columns.Count - 1  ' Once we find one we can stop looping
                        If olvwItem.SubItems(x).Bounds.Contains(pt) Then
                            'User annotations only
                            If lvwPlaylistItems.Columns(x).Name = "colDeletedDate" Or lvwPlaylistItems.Columns(x).Name = "colOriginalParentPath" Then Exit Sub

                            otxtboxEdit = New TextBox
                            ' The name carries the column name, for example "txtcolRating" for
                            ' column "colRating". The save handler strips "txtcol" to get the
                            ' annotation name back and finds the column again as "col" plus that
                            ' name.
                            otxtboxEdit.Name = "txt" & lvwPlaylistItems.Columns(x).Name
                            otxtboxEdit.Text = olvwItem.SubItems(x).Text
                            otxtboxEdit.Multiline = True
                            otxtboxEdit.Width = nDefaultDescriptionWidth
                            otxtboxEdit.Height += nDefaultRowHeight

                            If gOldUI Then
                                otxtboxEdit.BackColor = SystemColors.Window
                                otxtboxEdit.ForeColor = Color.Black
                            Else
                                otxtboxEdit.BackColor = Color.DimGray
                                otxtboxEdit.ForeColor = Color.White
                            End If
                            otxtboxEdit.BorderStyle = BorderStyle.FixedSingle
                            lvwPlaylistItems.EnsureVisible(olvwItem, x)

                            ' If fewer than 500 pixels remain to the right of the cell (after a
                            ' 30-pixel margin), the column is widened to 500 so the annotation
                            ' text has room.
                            If lvwPlaylistItems.Width - 30 - olvwItem.SubItems(x).Bounds.Location.X < nDefaultDescriptionWidth Then lvwPlaylistItems.Columns(x).Width = nDefaultDescriptionWidth

                            ' Called again because widening the column can shift the cell, and the
                            ' position below must come from the bounds after scrolling.
                            lvwPlaylistItems.EnsureVisible(olvwItem, x)
                            If lvwPlaylistItems.Height - 30 - olvwItem.SubItems(x).Bounds.Location.Y > nDefaultRowHeight Then
                                otxtboxEdit.Location = olvwItem.SubItems(x).Bounds.Location
                            Else
                                otxtboxEdit.Location = olvwItem.SubItems(x).Bounds.Location - New Point(0, otxtboxEdit.Height - olvwItem.SubItems(x).Bounds.Height)
                            End If


                            mShadowPanel = New Panel
                            mShadowPanel.Size = otxtboxEdit.Size
                            mShadowPanel.BackColor = Color.Black
                            mShadowPanel.Location = otxtboxEdit.Location + New Point(5, 5)
                            mShadowPanel.Visible = False
                            otxtboxEdit.Visible = False

                            lvwPlaylistItems.Controls.Add(mShadowPanel)
                            lvwPlaylistItems.Controls.Add(otxtboxEdit)
                            otxtboxEdit.Visible = True
                            otxtboxEdit.BringToFront()
                            mShadowPanel.Visible = True
                            otxtboxEdit.SelectionStart = otxtboxEdit.TextLength
                            otxtboxEdit.SelectionLength = 0 'Deselects the text 
                            otxtboxEdit.Focus()
                            AddHandler otxtboxEdit.LostFocus, AddressOf txtAnnotation_LostFocus
                            AddHandler otxtboxEdit.KeyDown, AddressOf txtAnnotation_KeyDown
                            Exit For
                        End If
                    Next x
                End If

                ' Shows the on-screen keyboard only in tablet mode and only if an editor was
                ' actually made. The save handlers hide it again when gShowedVirtualKeyboard is
                ' set.
                If Not otxtboxEdit Is Nothing AndAlso gTabletMode AndAlso GetKeyboardType() = KeyboardType.VirtualKeyboard Then
                    ShowVirtualKeyboard()
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Enter saves by calling the lost-focus handler directly. Escape first calls Undo and marks
    ''' the key handled, then saves, so the comparison sees the text as Undo leaves it. Ctrl+A
    ''' selects all the text.
    ''' </summary>
    Private Sub txtAnnotation_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            txtAnnotation_LostFocus(sender, e)
        ElseIf e.KeyCode = Keys.Escape Then
            e.Handled = True
            e.SuppressKeyPress = True
            DirectCast(sender, TextBox).Undo()
            txtAnnotation_LostFocus(sender, e)
        ElseIf e.Control And e.KeyCode = Keys.A Then
            DirectCast(sender, TextBox).SelectAll()
        End If
    End Sub

    ''' <summary>
    ''' Saves an annotation edit. It finds the selected row's MediaItem and the annotation whose
    ''' name matches the editor name, creating the annotation if it is missing. If the value
    ''' changed, it asks whether to apply it to the same play's neighbouring rows, then writes the
    ''' value to each row and its cell. Finally it removes the shadow panel and the editor.
    ''' </summary>
    Private Sub txtAnnotation_LostFocus(ByVal sender As Object, ByVal e As EventArgs)

        Dim otxtboxEdit As TextBox
        Dim olvwItem As ListViewItem
        Dim bExists As Boolean
        Dim omediaitem As MediaItem
        Dim sNewAnnotationValue As String
        Dim bUpdatePrev As Boolean
        Dim bUpdateNext As Boolean

        otxtboxEdit = DirectCast(sender, TextBox)
        sNewAnnotationValue = ""
        Try

            ' Detached before anything else. The confirmation box and the removal of the editor
            ' both take focus away from it, which would otherwise raise LostFocus again and run
            ' the save a second time.
            RemoveHandler otxtboxEdit.LostFocus, AddressOf txtAnnotation_LostFocus
            RemoveHandler otxtboxEdit.KeyDown, AddressOf txtAnnotation_KeyDown


            If gTabletMode AndAlso gShowedVirtualKeyboard Then
                HideVirtualKeyboard()
            End If

            ' Uses the selected row, which the double-click required to exist, as the row being
            ' edited.
            olvwItem = lvwPlaylistItems.SelectedItems(0)
            If olvwItem Is Nothing Then Exit Sub

            omediaitem = DirectCast(olvwItem.Tag, MediaItem)
            Dim ouserannotation As UserAnnotation = Nothing
            ' Each pass that does not match resets ouserannotation, so after the loop it holds the
            ' match or Nothing.
            For i As Integer = 0 To omediaitem.UserAnnotations.Count - 1
                ouserannotation = omediaitem.UserAnnotations.Item(i)
                If otxtboxEdit.Name = "txtcol" & ouserannotation.AnnotationName Then
                    bExists = True
                    Exit For
                Else
                    ouserannotation = Nothing
                End If
            Next i

            If Not bExists Then
                ' A missing annotation is created with ID 0 and an empty value, and added to the
                ' item before the comparison below. So an empty edit still leaves an empty
                ' annotation attached to the item.
                ouserannotation = New UserAnnotation(0, Replace(otxtboxEdit.Name, "txtcol", ""), "", omediaitem.MediaItemID)
                omediaitem.UserAnnotations.Add(ouserannotation)
            End If

            If Not ouserannotation Is Nothing And Not ouserannotation.Value = otxtboxEdit.Text Then
                sNewAnnotationValue = otxtboxEdit.Text

                ' Three-way result: Nothing (Cancel) saves nothing, False saves only this row, and
                ' True also saves the matching neighbouring rows. The ByRef flags report which
                ' direction has a neighbour.
                Dim processPlayInfo As Boolean? = checkIfNeedToUpdateAdjacentPlays(olvwItem, ouserannotation.AnnotationName, bUpdatePrev, bUpdateNext)
                Dim ocolheaderAnnotation As ColumnHeader
                ' HasValue is true for both Yes and No, so the edited row is updated in either
                ' case; only Cancel discards the edit.
                If processPlayInfo.HasValue Then

                    ouserannotation.Value = sNewAnnotationValue
                    ocolheaderAnnotation = lvwPlaylistItems.Columns("col" & ouserannotation.AnnotationName)
                    If Not ocolheaderAnnotation Is Nothing Then olvwItem.SubItems(ocolheaderAnnotation.Index).Text = ouserannotation.Value
                End If
                ' When processPlayInfo is Nothing this comparison gives Nothing, which If treats
                ' as False.
                If processPlayInfo = True Then
                    ' True is only returned when a neighbour flag was set, and a flag is only set
                    ' when this row is a Play, so the conversion holds here.
                    Dim oplayData As JalnoTra.Play = omediaitem
                    Dim oFoundPlay As JalnoTra.Play
                    Dim olvwItemFound As ListViewItem


                    ' Walks down the list and stops at the end, at the first row that is not a
                    ' Play, or at the first Play with a different GameKey or PlayID. Each row in
                    ' the run gets the annotation, found or newly created, set to the new value,
                    ' and its cell text updated.
                    If bUpdateNext Then
                        olvwItemFound = olvwItem
                        Do While olvwItemFound.Index + 1 < lvwPlaylistItems.Items.Count
                            olvwItemFound = lvwPlaylistItems.Items(olvwItemFound.Index + 1)
                            omediaitem = olvwItemFound.Tag

                            ' The type is compared by its full name string, so only an exact
                            ' JalnoTra.Play carries the run on.
                            If omediaitem.GetType.ToString <> "JalnoTra.Play" Then Exit Do

                            oFoundPlay = omediaitem
                            If oplayData.GameKey = oFoundPlay.GameKey And oplayData.PlayID = oFoundPlay.PlayID Then
                                bExists = False
                                For i As Integer = 0 To oFoundPlay.UserAnnotations.Count - 1
                                    ouserannotation = oFoundPlay.UserAnnotations.Item(i)
                                    If otxtboxEdit.Name = "txtcol" & ouserannotation.AnnotationName Then
                                        bExists = True
                                        Exit For
                                    Else
                                        ouserannotation = Nothing
                                    End If
                                Next i

                                If Not bExists Then
                                    ouserannotation = New UserAnnotation(0, Replace(otxtboxEdit.Name, "txtcol", ""), "", oFoundPlay.MediaItemID)
                                    oFoundPlay.UserAnnotations.Add(ouserannotation)
                                End If
                                If Not ouserannotation Is Nothing Then
                                    ouserannotation.Value = sNewAnnotationValue
                                    ocolheaderAnnotation = lvwPlaylistItems.Columns("col" & ouserannotation.AnnotationName)
                                    If Not ocolheaderAnnotation Is Nothing Then olvwItemFound.SubItems(ocolheaderAnnotation.Index).Text = ouserannotation.Value
                                End If
                            Else
                                Exit Do
                            End If
                        Loop
                    End If

                    ' The same walk upward, starting again from the edited row.
                    If bUpdatePrev Then
                        olvwItemFound = olvwItem
                        Do While olvwItemFound.Index - 1 >= 0
                            olvwItemFound = lvwPlaylistItems.Items(olvwItemFound.Index - 1)
                            omediaitem = olvwItemFound.Tag

                            If omediaitem.GetType.ToString <> "JalnoTra.Play" Then Exit Do
                            oFoundPlay = omediaitem
                            If oplayData.GameKey = oFoundPlay.GameKey And oplayData.PlayID = oFoundPlay.PlayID Then
                                bExists = False
                                For i As Integer = 0 To oFoundPlay.UserAnnotations.Count - 1
                                    ouserannotation = oFoundPlay.UserAnnotations.Item(i)
                                    If otxtboxEdit.Name = "txtcol" & ouserannotation.AnnotationName Then
                                        bExists = True
                                        Exit For
                                    Else
                                        ouserannotation = Nothing
                                    End If
                                Next i

                                If Not bExists Then
                                    ouserannotation = New UserAnnotation(0, Replace(otxtboxEdit.Name, "txtcol", ""), "", oFoundPlay.MediaItemID)
                                    oFoundPlay.UserAnnotations.Add(ouserannotation)
                                End If
                                If Not ouserannotation Is Nothing Then
                                    ouserannotation.Value = sNewAnnotationValue
                                    ocolheaderAnnotation = lvwPlaylistItems.Columns("col" & ouserannotation.AnnotationName)
                                    If Not ocolheaderAnnotation Is Nothing Then olvwItemFound.SubItems(ocolheaderAnnotation.Index).Text = ouserannotation.Value
                                End If
                            Else
                                Exit Do
                            End If

                        Loop
                    End If
                End If
            End If

        Catch ex As Exception
            ' On error the handlers are detached again and the message is shown; the Finally block
            ' still removes the editor.
            RemoveHandler otxtboxEdit.LostFocus, AddressOf txtAnnotation_LostFocus
            RemoveHandler otxtboxEdit.KeyDown, AddressOf txtAnnotation_KeyDown

            NFLMessageBox.Messagebox.Show("Error saving annotation value for media item. " & vbCrLf & vbCrLf & ex.Message, gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
        Finally
            Try
                ' Removes and disposes the shadow panel and the editor and gives focus back to the
                ' list view. Errors during this cleanup are ignored.
                lvwPlaylistItems.Controls.Remove(mShadowPanel)
                mShadowPanel.Dispose()
                ' The editor is found in the list view's controls by the name it was given when it
                ' was made.
                lvwPlaylistItems.Controls.Remove(lvwPlaylistItems.Controls(otxtboxEdit.Name))
                otxtboxEdit.Dispose()
                lvwPlaylistItems.Focus()
            Catch ex As Exception
            End Try
        End Try

    End Sub
    ''' <summary>
    ''' Checks only the rows directly above and below. A flag is set True when both rows are Plays
    ''' with equal GameKey and PlayID. If either flag is set, it asks Yes/No/Cancel: Yes returns
    ''' True and Cancel returns Nothing. No, or having no matching neighbour, returns False.
    ''' </summary>
    Private Function checkIfNeedToUpdateAdjacentPlays(ByVal olvwItem As ListViewItem, ByVal fieldName As String, ByRef bUpdatePrev As Boolean, ByRef bUpdateNext As Boolean) As Boolean?
        Dim currentIndex As Integer = olvwItem.Index
        Dim omediaitem As MediaItem = olvwItem.Tag
        Dim omediaitemnext As MediaItem

        ' If a neighbour is not a Play, its flag is left unassigned and keeps the caller's value;
        ' both callers pass new locals that start False.
        If currentIndex + 1 < lvwPlaylistItems.Items.Count Then
            olvwItem = lvwPlaylistItems.Items(currentIndex + 1)
            omediaitemnext = olvwItem.Tag
            If omediaitem.GetType.ToString = "JalnoTra.Play" And omediaitemnext.GetType.ToString = "JalnoTra.Play" Then
                Dim oplayData As JalnoTra.Play = omediaitem
                Dim onextPlay As JalnoTra.Play = omediaitemnext
                ' For example, a Play with GameKey 10 and PlayID 5 followed by another with
                ' GameKey 10 and PlayID 5 sets bUpdateNext to True.
                If oplayData.GameKey = onextPlay.GameKey And oplayData.PlayID = onextPlay.PlayID Then
                    bUpdateNext = True
                Else
                    bUpdateNext = False
                End If
            End If
        End If

        If currentIndex - 1 >= 0 Then
            olvwItem = lvwPlaylistItems.Items(currentIndex - 1)
            omediaitemnext = olvwItem.Tag
            If omediaitem.GetType.ToString = "JalnoTra.Play" And omediaitemnext.GetType.ToString = "JalnoTra.Play" Then
                Dim oplayData As JalnoTra.Play = omediaitem
                Dim onextPlay As JalnoTra.Play = omediaitemnext
                If oplayData.GameKey = onextPlay.GameKey And oplayData.PlayID = onextPlay.PlayID Then
                    bUpdatePrev = True
                Else
                    bUpdatePrev = False
                End If
            End If
        End If

        If bUpdatePrev Or bUpdateNext Then
            ' The prompt names the field, for example 'Name' or the annotation name, and offers to
            ' change it for every view of this play.
            Dim results As DialogResult = NFLMessageBox.Messagebox.Show("Would you like to change the '" & fieldName & "' field for all views of this play?   ", gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            If results = Windows.Forms.DialogResult.Yes Then
                Return True
            ElseIf results = Windows.Forms.DialogResult.Cancel Then
                Return Nothing
            End If
        End If
        ' Reached on No as well as when there is no matching neighbour, so both cases save only
        ' the edited row.
        Return False
    End Function

    ''' <summary>
    ''' The name editor's keys: Enter saves, Escape undoes and then saves, and Ctrl+A selects all.
    ''' </summary>
    Private Sub MediaItemName_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            MediaItemName_LostFocus(sender, e)
        ElseIf e.KeyCode = Keys.Escape Then
            e.Handled = True
            e.SuppressKeyPress = True
            DirectCast(sender, TextBox).Undo()
            MediaItemName_LostFocus(sender, e)
        ElseIf e.Control And e.KeyCode = Keys.A Then
            DirectCast(sender, TextBox).SelectAll()
        End If

    End Sub

    ''' <summary>
    ''' Saves a name edit. It compares the text with MediaItem.Name, asks the same three-way
    ''' question, and writes the name to the item and column 3. On Yes it also copies the name down
    ''' the run of rows above and below that have the same GameKey and PlayID.
    ''' </summary>
    Private Sub MediaItemName_LostFocus(ByVal sender As Object, ByVal e As EventArgs)

        Dim otxtboxEdit As TextBox
        Dim olvwItem As ListViewItem
        Dim omediaitem As MediaItem
        Dim bUpdatePrev As Boolean
        Dim bUpdateNext As Boolean

        otxtboxEdit = DirectCast(sender, TextBox)
        Try
            ' Detached first, for the same reason as in the annotation handler: the prompt and the
            ' removal of the editor would raise LostFocus again.
            RemoveHandler otxtboxEdit.LostFocus, AddressOf MediaItemName_LostFocus
            RemoveHandler otxtboxEdit.KeyDown, AddressOf MediaItemName_KeyDown
            If gTabletMode AndAlso gShowedVirtualKeyboard Then
                HideVirtualKeyboard()
            End If

            olvwItem = lvwPlaylistItems.SelectedItems(0)
            If olvwItem Is Nothing Then Exit Sub

            omediaitem = olvwItem.Tag

            ' An unchanged name, for example after Escape, skips the prompt and goes straight to
            ' cleanup.
            If Not omediaitem.Name = otxtboxEdit.Text Then

                Dim processPlayInfo As Boolean? = checkIfNeedToUpdateAdjacentPlays(olvwItem, "Name", bUpdatePrev, bUpdateNext)
                If processPlayInfo.HasValue Then
                    omediaitem.Name = otxtboxEdit.Text
                    olvwItem.SubItems(3).Text = omediaitem.Name
                End If
                If processPlayInfo = True Then
                    ' Can only be reached when a neighbour flag was set, which requires this row
                    ' to be a Play.
                    Dim oplayData As JalnoTra.Play = omediaitem
                    Dim oFoundPlay As JalnoTra.Play
                    Dim olvwItemFound As ListViewItem
                    ' Downward walk: it stops at the end, at a row that is not a Play, or at a
                    ' different GameKey or PlayID.
                    If bUpdateNext Then
                        olvwItemFound = olvwItem
                        Do While olvwItemFound.Index + 1 < lvwPlaylistItems.Items.Count
                            olvwItemFound = lvwPlaylistItems.Items(olvwItemFound.Index + 1)
                            omediaitem = olvwItemFound.Tag
                            If omediaitem.GetType.ToString <> "JalnoTra.Play" Then Exit Do

                            oFoundPlay = omediaitem
                            If oplayData.GameKey = oFoundPlay.GameKey And oplayData.PlayID = oFoundPlay.PlayID Then
                                oFoundPlay.Name = otxtboxEdit.Text
                                olvwItemFound.SubItems(3).Text = oFoundPlay.Name
                            Else
                                Exit Do
                            End If
                        Loop
                    End If

                    ' Upward walk from the edited row, with the same stop rules.
                    If bUpdatePrev Then
                        olvwItemFound = olvwItem
                        Do While olvwItemFound.Index - 1 >= 0
                            olvwItemFound = lvwPlaylistItems.Items(olvwItemFound.Index - 1)
                            omediaitem = olvwItemFound.Tag
                            If omediaitem.GetType.ToString <> "JalnoTra.Play" Then Exit Do

                            oFoundPlay = omediaitem
                            If oplayData.GameKey = oFoundPlay.GameKey And oplayData.PlayID = oFoundPlay.PlayID Then
                                oFoundPlay.Name = otxtboxEdit.Text
                                olvwItemFound.SubItems(3).Text = oFoundPlay.Name
                            Else
                                Exit Do
                            End If
                        Loop
                    End If

                End If

            End If

        Catch ex As Exception
            ' On error the handlers are detached again and the error is shown; Finally still
            ' cleans up.
            RemoveHandler otxtboxEdit.LostFocus, AddressOf MediaItemName_LostFocus
            RemoveHandler otxtboxEdit.KeyDown, AddressOf MediaItemName_KeyDown

            NFLMessageBox.Messagebox.Show("Error saving 'Name' value for media item. " & vbCrLf & vbCrLf & ex.Message, gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
        Finally
            Try

                lvwPlaylistItems.Controls.Remove(mShadowPanel)
                mShadowPanel.Dispose()
                ' Removes the name editor by the fixed name "MediaItemName" set when it was made.
                lvwPlaylistItems.Controls.Remove(lvwPlaylistItems.Controls("MediaItemName"))
                otxtboxEdit.Dispose()
                lvwPlaylistItems.Focus()
            Catch ex As Exception
            End Try
        End Try

    End Sub
    ''' <summary>
    ''' The description editor's keys: Enter and Escape both hand over to
    ''' MediaItemDescription_LostFocus, and Escape calls Undo first and marks the key handled.
    ''' </summary>
    Private Sub MediaItemDescription_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            MediaItemDescription_LostFocus(sender, e)
        ElseIf e.KeyCode = Keys.Escape Then
            e.Handled = True
            e.SuppressKeyPress = True
            DirectCast(sender, TextBox).Undo()
            MediaItemDescription_LostFocus(sender, e)
        ElseIf e.Control And e.KeyCode = Keys.A Then
            DirectCast(sender, TextBox).SelectAll()
        End If
    End Sub

#End Region

End Class
