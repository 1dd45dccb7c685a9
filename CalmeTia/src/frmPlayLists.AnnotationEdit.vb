' Commits in-place annotation edits made in a TextBox laid over the playlist item list, and styles
' the playlist toolbar, breadcrumb and tree. An edit ends through txtAnnotation_LostFocus, which
' txtAnnotation_KeyDown also calls directly for Enter and Escape. That method writes the text into
' the matching UserAnnotation of the selected MediaItem and updates its list cell. When
' CheckIfNeedToUpdateAdjacentPlays allows it, the value is also copied to neighbouring rows with
' the same game key and play ID. Cleanup then disposes the editor and shadowPanel and refocuses
' the list, while the hover handlers wired in InitToolbar and the breadcrumb event set local
' colors on enter and clear them on leave.
Imports System.Configuration
Imports System.IO
Imports System.ComponentModel

Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports Telerik.WinControls.Layouts
Imports Telerik.WinControls.Primitives
Imports Telerik.WinControls.Data

Imports JalnoTra
Imports CalmeTia.TelerikHelpers
Imports CalmeTia.Models

Partial Public Class frmPlayLists
  Inherits VisionDialogFormBase
  Implements ISubscriber

  ' Annotation handling
#Region "Annotation"

  ''' <summary>
  ''' Ends an annotation edit, either on focus loss or when called from txtAnnotation_KeyDown. The
  ''' editor's Name identifies the annotation as "txtcol" plus the annotation name, and the list
  ''' column for it is "col" plus the same name. For example, an editor named "txtcolNotes" targets
  ''' annotation "Notes" shown in column "colNotes".
  ''' </summary>
  Private Sub txtAnnotation_LostFocus(sender As Object, e As EventArgs)

    Dim textBox As TextBox = CType(sender, TextBox)

    Try
      ' Both handlers are detached first. The later Remove, Dispose and Focus calls move focus off
      ' the editor, and this keeps them from entering this method a second time. So after Enter
      ' has committed through KeyDown, the following focus loss does nothing.
      RemoveHandler textBox.LostFocus, AddressOf txtAnnotation_LostFocus
      RemoveHandler textBox.KeyDown, AddressOf txtAnnotation_KeyDown

      ' The edit applies to the first selected row, whose Tag holds the MediaItem whose
      ' annotations are changed.
      Dim selectedItem As ListViewDataItem = rlvwPlaylistItems.SelectedItems(0)

      If (selectedItem Is Nothing) Then
        Return
      End If

      Dim selectedMediaItem As MediaItem = selectedItem.Tag

      ' Linear search by name. The variable is reset at the end of each pass, so it is Nothing
      ' after the loop when no annotation matched.
      Dim userAnnotation As UserAnnotation = Nothing
      For i As Integer = 0 To selectedMediaItem.UserAnnotations.Count - 1
        userAnnotation = selectedMediaItem.UserAnnotations.Item(i)
        If (textBox.Name = "txtcol" + userAnnotation.AnnotationName) Then
          Exit For
        End If
        userAnnotation = Nothing
      Next

      ' A missing annotation is created with id 0 and an empty value, named by stripping "txtcol"
      ' from the editor name, and added to the item before any value is written.
      If (userAnnotation Is Nothing) Then
        userAnnotation = New UserAnnotation(0, Replace(textBox.Name, "txtcol", ""), "", selectedMediaItem.MediaItemID)
        selectedMediaItem.UserAnnotations.Add(userAnnotation)
      End If

      ' Get the unique value
      Dim uniqueValue As String = ""
      Dim selectedGameKey As String = ""
      Dim selectedPlayID As String = ""
      Dim clipGameKey As String = ""
      Dim clipPlayID As String = ""

      ' Set unique value 
      If Not userAnnotation Is Nothing And userAnnotation.Value <> textBox.Text Then
        ' Reached only when the typed text differs from the stored value. An unchanged focus loss,
        ' or an Escape that restored the original text, leaves every item untouched.
        uniqueValue = textBox.Text

        ' enumerate annotation field name and items to see if any items come before or after it itemData1 value
        Dim annotationUpdateBefore As Boolean
        ' The nullable result has three cases. Nothing aborts and keeps all values, False writes
        ' only the selected row, and True writes it and then walks the neighbours in the
        ' directions whose flags are True after the call.
        Dim annotationUpdateAfter As Boolean

        ' Check if we need to save playlist.  If the user aborts we exit out of loop.
        Dim checkSavePlaylist As Boolean? = CheckIfNeedToUpdateAdjacentPlays(selectedItem, userAnnotation.AnnotationName, annotationUpdateBefore, annotationUpdateAfter)

        ' Check for abort and apply selection if no abort.
        If checkSavePlaylist.HasValue Then

          ' Set value
          userAnnotation.Value = uniqueValue

          ' Update the listview view item
          Dim annotColumn As ListViewDetailColumn = rlvwPlaylistItems.Columns("col" + userAnnotation.AnnotationName)
          ' The model value is stored even when no column with that name exists; only the visible
          ' cell update is skipped.
          If Not (annotColumn Is Nothing) Then
            selectedItem.SubItems(annotColumn.Index).Text = userAnnotation.Value
          End If

        End If

        ' Check if the setting is on for applying forward or backward
        If checkSavePlaylist = True Then

          ' Update the annotation on subsequent items for currently selectedItem's GameKey & PlayID (same Play).

          If selectedMediaItem.GetType().ToString() = "JalnoTra.Play" Then
            ' A Play carries its keys directly. These two strings become the reference for every
            ' neighbour comparison in both walks.
            Dim selectedPlay As JalnoTra.Play = CType(selectedMediaItem, JalnoTra.Play)
            selectedGameKey = selectedPlay.GameKey
            selectedPlayID = selectedPlay.PlayID
          ElseIf selectedMediaItem.GetType().ToString() = "JalnoTra.VideoClip" Then
            ' Extract game key and play id from "0000_00000_00_00_000.mp4"   => "0000" & "00000"
            Dim selectedVideoClip As JalnoTra.VideoClip = CType(selectedMediaItem, JalnoTra.VideoClip)
            ' Example: the clip file "0012_00345_01_02_003.mp4" splits into five parts. CInt turns
            ' "0012" into 12 and "00345" into 345, so the keys are "12" and "345" without leading
            ' zeros. A name that does not give five parts with numeric first two parts leaves both
            ' keys empty.
            Dim splitClipNameArray As String() = System.IO.Path.GetFileName(selectedVideoClip.RelativePath).Split("_")
            If splitClipNameArray.Count = 5 AndAlso IsNumeric(splitClipNameArray(0)) AndAlso IsNumeric(splitClipNameArray(1)) Then
              Dim tmpInt As Integer = CInt(System.IO.Path.GetFileName(selectedVideoClip.RelativePath).Split("_")(0))
              selectedGameKey = tmpInt.ToString
              tmpInt = CInt(System.IO.Path.GetFileName(selectedVideoClip.RelativePath).Split("_")(1))
              selectedPlayID = tmpInt.ToString
            End If
          End If

          ' The forward walk steps one index at a time and stops at the first row that mismatches,
          ' so only the contiguous run of the same play changes. For example, if rows 4 to 6 share
          ' keys and row 7 does not, an edit on row 4 writes rows 5 and 6.
          If annotationUpdateAfter = True Then
            ' Start walking the ListView items after the selected index.
            Dim nextSelectedItem As ListViewDataItem = selectedItem
            ' The bound stops the walk after the last row; a selected last row skips the loop
            ' entirely.
            While (nextSelectedItem.Index + 1) < rlvwPlaylistItems.Items.Count
              nextSelectedItem = rlvwPlaylistItems.Items(nextSelectedItem.Index + 1)
              Dim selectedItemMediaItem As MediaItem = nextSelectedItem.Tag

              If selectedItemMediaItem.GetType().ToString() = "JalnoTra.Play" Then

                Dim selectedItemPlay As JalnoTra.Play = CType(selectedItemMediaItem, JalnoTra.Play)
                ' A differing key ends the whole walk rather than skipping the row, so a later row
                ' of the same play past a gap is not updated.
                If Not (selectedGameKey = selectedItemPlay.GameKey And selectedPlayID = selectedItemPlay.PlayID) Then
                  Exit While
                End If

                ' Only look for matching userAnnotations.  
                Dim thisUserAnnotation As UserAnnotation = Nothing
                ' Same name search as for the selected item, with a flag recording whether a match
                ' was found.
                Dim userFoundAnnotation As Boolean = False
                For j As Integer = 0 To selectedItemPlay.UserAnnotations.Count - 1
                  thisUserAnnotation = selectedItemPlay.UserAnnotations.Item(j)
                  If (textBox.Name = "txtcol" + thisUserAnnotation.AnnotationName) Then
                    userFoundAnnotation = True
                    Exit For
                  End If
                  thisUserAnnotation = Nothing
                Next

                ' A neighbour without this annotation gets a new one named from the editor, so
                ' every row in the run ends up holding the value.
                If userFoundAnnotation = False Then
                  thisUserAnnotation = New UserAnnotation(0, Replace(textBox.Name, "txtcol", ""), "", selectedItemPlay.MediaItemID)
                  selectedItemPlay.UserAnnotations.Add(thisUserAnnotation)
                End If

                ' Set unique value and update the listview item sub-item.
                If Not thisUserAnnotation Is Nothing Then
                  thisUserAnnotation.Value = uniqueValue
                  ' Update the listview view item
                  Dim thisAnnotColumn As ListViewDetailColumn = rlvwPlaylistItems.Columns("col" + thisUserAnnotation.AnnotationName)
                  If Not (thisAnnotColumn Is Nothing) Then
                    nextSelectedItem.SubItems(thisAnnotColumn.Index) = thisUserAnnotation.Value
                  End If
                End If
              ElseIf selectedItemMediaItem.GetType().ToString() = "JalnoTra.VideoClip" Then
                Dim selectedItemVideoClip As JalnoTra.VideoClip = CType(selectedItemMediaItem, JalnoTra.VideoClip)
                Dim tmpSplitClipNameArray As String() = System.IO.Path.GetFileName(selectedItemVideoClip.RelativePath).Split("_")

                ' A clip name that does not parse ends the walk, since its play cannot be
                ' determined.
                If tmpSplitClipNameArray.Count = 5 AndAlso IsNumeric(tmpSplitClipNameArray(0)) AndAlso IsNumeric(tmpSplitClipNameArray(1)) Then
                  Dim tmpInt As Integer = CInt(System.IO.Path.GetFileName(selectedItemVideoClip.RelativePath).Split("_")(0))
                  clipGameKey = tmpInt.ToString
                  tmpInt = CInt(System.IO.Path.GetFileName(selectedItemVideoClip.RelativePath).Split("_")(1))
                  clipPlayID = tmpInt.ToString
                Else
                  Exit While
                End If

                ' Clip keys were normalised by CInt, so they are compared as plain numbers without
                ' leading zeros against the reference keys.
                If Not (selectedGameKey = clipGameKey And selectedPlayID = clipPlayID) Then
                  Exit While
                End If

                ' Only look for matching userAnnotations.  
                Dim thisUserAnnotation As UserAnnotation = Nothing
                Dim userFoundAnnotation As Boolean = False
                For j As Integer = 0 To selectedItemVideoClip.UserAnnotations.Count - 1
                  thisUserAnnotation = selectedItemVideoClip.UserAnnotations.Item(j)
                  If (textBox.Name = "txtcol" + thisUserAnnotation.AnnotationName) Then
                    userFoundAnnotation = True
                    Exit For
                  End If
                  thisUserAnnotation = Nothing
                Next

                If userFoundAnnotation = False Then
                  thisUserAnnotation = New UserAnnotation(0, Replace(textBox.Name, "txtcol", ""), "", selectedItemVideoClip.MediaItemID)
                  selectedItemVideoClip.UserAnnotations.Add(thisUserAnnotation)
                End If

                ' Set unique value and update the listview item sub-item.
                If Not thisUserAnnotation Is Nothing Then
                  thisUserAnnotation.Value = uniqueValue
                  ' Update the listview view item
                  Dim thisAnnotColumn As ListViewDetailColumn = rlvwPlaylistItems.Columns("col" + thisUserAnnotation.AnnotationName)
                  If Not (thisAnnotColumn Is Nothing) Then
                    nextSelectedItem.SubItems(thisAnnotColumn.Index) = thisUserAnnotation.Value
                  End If
                End If
              Else
                ' Rows that are neither a Play nor a VideoClip end the walk.
                Exit While
              End If

            End While
          End If

          ' The backward walk mirrors the forward one down to index 0, using the same reference
          ' keys. It runs after the forward walk, so one edit can fill both sides of the selected
          ' row.
          If annotationUpdateBefore = True Then

            ' Start walking the ListView items before the selected index, and ONLY if they have the same game key & play id.
            Dim prevSelectedItem As ListViewDataItem = selectedItem

            While (prevSelectedItem.Index - 1) >= 0
              prevSelectedItem = rlvwPlaylistItems.Items(prevSelectedItem.Index - 1)
              Dim prevSelectedItemMediaItem As MediaItem = prevSelectedItem.Tag


              If prevSelectedItemMediaItem.GetType().ToString() = "JalnoTra.Play" Then

                Dim prevSelectedItemPlay As JalnoTra.Play = CType(prevSelectedItemMediaItem, JalnoTra.Play)
                If Not (selectedGameKey = prevSelectedItemPlay.GameKey And selectedPlayID = prevSelectedItemPlay.PlayID) Then
                  Exit While
                End If

                ' Only look for matching userAnnotations.  
                Dim prevUserAnnotation As UserAnnotation = Nothing
                Dim prevUserFoundAnnotation As Boolean = False
                For j As Integer = 0 To prevSelectedItemPlay.UserAnnotations.Count - 1
                  prevUserAnnotation = prevSelectedItemPlay.UserAnnotations.Item(j)
                  If (textBox.Name = "txtcol" + prevUserAnnotation.AnnotationName) Then
                    prevUserFoundAnnotation = True
                    Exit For
                  End If
                  prevUserAnnotation = Nothing
                Next

                If prevUserFoundAnnotation = False Then
                  prevUserAnnotation = New UserAnnotation(0, Replace(textBox.Name, "txtcol", ""), "", prevSelectedItemPlay.MediaItemID)
                  prevSelectedItemPlay.UserAnnotations.Add(prevUserAnnotation)
                End If

                ' Set unique value and update the listview item sub-item.
                If Not prevUserAnnotation Is Nothing Then
                  prevUserAnnotation.Value = uniqueValue
                  ' Update the listview view item
                  Dim thisAnnotColumn As ListViewDetailColumn = rlvwPlaylistItems.Columns("col" + prevUserAnnotation.AnnotationName)
                  If Not (thisAnnotColumn Is Nothing) Then
                    prevSelectedItem.SubItems(thisAnnotColumn.Index) = prevUserAnnotation.Value
                  End If
                End If

              ElseIf prevSelectedItemMediaItem.GetType().ToString() = "JalnoTra.VideoClip" Then
                Dim prevSelectedItemVideoClip As JalnoTra.VideoClip = CType(prevSelectedItemMediaItem, JalnoTra.VideoClip)
                Dim tmpSplitClipNameArray As String() = System.IO.Path.GetFileName(prevSelectedItemVideoClip.RelativePath).Split("_")

                ' Same five-part parsing as for the selected clip; clipGameKey and clipPlayID are
                ' reassigned here before every comparison.
                If tmpSplitClipNameArray.Count = 5 AndAlso IsNumeric(tmpSplitClipNameArray(0)) AndAlso IsNumeric(tmpSplitClipNameArray(1)) Then
                  Dim tmpInt As Integer = CInt(System.IO.Path.GetFileName(prevSelectedItemVideoClip.RelativePath).Split("_")(0))
                  clipGameKey = tmpInt.ToString
                  tmpInt = CInt(System.IO.Path.GetFileName(prevSelectedItemVideoClip.RelativePath).Split("_")(1))
                  clipPlayID = tmpInt.ToString
                Else
                  Exit While
                End If

                ' check if game key & play id match - if not exit out of loop
                If Not (selectedGameKey = clipGameKey And selectedPlayID = clipPlayID) Then
                  Exit While
                End If

                ' Only look for matching userAnnotations.  
                Dim prevUserAnnotation As UserAnnotation = Nothing
                Dim prevUserFoundAnnotation As Boolean = False
                For j As Integer = 0 To prevSelectedItemVideoClip.UserAnnotations.Count - 1
                  prevUserAnnotation = prevSelectedItemVideoClip.UserAnnotations.Item(j)
                  If (textBox.Name = "txtcol" + prevUserAnnotation.AnnotationName) Then
                    prevUserFoundAnnotation = True
                    Exit For
                  End If
                  prevUserAnnotation = Nothing
                Next

                If prevUserFoundAnnotation = False Then
                  prevUserAnnotation = New UserAnnotation(0, Replace(textBox.Name, "txtcol", ""), "", prevSelectedItemVideoClip.MediaItemID)
                  prevSelectedItemVideoClip.UserAnnotations.Add(prevUserAnnotation)
                End If

                ' Set unique value and update the listview item sub-item.
                If Not prevUserAnnotation Is Nothing Then
                  prevUserAnnotation.Value = uniqueValue
                  ' Update the listview view item
                  Dim thisAnnotColumn As ListViewDetailColumn = rlvwPlaylistItems.Columns("col" + prevUserAnnotation.AnnotationName)
                  If Not (thisAnnotColumn Is Nothing) Then
                    prevSelectedItem.SubItems(thisAnnotColumn.Index) = prevUserAnnotation.Value
                  End If
                End If

              Else
                ' Exit while loop because not a play or videoclip
                Exit While
              End If
            End While
          End If
        End If
      End If

    Catch ex As Exception
      ' On any error the handlers are detached again and a message shows the exception text. The
      ' Return still lets Finally run the cleanup.
      RemoveHandler textBox.LostFocus, AddressOf txtAnnotation_LostFocus
      RemoveHandler textBox.KeyDown, AddressOf txtAnnotation_KeyDown
      RadMessageBox.Show("Error saving annotation value for media item. " & vbCrLf & vbCrLf + ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
      Return
    Finally
      ' Cleanup runs on every path, including the early Return and the error path. The editor is
      ' found in the list's Controls by its own Name, and errors here are swallowed so a failed
      ' removal raises no second message.
      Try
        ' Ensure the editbox is removed
        Me.rlvwPlaylistItems.Controls.Remove(shadowPanel) 'added this to remove shadow and dispose of panel
        shadowPanel.Dispose()
        Me.rlvwPlaylistItems.Controls.Remove(Me.rlvwPlaylistItems.Controls(textBox.Name)) 'the textbox is named the same as the key added above in BeginEdit
        textBox.Dispose() 'added disposal of text edit tool that gets passed here
        rlvwPlaylistItems.Focus()
      Catch exx As Exception
      End Try
    End Try

  End Sub

  ''' <summary>
  ''' Key handling for the annotation editor; only Enter and Escape end the edit.
  ''' </summary>
  Private Sub txtAnnotation_KeyDown(sender As Object, e As KeyEventArgs)

    If e.KeyCode = Keys.Enter Then
      ' Enter commits the current text through the same path as a focus loss.
      txtAnnotation_LostFocus(sender, e)
    ElseIf (e.KeyCode = Keys.Escape) Then
      ' The key is marked as consumed, so no KeyPress follows and it is not passed on.
      e.Handled = True
      e.SuppressKeyPress = True
      ' Undo reverts the last edit operation of the TextBox. The commit that follows then changes
      ' nothing if the restored text equals the stored value.
      CType(sender, TextBox).Undo()
      txtAnnotation_LostFocus(sender, e)
    ElseIf e.Control And e.KeyCode = Keys.A Then
      CType(sender, TextBox).SelectAll()
    End If

  End Sub

#End Region

  Private Sub rcbrPlaylistTools_SizeChanged(sender As Object, e As EventArgs) Handles rcbrPlaylistTools.SizeChanged
    ' The play strip's position is computed from the current toolbar width, so it must be
    ' recomputed on every resize.
    RightAlignPlayButton()
  End Sub

  Private Sub CommandBarButton_MouseEnter(sender As Object, e As EventArgs)
    Dim button As CommandBarButton = CType(sender, CommandBarButton)
    If (button IsNot Nothing) Then
      ' Local values set here are cleared again by CommandBarButton_MouseLeave.
      button.GradientStyle = GradientStyles.Solid
      button.BackColor = HoverItemBackColor
    End If
  End Sub

  Private Sub CommandBarButton_MouseLeave(sender As Object, e As EventArgs)
    Dim button As CommandBarButton = CType(sender, CommandBarButton)
    If (button IsNot Nothing) Then
      ' Resetting the local values lets gradient and back color fall back to their theme or
      ' inherited values.
      button.ResetValue(LightVisualElement.GradientStyleProperty, ValueResetFlags.Local)
      button.ResetValue(VisualElement.BackColorProperty, ValueResetFlags.Local)
    End If
  End Sub

  Private Sub SplitButton_MouseEnter(sender As Object, e As EventArgs)
    Dim splitButton As RadSplitButtonElement = CType(sender, RadSplitButtonElement)
    If (splitButton IsNot Nothing) Then
      ' The arrow and action parts are separate elements, so both fills get the hover color.
      splitButton.ArrowButton.Fill.BackColor = HoverItemBackColor
      splitButton.ActionButton.ButtonFillElement.BackColor = HoverItemBackColor
    End If
  End Sub

  Private Sub SplitButton_MouseLeave(sender As Object, e As EventArgs)
    Dim splitButton As RadSplitButtonElement = CType(sender, RadSplitButtonElement)
    If (splitButton IsNot Nothing) Then
      ' Clears only the local back colors set on enter, restoring the theme look of both parts.
      splitButton.ArrowButton.Fill.ResetValue(VisualElement.BackColorProperty, ValueResetFlags.Local)
      splitButton.ActionButton.ButtonFillElement.ResetValue(VisualElement.BackColorProperty, ValueResetFlags.Local)
    End If
  End Sub

  Private Sub bcrmbPlaylistTree_SplitButtonCreated(sender As Object, e As BreadCrumb.SplitButtonCreatedEventArgs) Handles bcrmbPlaylistTree.SplitButtonCreated
    ' Each split button the breadcrumb creates gets black text, solid fills and its own hover
    ' handler pair.
    e.SplitButtonElement.ArrowButton.ForeColor = System.Drawing.Color.Black
    e.SplitButtonElement.ArrowButton.Fill.GradientStyle = GradientStyles.Solid
    e.SplitButtonElement.ActionButton.ForeColor = System.Drawing.Color.Black
    e.SplitButtonElement.ActionButton.ButtonFillElement.GradientStyle = GradientStyles.Solid

    AddHandler e.SplitButtonElement.MouseEnter, AddressOf SplitButton_MouseEnter
    AddHandler e.SplitButtonElement.MouseLeave, AddressOf SplitButton_MouseLeave
  End Sub

  Private Sub lvwPlayList_VisualItemCreating(sender As Object, e As ListViewVisualItemCreatingEventArgs)
    ' Only default simple visual items are replaced. Entries of type Playlist get
    ' PlaylistVisualItem and all other entries get MediaItemVisualItem, and DirectCast requires
    ' each bound item to be a PlaylistItem.
    If (TypeOf e.VisualItem Is SimpleListViewVisualItem) Then
      Dim oPlayItem As PlaylistItem = DirectCast(e.DataItem.DataBoundItem, PlaylistItem)
      If (oPlayItem.ItemType = PlaylistItemType.Playlist) Then
          e.VisualItem = New PlaylistVisualItem()
      Else
          e.VisualItem = New MediaItemVisualItem()
      End If
    End If
  End Sub

  Private Sub trvPlayLists_NodeFormatting(sender As Object, e As TreeNodeFormattingEventArgs) Handles trvPlayLists.NodeFormatting
    ' Note: NodeDragOver for trvPlayLists_DragDrop takes care of what the Desktop node looks like during a drag over.    
    If (nodeCurrentDragOver IsNot Nothing AndAlso nodeCurrentDragOver.Equals(e.Node)) Then
      e.Node.ForeColor = System.Drawing.Color.Black
      e.NodeElement.ContentElement.BackColor = NodeDropBackColor
      e.NodeElement.ContentElement.GradientStyle = Telerik.WinControls.GradientStyles.Solid
      e.Node.Font = trvPlayLists.Font
    Else
      ' Every property is set in both branches so that a reused node element does not keep the
      ' drop highlight.
      e.Node.ForeColor = System.Drawing.Color.Black
      e.NodeElement.ContentElement.BackColor = System.Drawing.Color.White
      e.NodeElement.ContentElement.GradientStyle = Telerik.WinControls.GradientStyles.Solid
      e.Node.Font = trvPlayLists.Font
    End If
  End Sub

  '''<summary>Initialize the toolbar and apply styling</summary>
  Private Sub InitToolbar()

    ' Correct fill gradient for all strips
    For Each strip As CommandBarStripElement In rcbrPlaylistTools.CommandBarElement.Rows(0).Strips
      ' Only the strips of the first toolbar row are styled. Dragging, floating, the grip and the
      ' overflow button are all disabled so the strip layout stays fixed.
      strip.BorderColor = System.Drawing.Color.Black
      strip.BorderGradientStyle = GradientStyles.Solid
      strip.DrawBorder = False
      strip.EnableDragging = False
      strip.EnableFloating = False
      strip.OverflowButton.Visibility = ElementVisibility.Hidden
      strip.BackColor = System.Drawing.Color.White
      strip.GradientStyle = GradientStyles.Solid

      ' Disable dragging.
      strip.Grip.Visibility = ElementVisibility.Hidden

      For Each item As RadCommandBarBaseItem In strip.Items
        ' Only CommandBarButton items get hover handlers; other item kinds keep their default
        ' look.
        If (TypeOf item Is CommandBarButton) Then
          Dim button As CommandBarButton = DirectCast(item, CommandBarButton)
          AddHandler button.MouseEnter, AddressOf CommandBarButton_MouseEnter
          AddHandler button.MouseLeave, AddressOf CommandBarButton_MouseLeave
        End If
      Next
    Next

    ' Align play button to the far right of the Playlist Edit toolbar
    RightAlignPlayButton()

  End Sub

  '''<summary>Right align Play button on right of Playlist Tools toolbar</summary>
  Private Sub RightAlignPlayButton()
    ' Requires at least two strips on the first row and moves the second one. Example: with a
    ' toolbar 800 wide and a strip 120 wide, the desired X is 680, so the strip's right edge meets
    ' the bar's right edge.
    If rcbrPlaylistTools.CommandBarElement.Rows.Count > 0 AndAlso rcbrPlaylistTools.CommandBarElement.Rows(0).Strips.Count > 1 Then
      Dim stripPlay As CommandBarStripElement = rcbrPlaylistTools.CommandBarElement.Rows(0).Strips(1)
      stripPlay.DesiredLocation = New Drawing.PointF(CType(rcbrPlaylistTools.Width - stripPlay.Size.Width, Single), CType(stripPlay.Location.Y, Single))
    End If
  End Sub

  Public Sub DisableCloudPlaylistsUI()
    ' Removes the cloud root from the tree and clears the reference, so a second call does nothing
    ' here.
    If oNodeCloudRoot IsNot Nothing Then
      trvPlayLists.Nodes.Remove(oNodeCloudRoot)  'just remove the tree node
      oNodeCloudRoot = Nothing
    End If
    ' The reorder runs only while column 2 reads "Date". Each insert shifts later columns right by
    ' one. After the insert at 2, indexes 3 and 4 hold the columns that were at 2 and 3, and the
    ' two stored columns are then inserted at 6 and 7.
    If lvwCloudMediaItems.Columns.Item(2).Text = "Date" Then 'if columns are backwards then fix
      lvwCloudMediaItems.Columns.Insert(2, mCloudColumns(0))
      lvwCloudMediaItems.Columns.Item(3).Text = "Source"
      lvwCloudMediaItems.Columns.Item(4).Text = "Name"
      lvwCloudMediaItems.Columns.Insert(6, mCloudColumns(1))
      lvwCloudMediaItems.Columns.Insert(7, mCloudColumns(2))
    End If
  End Sub


End Class
