' Lists tags in a tab control: one list of all tags and, when a game is set, separate home and
' visitor lists. The user can load, edit, delete or rematch a tag to a play. The caller sets Tags,
' the game and the recording and then shows the form; LoadTags rebuilds all three ListViews from
' mTags and stores each tag object in its row's Tag. Loading raises TagSelected and closes the
' form. Edits, deletes and play changes alter the shared tag objects, may copy the change to the
' tag service through VideoTagAPI.TagAPI, and raise SaveXML. Keys and gLorleNia controller buttons
' go through InputMove and PressButton, which serve an open frmTag or PlaySelect dialog before
' this form.
Partial Class frmTags

    ''' <summary>
    ''' Shared with the caller through the Tags property, so edits, deletes and play changes made
    ''' here change the caller's list and tag objects directly.
    ''' </summary>
    Friend mTags As List(Of TagsClass.Tag)

    ''' <summary>
    ''' Row index of the tag last loaded, or -1 for none; the same index is used against whichever
    ''' of the three lists is active, not only the one it came from.
    ''' </summary>
    Private mCurrentTagIndex As Integer = -1

    ''' <summary>
    ''' Raised by SelectTag with the chosen tag just before the form closes.
    ''' </summary>
    Friend Event TagSelected(tag As TagsClass.Tag)
    ''' <summary>
    ''' Raised after any local change to the tags so the listener can persist them.
    ''' </summary>
    Friend Event SaveXML()

    ''' <summary>
    ''' True only while the edit dialog is shown modally, so PressButton sends A and B to that
    ''' dialog instead of this form.
    ''' </summary>
    Friend mEditingTag As Boolean = False

    Friend WithEvents mFrmTag As frmTag

    ''' <summary>
    ''' When set, LoadTags shows the home and visitor tabs and splits tags between them; when
    ''' Nothing, only the first tab remains.
    ''' </summary>
    Friend mTagsGame As Game = Nothing
    ''' <summary>
    ''' Non-null only while the play picker is open, so InputMove and PressButton can steer it.
    ''' </summary>
    Friend mFrmPlaySelect As PlaySelect

    Private mCurrentTab As Integer = 0

    ''' <summary>
    ''' Row under the cursor when the context menu opened; PlaySelectedHandler changes the play of
    ''' this row's tag.
    ''' </summary>
    Private mChangePlayTargetItem As ListViewItem

    ''' <summary>
    ''' Puts a selection back when a list gains focus with none or several rows selected, preferring
    ''' the last loaded index and else the first row; an index past the end leaves nothing selected.
    ''' </summary>
    Private Sub frmTags_GotFocus(sender As Object, e As EventArgs) Handles lvVisitorTags.GotFocus, lvHomeTags.GotFocus, lvTags.GotFocus
        mCurrentTab = ntcTabs.SelectedIndex
        Dim Lv As ListView
        If mCurrentTab = 0 Then
            Lv = lvTags
        ElseIf mCurrentTab = 1 Then
            Lv = lvHomeTags
        Else
            Lv = lvVisitorTags
        End If
        If Lv.SelectedItems.Count <> 1 Then
            With Lv
                If mCurrentTagIndex <> -1 Then
                    If .Items.Count > mCurrentTagIndex Then
                        .Focus()
                        .Items(mCurrentTagIndex).Selected = True
                        .Items(mCurrentTagIndex).Focused = True
                    End If
                ElseIf .Items.Count > 0 Then
                    .Focus()
                    .Items(0).Selected = True
                    .Items(0).Focused = True
                End If
            End With
        End If
    End Sub

    Private Sub Tags_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        Select Case e.KeyChar
            ' Enter loads the selected tag and Escape closes the form.
            Case Chr(Keys.Enter) : SelectTag()
            Case Chr(Keys.Escape) : Me.Close()
        End Select
    End Sub

    Private Sub Tags_Load(sender As Object, e As EventArgs) Handles Me.Load
        ShowCursor()
        ' These handlers keep the button images in step with the controller; Tags_FormClosed
        ' removes them so a closed form gets no more controller events.
        AddHandler gLorleNia.Detected, AddressOf Detected
        AddHandler gLorleNia.Removed, AddressOf Removed
        SetButtons()
        LoadTags()
    End Sub

    ''' <summary>
    ''' Clears and refills all three lists from mTags; callers run it after every change so rows and
    ''' their Tag objects match the list.
    ''' </summary>
    Public Sub LoadTags()
        Dim lvItem As ListViewItem = Nothing
        lvTags.SuspendLayout()
        lvTags.Items.Clear()
        lvTags.Sorting = SortOrder.None
        lvHomeTags.SuspendLayout()
        lvHomeTags.Items.Clear()
        lvHomeTags.Sorting = SortOrder.None
        lvVisitorTags.SuspendLayout()
        lvVisitorTags.Items.Clear()
        lvVisitorTags.Sorting = SortOrder.None

        If mTagsGame IsNot Nothing Then
            If ntcTabs.TabPages.Count = 1 Then
                ntcTabs.TabPages.Add(tabHome)
                ntcTabs.TabPages.Add(tabVisit)
            End If
        Else
            lvTags.Select()
            ' Removing index 2 before index 1 keeps the visitor tab's index valid while the home
            ' tab is taken out.
            If ntcTabs.TabPages.Count > 2 Then
                ntcTabs.TabPages.RemoveAt(2)
                ntcTabs.TabPages.RemoveAt(1)
            End If
        End If

        If mTags IsNot Nothing Then

            ' Sorting by PlayID first places tags with no play (PlayID 0) at the top, each group
            ' ordered by time of day.
            For Each Tag As TagsClass.Tag In mTags.OrderBy(Function(x) x.PlayID).ThenBy(Function(x) x.TimeOfDay)
                Dim s As String = Tag.Name
                lvItem = lvTags.Items.Add(s)

                If Tag.PlayID = 0 Then
                    lvItem.SubItems.Add("-")
                Else
                    ' The second column shows the matched play; for example quarter 2 with start
                    ' time 10:15 gives "Q2 10:15", and a replay name R1 turns it into "R1 - Q2
                    ' 10:15".
                    If gPlayUpdater.PrevPlays IsNot Nothing Then
                        Dim p As Play = gPlayUpdater.PrevPlays.FirstOrDefault(Function(x) x.PlayID = Tag.PlayID)
                        Dim pstr As String = "-"
                        ' When the play ID has no match among the previous plays, no second column
                        ' is added to the row.
                        If p IsNot Nothing Then
                            pstr = "Q" & p.Quarter & " " & p.StartTime
                            If Not String.IsNullOrEmpty(Tag.ReplayName) Then
                                pstr = Tag.ReplayName & " - " & pstr
                            End If
                            lvItem.SubItems.Add(pstr)
                        End If
                    Else
                        lvItem.SubItems.Add("-")
                    End If
                End If
                lvItem.Tag = Tag
            Next

            If mTagsGame IsNot Nothing Then
                For Each Tag As TagsClass.Tag In mTags.OrderBy(Function(x) x.PlayID).ThenBy(Function(x) x.TimeOfDay)
                    Dim s As String = Tag.Name
                    Dim item As ListViewItem
                    ' Matching is case-sensitive against the upper-cased club code, so with code
                    ' "hou" a tag named "HOU 23" goes to the home list and every other tag, even a
                    ' lower-case "hou 23", goes to the visitor list.
                    If Tag.Name.StartsWith(mTagsGame.HomeClubCode.ToUpper) Then
                        item = lvHomeTags.Items.Add(s)
                    Else
                        item = lvVisitorTags.Items.Add(s)
                    End If
                    ' A nonzero PlayID converts to True here, so only tags with no play get the
                    ' "-" from the Else branch.
                    If Tag.PlayID Then
                        If gPlayUpdater.PrevPlays IsNot Nothing Then

                            Dim p As Play = gPlayUpdater.PrevPlays.FirstOrDefault(Function(x) x.PlayID = Tag.PlayID)
                            Dim pstr As String = "-"
                            If p IsNot Nothing Then
                                pstr = "Q" & p.Quarter & " " & p.StartTime
                                If Not String.IsNullOrEmpty(Tag.ReplayName) Then
                                    pstr = Tag.ReplayName & " - " & pstr
                                End If
                                item.SubItems.Add(pstr)
                            End If
                        Else
                            item.SubItems.Add("-")
                        End If
                    Else
                        item.SubItems.Add("-")
                    End If
                    item.Tag = Tag
                Next
            End If

        End If
        lvTags.ResumeLayout()

        lvTags.Focus()

    End Sub

    Private Sub lvTags_DoubleClick(sender As Object, e As EventArgs) Handles lvTags.DoubleClick, lvHomeTags.DoubleClick, lvVisitorTags.DoubleClick
        SelectTag()
    End Sub

    Private Sub lvTags_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvTags.SelectedIndexChanged
        ' Loading is enabled only when a row carrying a tag is selected; the same check is
        ' repeated for the home and visitor lists.
        If lvTags.SelectedItems.Count > 0 Then
            If lvTags.SelectedItems(0).Tag IsNot Nothing Then
                llLoad.Enabled = True
                Exit Sub
            End If
        End If
        llLoad.Enabled = False
    End Sub

    Private Sub lvHomeTags_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvHomeTags.SelectedIndexChanged
        If lvHomeTags.SelectedItems.Count > 0 Then
            If lvHomeTags.SelectedItems(0).Tag IsNot Nothing Then
                llLoad.Enabled = True
                Exit Sub
            End If
        End If
        llLoad.Enabled = False
    End Sub

    Private Sub lvVisitorTags_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvVisitorTags.SelectedIndexChanged
        If lvVisitorTags.SelectedItems.Count > 0 Then
            If lvVisitorTags.SelectedItems(0).Tag IsNot Nothing Then
                llLoad.Enabled = True
                Exit Sub
            End If
        End If
        llLoad.Enabled = False
    End Sub

    ''' <summary>
    ''' Reads the selection from the list of the active tab, records its index and raises
    ''' TagSelected. The form closes afterward even when nothing was selected.
    ''' </summary>
    Friend Sub SelectTag()
        If ntcTabs.SelectedIndex = 0 Then
            If lvTags.SelectedItems.Count > 0 Then
                If lvTags.SelectedItems(0).Tag IsNot Nothing Then
                    mCurrentTagIndex = lvTags.SelectedItems(0).Index
                    RaiseEvent TagSelected(lvTags.SelectedItems(0).Tag)
                End If
            End If
        ElseIf ntcTabs.SelectedIndex = 1 Then
            If lvHomeTags.SelectedItems.Count > 0 Then
                If lvHomeTags.SelectedItems(0).Tag IsNot Nothing Then
                    mCurrentTagIndex = lvHomeTags.SelectedItems(0).Index
                    RaiseEvent TagSelected(lvHomeTags.SelectedItems(0).Tag)
                End If
            End If
        Else
            If lvVisitorTags.SelectedItems.Count > 0 Then
                If lvVisitorTags.SelectedItems(0).Tag IsNot Nothing Then
                    mCurrentTagIndex = lvVisitorTags.SelectedItems(0).Index
                    RaiseEvent TagSelected(lvVisitorTags.SelectedItems(0).Tag)
                End If
            End If
        End If
        Me.Close()
    End Sub

    Public Property Tags As List(Of TagsClass.Tag)
        Get
            Return mTags
        End Get
        Set(value As List(Of TagsClass.Tag))
            mTags = value
        End Set
    End Property

    Public Property CurrentTagIndex As Integer
        Get
            Return mCurrentTagIndex
        End Get
        Set(value As Integer)
            mCurrentTagIndex = value
        End Set
    End Property

    Public Property CurrentTab As Integer
        Get
            Return mCurrentTab
        End Get
        Set(value As Integer)
            mCurrentTab = value
        End Set
    End Property

    ''' <summary>
    ''' Opens a modal edit dialog for the selected tag and, on OK, renames the tag, reloads the
    ''' lists and raises SaveXML. With gSendTags set, it also replaces the service copy of the tag
    ''' with one that carries the new data.
    ''' </summary>
    Friend Sub EditTag(ByRef lv As ListView)
        If lv.SelectedItems.Count > 0 Then
            If lv.SelectedItems(0).Tag IsNot Nothing Then
                mFrmTag = New frmTag
                Dim tagString As String = ""
                Dim selTag As TagsClass.Tag = CType(lv.SelectedItems(0).Tag, TagsClass.Tag)
                Dim autopop As VideoTagCore.InjuryTagData = Nothing

                mFrmTag.Text = "Edit Tag"
                mFrmTag.txtTagName.Text = selTag.Name
                mFrmTag.txtTagName.Focus()
                mEditingTag = True
                If mTagsGame Is Nothing Then
                    mFrmTag.mNoGameWarning = True
                Else
                    mFrmTag.mNoGameWarning = False
                    mFrmTag.mCurrentGame = mTagsGame
                End If
                ' Replaces the full name set above with its short form, so the dialog opens on the
                ' short text.
                mFrmTag.txtTagName.Text = VideoTagCore.InjuryTagData.ShortTextFromText(mFrmTag.txtTagName.Text)
                mFrmTag.ShowDialog(Me)
                mEditingTag = False
                If mFrmTag.DialogResult = DialogResult.OK Then
                    ' The new name is read from the dialog's auto-populate label, and its Tag may
                    ' carry the structured injury data sent to the service.
                    tagString = mFrmTag.lblAutoPop.Text
                    If mFrmTag.lblAutoPop.Tag IsNot Nothing Then
                        autopop = CType(mFrmTag.lblAutoPop.Tag, VideoTagCore.InjuryTagData)
                    End If
                    selTag.Name = tagString
                    mFrmTag.Dispose()
                    LoadTags()
                    RaiseEvent SaveXML()

                    Try
                        If gSendTags Then
                            ' The service copy is found through the shared TagBlockGuid; the new
                            ' tag keeps the service's time of day and play ID but takes the
                            ' timestamp and timecode from the local tag.
                            Dim serviceTag As VideoTagCore.InjuryTag = VideoTagAPI.TagAPI.GetTags(VideoTagCore.VideoTagType.Injury).FirstOrDefault(Function(x) x.TagBlockGuid = selTag.TagBlockGuid)
                            If serviceTag IsNot Nothing Then
                                ' The new tag is added before the old one is deleted, so a failure
                                ' in the add leaves the old service tag in place; any exception is
                                ' swallowed because the local change is already saved.
                                VideoTagAPI.TagAPI.AddInjuryTag(VideoTagCore.InjuryTag.Create(serviceTag.TimeOfDay, CInt(selTag.PresentationTimestamp), New TimeSpan(selTag.SmpteTimecodeTicks), autopop, serviceTag.PlayId))
                                VideoTagAPI.TagAPI.DeleteTag(serviceTag)
                            End If
                        End If
                    Catch ex As Exception
                        'do nothing
                    End Try


                End If
                ' Cleared on both OK and cancel, so InputMove and PressButton no longer send input
                ' to the closed dialog.
                mFrmTag = Nothing
            End If
        End If

    End Sub

    Private Sub Main_Activated(sender As Object, e As EventArgs)
        Activate()
    End Sub

    Private Sub Tags_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' The first column takes the list width less a fixed 188 pixels; for example a 600-pixel
        ' list gives a 412-pixel first column.
        lvTags.Columns(0).Width = lvTags.Width - 188
        lvHomeTags.Columns(0).Width = lvTags.Width - 188
        lvVisitorTags.Columns(0).Width = lvTags.Width - 188
    End Sub

    Private Sub llLoad_Click(sender As Object, e As EventArgs) Handles llLoad.Click
        SelectTag()
    End Sub

    Private Sub llLoad_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        SelectTag()
    End Sub
    ''' <summary>
    ''' Edits the selected row of whichever tab is active, taking any index above 1 as the visitor
    ''' tab.
    ''' </summary>
    Sub EditSelectedTag()
        If ntcTabs.SelectedIndex = 0 Then
            EditTag(lvTags)
        ElseIf ntcTabs.SelectedIndex = 1 Then
            EditTag(lvHomeTags)
        Else
            EditTag(lvVisitorTags)
        End If
    End Sub
    Private Sub llEdit_Click(sender As Object, e As EventArgs) Handles llEdit.Click
        EditSelectedTag()
    End Sub

    Private Sub llEdit_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        EditSelectedTag()
    End Sub

    ''' <summary>
    ''' With no argument it asks gLorleNia whether the first controller is connected; the Detected
    ''' handler passes True to skip that check. When connected, the links show controller button
    ''' images with left-aligned text, otherwise plain centred text.
    ''' </summary>
    Private Sub SetButtons(Optional Connected As Boolean = False)
        If Not Connected Then
            Connected = gLorleNia.XBox360ControllerConnected(LorleNia.XBox360Controller.XBox360_1)
        End If
        If Connected Then
            llLoad.Image = My.Resources.ButtonA
            llLoad.TextAlign = ContentAlignment.MiddleLeft
            llEdit.Image = My.Resources.ButtonY
            llEdit.TextAlign = ContentAlignment.MiddleLeft
            llCancel.Image = My.Resources.ButtonB
            llCancel.TextAlign = ContentAlignment.MiddleLeft
        Else
            llLoad.Image = Nothing
            llLoad.TextAlign = ContentAlignment.MiddleCenter
            llEdit.Image = Nothing
            llEdit.TextAlign = ContentAlignment.MiddleCenter
            llCancel.Image = Nothing
            llCancel.TextAlign = ContentAlignment.MiddleCenter
        End If

    End Sub
    Private Sub Tags_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        RemoveHandler gLorleNia.Detected, AddressOf Detected
        RemoveHandler gLorleNia.Removed, AddressOf Removed
    End Sub

    Private Sub Detected(sender As Object, e As AxLorleNia._ILorleNiaAxEvents_DetectedEvent)
        SetButtons(True)
    End Sub

    Private Sub Removed(sender As Object, e As AxLorleNia._ILorleNiaAxEvents_RemovedEvent)
        ' On removal it asks the controller state again instead of assuming disconnected.
        SetButtons()
    End Sub

    Private Sub llCancel_Click(sender As Object, e As EventArgs) Handles llCancel.Click
        Me.Close()
    End Sub

    Private Sub llCancel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llCancel.LinkClicked
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sets the tooltip title from the name of the control that triggered it, with an empty title
    ''' for any other control.
    ''' </summary>
    Private Sub ToolTip1_Popup(sender As Object, e As PopupEventArgs) Handles ToolTip1.Popup
        Dim s As String = e.AssociatedControl.Name
        Select Case s
            Case "llLoad" : Me.ToolTip1.ToolTipTitle = "Load Tag (Enter)"
            Case "llEdit" : Me.ToolTip1.ToolTipTitle = "Edit Tag"
            Case "llCancel" : Me.ToolTip1.ToolTipTitle = "Cancel (Esc)"
            Case Else : Me.ToolTip1.ToolTipTitle = ""
        End Select
    End Sub

    ''' <summary>
    ''' Delete asks for confirmation and then removes the selected tag; Left and Right are passed on
    ''' to switch tabs.
    ''' </summary>
    Private Sub lvTags_KeyDown(sender As Object, e As KeyEventArgs) Handles lvHomeTags.KeyDown, lvTags.KeyDown, lvVisitorTags.KeyDown
        Dim Lv As ListView
        If ntcTabs.SelectedIndex = 0 Then
            Lv = lvTags
        ElseIf ntcTabs.SelectedIndex = 1 Then
            Lv = lvHomeTags
        Else
            Lv = lvVisitorTags
        End If
        If e.KeyCode = Keys.Delete And Lv.SelectedItems.Count > 0 Then
            If MsgBox("Are you sure you want to delete the selected Tag?", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "SYRITRA Vision DVR") = MsgBoxResult.Yes Then
                ' The remembered index is cleared when its row is deleted, so the focus handler
                ' doesn't reselect a shifted row.
                If mCurrentTagIndex = Lv.SelectedItems(0).Index Then mCurrentTagIndex = -1
                Dim tagToDelete As TagsClass.Tag = CType(Lv.SelectedItems(0).Tag, TagsClass.Tag)
                ' delete tag from tag API
                If gSendTags Then
                    ' The service copy is removed first, then the row's own list entry, then all
                    ' three lists are reloaded.
                    Dim t As VideoTagCore.InjuryTag = VideoTagAPI.TagAPI.GetTags(VideoTagCore.VideoTagType.Injury).FirstOrDefault(Function(x) x.TagBlockGuid = tagToDelete.TagBlockGuid)
                    If t IsNot Nothing Then VideoTagAPI.TagAPI.DeleteTag(t)
                End If
                ' delete tag from list
                Dim listTag As TagsClass.Tag = mTags.FirstOrDefault(Function(x) x Is tagToDelete)
                If listTag IsNot Nothing Then
                    mTags.Remove(listTag)
                End If
                LoadTags()
                ' After the reload the first row is selected so keyboard and controller input
                ' still has a target.
                If Lv.Items.Count > 0 Then
                    Lv.Items(0).Selected = True
                    Lv.Items(0).Focused = True
                End If
                RaiseEvent SaveXML()
            End If
        End If
        If e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Then
            InputMove(e.KeyCode)
        End If

    End Sub
    ''' <summary>
    ''' When this form is active, Up and Down move through the current list and Right and Left step
    ''' between tabs 0, 1 and 2 without wrapping. Otherwise, input goes to the open edit dialog
    ''' first, then the play picker, which only gets Up and Down.
    ''' </summary>
    Friend Sub InputMove(key As Keys)
        If IsFormActive(Me.Handle) Then
            If key = Keys.Up Then
                If ntcTabs.SelectedIndex = 0 Then
                    ListView_MoveUp(lvTags)
                ElseIf ntcTabs.SelectedIndex = 1 Then
                    ListView_MoveUp(lvHomeTags)
                Else
                    ListView_MoveUp(lvVisitorTags)
                End If
            ElseIf key = Keys.Down Then
                If ntcTabs.SelectedIndex = 0 Then
                    ListView_MoveDown(lvTags)
                ElseIf ntcTabs.SelectedIndex = 1 Then
                    ListView_MoveDown(lvHomeTags)
                Else
                    ListView_MoveDown(lvVisitorTags)
                End If
            ElseIf key = Keys.Right Then
                If ntcTabs.SelectedIndex = 0 Then
                    ntcTabs.SelectedIndex = 1
                ElseIf ntcTabs.SelectedIndex = 1 Then
                    ntcTabs.SelectedIndex = 2
                End If
            ElseIf key = Keys.Left Then
                If ntcTabs.SelectedIndex = 1 Then
                    ntcTabs.SelectedIndex = 0
                ElseIf ntcTabs.SelectedIndex = 2 Then
                    ntcTabs.SelectedIndex = 1
                End If
            End If
        Else
            If mFrmTag IsNot Nothing Then
                mFrmTag.ChangeSelection(key)
            ElseIf mFrmPlaySelect IsNot Nothing Then
                If key = Keys.Up Then
                    With mFrmPlaySelect
                        ListView_MoveUp(.lvPlays)
                    End With
                ElseIf key = Keys.Down Then
                    With mFrmPlaySelect
                        ListView_MoveDown(.lvPlays)
                    End With
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Passes Up and Down pressed on the tab strip to the current list, and marks them handled so
    ''' the tab control does not act on them as well.
    ''' </summary>
    Private Sub ntcTabs_KeyDown(sender As Object, e As KeyEventArgs) Handles ntcTabs.KeyDown
        If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
            InputMove(e.KeyCode)
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Opens the play picker for the row found when the menu opened. The handler is attached only
    ''' while the modal dialog is shown, and mFrmPlaySelect is set for the same span.
    ''' </summary>
    Private Sub miChangeMatchedPlay_Click(sender As Object, e As EventArgs) Handles miChangeMatchedPlay.Click
        If mChangePlayTargetItem IsNot Nothing AndAlso mChangePlayTargetItem.Tag IsNot Nothing Then
            mFrmPlaySelect = New PlaySelect
            mFrmPlaySelect.SelectedRecording = mCurrentRecording
            AddHandler mFrmPlaySelect.PlaySelected, AddressOf PlaySelectedHandler
            mFrmPlaySelect.ShowDialog()
            RemoveHandler mFrmPlaySelect.PlaySelected, AddressOf PlaySelectedHandler
            mFrmPlaySelect = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Changes the tag's play only when it differs. The service copy, matched by TagBlockGuid, is
    ''' updated without checking gSendTags. Replay names are recomputed before the reload so the
    ''' list shows the new grouping.
    ''' </summary>
    Public Sub PlaySelectedHandler(p As Play)
        Dim t As TagsClass.Tag = CType(mChangePlayTargetItem.Tag, TagsClass.Tag)
        If t.PlayID <> p.PlayID Then
            t.PlayID = p.PlayID
            Dim apiTags = VideoTagAPI.TagAPI.GetTags(VideoTagCore.VideoTagType.Injury)
            If apiTags IsNot Nothing Then
                Dim apiTag As VideoTagCore.VideoTag = apiTags.FirstOrDefault(Function(x) x.TagBlockGuid = t.TagBlockGuid)
                If apiTag IsNot Nothing Then
                    VideoTagAPI.TagAPI.UpdatePlayID(apiTag, t.PlayID)
                End If
            End If
            RaiseEvent SaveXML()
            ReassignTagNames()
            LoadTags()
        End If
    End Sub

    ''' <summary>
    ''' Gives each play-linked tag a replay name by order within its play ID and name. For play 12,
    ''' two tags named "X" share the key "12X": the first gets the starting name, and the second
    ''' gets GetNextReplayName of the first's name. Tags with no play keep their old ReplayName.
    ''' </summary>
    Private Sub ReassignTagNames()
        Dim NamesList As New Dictionary(Of String, String)
        For Each Tag As TagsClass.Tag In Tags.OrderBy(Function(x) x.PlayID).ThenBy(Function(x) x.TimeOfDay)
            If Tag.PlayID > 0 Then
                Dim s As String = String.Empty
                If NamesList.TryGetValue(Tag.PlayID & Tag.Name, s) Then
                    Tag.ReplayName = TagsClass.GetNextReplayName(s)
                    NamesList(Tag.PlayID & Tag.Name) = Tag.ReplayName
                Else
                    Tag.ReplayName = "Line Feed"
                    NamesList.Add(Tag.PlayID & Tag.Name, Tag.ReplayName)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Cursor.Position is in screen coordinates, so it is converted for the active list; the menu
    ''' is cancelled unless a row with a tag is under the cursor.
    ''' </summary>
    Private Sub cmsContextMenu_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsContextMenu.Opening
        Dim mTargetItem As ListViewItem
        If ntcTabs.SelectedIndex = 0 Then
            mTargetItem = GetItemFromPoint(lvTags, Cursor.Position)
        ElseIf ntcTabs.SelectedIndex = 1 Then
            mTargetItem = GetItemFromPoint(lvHomeTags, Cursor.Position)
        Else
            mTargetItem = GetItemFromPoint(lvVisitorTags, Cursor.Position)
        End If

        If mTargetItem Is Nothing OrElse mTargetItem.Tag Is Nothing OrElse CType(mTargetItem.Tag, TagsClass.Tag) Is Nothing Then
            e.Cancel = True
            Exit Sub
        End If

        mChangePlayTargetItem = mTargetItem
    End Sub

    Private Function GetItemFromPoint(listView As ListView, mousePosition As Point) As ListViewItem
        Dim clientPosition As Point = listView.PointToClient(mousePosition)
        Return listView.GetItemAt(clientPosition.X, clientPosition.Y)
    End Function

    ''' <summary>
    ''' The handler is attached to the form's Deactivate event and detached again by
    ''' UnsubscribeToActivate.
    ''' </summary>
    Friend Sub SubscribeToActivate(handler As EventHandler)
        AddHandler Me.Deactivate, handler
    End Sub
    Friend Sub UnsubscribeToActivate(handler As EventHandler)
        RemoveHandler Me.Deactivate, handler
    End Sub

    ''' <summary>
    ''' A selects and B cancels, acting on the play picker first, then on the edit dialog while it
    ''' is open, and otherwise on this form. The picker check comes first because it can be open
    ''' while no tag is being edited.
    ''' </summary>
    Friend Sub PressButton(button As LorleNia.XBox360Button)
        If button = LorleNia.XBox360Button.XBox360_A Then
            If mFrmPlaySelect IsNot Nothing Then mFrmPlaySelect.SelectPlay() : Exit Sub
            If mFrmTag IsNot Nothing Then
                If mEditingTag Then
                    mFrmTag.PressButton(button)
                    Exit Sub
                End If
            End If
            Call SelectTag()
        ElseIf button = LorleNia.XBox360Button.XBox360_B Then
            If mFrmPlaySelect IsNot Nothing Then mFrmPlaySelect.Close() : Exit Sub
            If mFrmTag IsNot Nothing Then
                If mEditingTag Then
                    mFrmTag.PressButton(button)
                    Exit Sub
                End If
            End If
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Passed to the play picker as its recording and checked by PopulateTagData against the
    ''' updated game.
    ''' </summary>
    Public Property mCurrentRecording As RecordingsClass.Recording

    ''' <summary>
    ''' The link is disabled during the refresh so it cannot be clicked again mid-call. Nothing is
    ''' refreshed without a game whose key is above zero.
    ''' </summary>
    Private Sub lblRefresh_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblRefresh.LinkClicked
        lblRefresh.Enabled = False
        If mTagsGame IsNot Nothing AndAlso mTagsGame.GameKey > 0 Then
            VideoTagAPI.TagAPI.OnInjuryBlockchainUpdated(mTagsGame.GameKey)
            LoadTags()
        End If
        lblRefresh.Enabled = True
    End Sub

    ''' <summary>
    ''' Shows the tags again after the tag service changed them: the open recording's tags, while
    ''' it is of the game whose tags were updated (a key of -1 means no game). The GSIS address is
    ''' where the plays named in the list come from.
    ''' </summary>
    Friend Sub PopulateTagData(ByVal gsisUrl As String, ByVal currentGameKey As Integer)
        ' Returns with no change unless the open recording belongs to the game with the given key.
        If mCurrentRecording Is Nothing OrElse mCurrentRecording.Game Is Nothing OrElse mCurrentRecording.Game.GameKey <> currentGameKey Then Return
        mTagsGame = mCurrentRecording.Game
        Tags = mCurrentRecording.Tags
        ' A hidden form skips the reload because Tags_Load calls LoadTags when the form is shown.
        If Visible Then LoadTags()
    End Sub

End Class
