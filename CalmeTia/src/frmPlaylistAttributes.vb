''' <summary>
''' A Windows Forms dialog that shows and edits one playlist's name, description, notes, annotation
''' definitions and per-user permission entries. The caller assigns MediaPlayList before the form
''' loads: the setter fills the name, description and security tab, and Load fills the notes box and
''' the two annotation lists, then snapshots the selected annotations into originalAnnotations.
''' Annotation and permission edits are applied at once to the playlist object's collections, and
''' two dirty flags record that this happened. OK writes name, description and Notes and submits the
''' annotation order; any other close rebuilds the annotation definitions from the snapshot, but
''' permission edits stay. Whether annotations can be ordered is asked of the manager once and
''' cached in a Shared field for every instance.
''' </summary>
Public Class frmPlaylistAttributes
    ''' <summary>
    ''' Assigned only through the MediaPlayList setter; every handler works on this same object, so
    ''' annotation and permission edits reach its collections immediately rather than when OK is
    ''' pressed.
    ''' </summary>
    Private mMPL As JalnoTra.MediaPlayList 'The playlist we are getting our attributes from
    ''' <summary>
    ''' Set by the annotation move and reorder handlers; when True, OK submits the current order and
    ''' any close other than OK rebuilds the definitions from originalAnnotations.
    ''' </summary>
    Friend mUserAnnotationDefinitionsDirty As Boolean = False 'Did the user change and need to
    'be saved?
    Friend mPermissionsDirty As Boolean 'Did the user change permissions and need to be saved?
    Private mNotes As String
    ''' <summary>
    ''' Only PopulateSecurityValues writes this, and only to True, so once set it stays set for the
    ''' life of the form.
    ''' </summary>
    Private mModifyDenied As Boolean 'Is the user allowed to modify permissions? Lets store this so
    'we don't have to make a call to the playlist object each time we don't select a user
    Private Shared mAnnotationsOrdered As Boolean?
    ''' <summary>
    ''' Written only by btnOK_Click from txtNotes; Load fills txtNotes from the playlist's "Notes"
    ''' annotation, but nothing here writes this value back to the playlist.
    ''' </summary>
    Friend Property Notes() As String
        Get
            Return (mNotes)
        End Get
        Set(ByVal Value As String)
            mNotes = Value
        End Set
    End Property

    ''' <summary>
    ''' Lazily asks the playlist manager whether the annotation feature exists and caches the answer
    ''' in the Shared field, so later reads from any instance skip the call.
    ''' </summary>
    Friend ReadOnly Property IsAnnotationsOrdered As Boolean
        Get
            If Not mAnnotationsOrdered.HasValue Then
                mAnnotationsOrdered = JalnoTra.MediaPlayListManager.HasAnnotationFeature
            End If
            Return mAnnotationsOrdered
        End Get
    End Property


    ''' <summary>
    ''' Clears the cached answer; the next IsAnnotationsOrdered read queries the manager again.
    ''' </summary>
    Friend Shared Sub ResetAnnotations()
        mAnnotationsOrdered = Nothing
    End Sub

    ''' <summary>
    ''' Must be set before the form is shown, because Load closes the form at once when no playlist
    ''' was assigned.
    ''' </summary>
    Friend Property MediaPlayList() As JalnoTra.MediaPlayList
        Get
            Return (mMPL)
        End Get
        Set(ByVal Value As JalnoTra.MediaPlayList)
            mMPL = Value
            ' A playlist whose Name is Nothing is treated as new: fields are blanked, inheritance
            ' is checked, and the security tab is removed so no permission controls can be used.
            If mMPL.Name Is Nothing Then
                txtName.Text = ""
                txtDescription.Text = ""
                Me.Text = "New Media Playlist"
                chkInheritPermissions.Checked = True
                Me.TabControl1.TabPages.Remove(tabSecurity)
            Else
                txtName.Text = mMPL.Name
                txtDescription.Text = mMPL.Description
                ' PopulateSecurityValues also sets chkInheritPermissions, so the assignment below
                ' sets the same value a second time.
                PopulateSecurityValues()
                Me.Text = "Properties of " & mMPL.Name & " (" & mMPL.MediaItemID & ")"
                chkInheritPermissions.Checked = mMPL.InheritPermissions
            End If
            ' Same rule as txtName_TextChanged: OK is enabled only when the name has non-blank
            ' text, so a new playlist starts with OK disabled.
            If Trim(txtName.Text) = "" Then
                btnOK.Enabled = False
            Else
                btnOK.Enabled = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Writes name and description straight onto the playlist, keeps the notes in Notes, and
    ''' submits the annotation order only when definitions were changed and ordering is available.
    ''' Any exception keeps the dialog open with an error message.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            mMPL.Name = txtName.Text
            mMPL.Description = txtDescription.Text
            Notes = txtNotes.Text
            ' This reads the Shared cache directly; Load normally fills it through
            ' IsAnnotationsOrdered, and if it were still empty the Nullable condition would not
            ' count as true and no order would be submitted.
            If mUserAnnotationDefinitionsDirty AndAlso mAnnotationsOrdered Then
                mMPL.UserAnnotationDefinitions.SubmitCurrentOrder()
            End If
            ' DialogResult is OK before Close runs, so the FormClosing handler sees OK and does
            ' not restore the original annotations.
            DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            Telerik.WinControls.RadMessageBox.Show("Error saving playlist properties." & vbNewLine & vbNewLine & ex.Message, gAppName, 0, Global.Telerik.WinControls.RadMessageIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Cancel restores only the annotation definitions; permission changes were already applied to
    ''' the playlist's collection, so the message warns instead of undoing them.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        If mPermissionsDirty Then Telerik.WinControls.RadMessageBox.Show("The permission changes you have made will not be canceled. To undo these changes, you must edit the permissions yourself.", gAppName, 0, Global.Telerik.WinControls.RadMessageIcon.Info)
        ' DialogResult is set to Cancel next, so FormClosing calls CheckIfUserCanceled a second
        ' time; each pass clears the definitions and rebuilds them from the same snapshot, giving
        ' the same result.
        CheckIfUserCanceled()
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Keeps OK disabled while the name is empty or only spaces, for example "   " trims to "" and
    ''' disables it.
    ''' </summary>
    Private Sub txtName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        If Trim(txtName.Text) <> "" Then
            btnOK.Enabled = True
        Else
            btnOK.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Holds the UserAnnotationDefinition objects that were in the selected list when Load
    ''' finished, in list order; it is the only source used to restore definitions on cancel.
    ''' </summary>
    Private originalAnnotations As New ArrayList
    ''' <summary>
    ''' Undoes annotation edits by emptying the playlist's definition collection and re-adding one
    ''' entry per snapshot item. With ordering on, a snapshot of [A, B, C] comes back with orders 0,
    ''' 1 and 2. Any exception is swallowed, so callers get no signal of a failed restore.
    ''' </summary>
    Private Sub CheckIfUserCanceled()
        Try
            ' Nothing is touched unless a move or reorder handler set the flag, so a form closed
            ' without annotation edits leaves the collection as it was.
            If mUserAnnotationDefinitionsDirty Then
                Dim oMPUAD As JalnoTra.MediaItemUserAnnotationDefinition
                ' Reset comes before enumerating the collection, as in the other places this form
                ' walks it.
                mMPL.UserAnnotationDefinitions.Reset()
                For Each oMPUAD In mMPL.UserAnnotationDefinitions
                    mMPL.UserAnnotationDefinitions.Remove(oMPUAD)
                Next
                Dim nextOrder As Integer = 0
                For Each uad As JalnoTra.UserAnnotationDefinition In originalAnnotations
                    ' Entries are rebuilt from the definition's ID, name and size against this
                    ' playlist's MediaItemID; the leading 0 is passed as in
                    ' moveToPlaylistAnnotations_Click.
                    oMPUAD = New JalnoTra.MediaItemUserAnnotationDefinition(0, mMPL.MediaItemID, uad.ID, uad.AnnotationName, uad.Size)
                    ' nextOrder counts every entry, but the order is written only when the feature
                    ' is available; otherwise entries keep whatever order the constructor gives.
                    If IsAnnotationsOrdered Then
                        oMPUAD.AnnotationOrder = nextOrder
                    End If
                    nextOrder += 1
                    mMPL.UserAnnotationDefinitions.Add(oMPUAD)
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Covers every close other than OK, including the window's close box, so annotation edits are
    ''' rolled back unless the user confirmed with OK.
    ''' </summary>
    Private Sub frmPlaylistAttributes_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Me.DialogResult <> Windows.Forms.DialogResult.OK Then CheckIfUserCanceled()
    End Sub

    ''' <summary>
    ''' Load sets KeyPreview, so this handler sees keys before the focused control does. Enter acts
    ''' as OK anywhere except in the notes box, where it keeps its normal meaning.
    ''' </summary>
    Private Sub frmPlaylistAttributes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Handle KeyDown events here
        If Not txtNotes.Focused Then
            If e.KeyCode = Keys.Enter Then
                btnOK.PerformClick()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the form from mMPL: locks the name of system playlists, applies the old-style look
    ''' when gOldUI is set, loads notes, builds the available and selected annotation lists,
    ''' snapshots the selection, and selects the first user row. Each section has its own Try so a
    ''' failure in one does not stop the next.
    ''' </summary>
    Private Sub frmPlaylistAttributes_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If mMPL Is Nothing Then
            Me.Close()
            Exit Sub
        End If

        ' System playlists keep their name; description, annotations and permissions stay
        ' editable.
        If mMPL.IsSystemPlaylist Then
            txtName.Enabled = False
        End If
        Dim oDefinition As JalnoTra.UserAnnotationDefinition

        Dim oMPUAD As JalnoTra.MediaItemUserAnnotationDefinition
        Dim asDefinedValues() As String
        Dim x As Integer
        Dim nDefinitionID As Integer 'ID number of the definition
        Dim oUAD As JalnoTra.UserAnnotationDefinition

        ' Needed for frmPlaylistAttributes_KeyDown to receive Enter before the child controls.
        Me.KeyPreview = True
        If gOldUI Then
            Me.BackColor = SystemColors.ControlLight
            SetOldUIChildren(Me.Controls)
            Me.tabGeneral.BackColor = System.Drawing.SystemColors.Control
            Me.tabSecurity.BackColor = System.Drawing.SystemColors.Control
            Me.Panel1.BackColor = System.Drawing.SystemColors.Window
            Me.Panel1.BorderStyle = BorderStyle.FixedSingle

            btnMoveUp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
            btnMoveDown.FlatStyle = System.Windows.Forms.FlatStyle.Flat
            Me.moveToPlaylistAnnotations.FlatStyle = System.Windows.Forms.FlatStyle.Flat
            Me.moveToAvailableAnnotations.FlatStyle = System.Windows.Forms.FlatStyle.Flat
            ' Arrow images come from embedded resources; if any stream is missing the exception is
            ' swallowed and the buttons keep their designer images.
            Try
                btnMoveUp.Image = System.Drawing.Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.UpArrow.png"))
                btnMoveDown.Image = System.Drawing.Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.DownArrow.png"))
                Me.moveToPlaylistAnnotations.Image = System.Drawing.Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.RightArrow.png"))
                Me.moveToAvailableAnnotations.Image = System.Drawing.Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.LeftArrow.png"))
            Catch ex As Exception
            End Try
        End If

        ' Scans every user annotation for one named exactly "Notes"; if several match, the last
        ' one's value ends up in the notes box.
        Try
            If mMPL.UserAnnotations.Count > 0 Then
                For x = 0 To mMPL.UserAnnotations.Count - 1
                    With mMPL.UserAnnotations.Item(x)
                        If .AnnotationName = "Notes" Then
                            Me.txtNotes.Text = .Value
                        End If
                    End With
                Next
            End If
        Catch exc As Exception
        End Try

        ' The available list gets every definition the manager knows; the selected list gets the
        ' playlist's own definitions sorted by AnnotationOrder, so list position matches stored
        ' order for the move up and down handlers.
        Try
            gMPLManager.UADefinitions.Reset()
            For Each oDefinition In gMPLManager.UADefinitions
                Me.availableAnnotations.Items.Add(New TextValuePair(oDefinition, oDefinition.AnnotationName))
            Next
            If mMPL.UserAnnotationDefinitions IsNot Nothing Then
                If mMPL.UserAnnotationDefinitions.Count > 0 Then
                    mMPL.UserAnnotationDefinitions.Reset()
                    ' Ordering is done over Definitions.Values, so the list reflects
                    ' AnnotationOrder rather than the collection's own enumeration order.
                    For Each oMPUAD In From m In mMPL.UserAnnotationDefinitions.Definitions.Values Order By m.AnnotationOrder
                        selectedAnnotations.Items.Add(New TextValuePair(oMPUAD.UserAnnotationDefinition, oMPUAD.UserAnnotationDefinition.AnnotationName))
                    Next
                End If
            End If
            ' For a new playlist, the selection is prefilled from gLastUserAnnotations. These
            ' items go only into the list box, not into the playlist's definitions, matching
            ' moveToPlaylistAnnotations_Click, which also skips the collection for unnamed
            ' playlists.
            If mMPL.Name Is Nothing And gLastUserAnnotations <> "" Then
                ' The global holds comma-separated definition IDs; "3,7" yields the strings "3"
                ' and "7", each looked up below.
                asDefinedValues = gLastUserAnnotations.Split(",")
                gMPLManager.UADefinitions.Reset()
                For Each Value In asDefinedValues
                    ' Implicit string-to-integer conversion; an entry that is not a number throws,
                    ' which jumps to the Catch below and skips the rest of this block, including
                    ' the snapshot and the button disabling.
                    nDefinitionID = Value
                    ' IDs the manager no longer knows return Nothing and are skipped.
                    oUAD = gMPLManager.UADefinitions.AnnotationDefinitions(nDefinitionID)
                    If oUAD IsNot Nothing Then
                        Me.selectedAnnotations.Items.Add(New TextValuePair(oUAD, oUAD.AnnotationName))
                    End If
                Next
            End If

            'Now remove all selected annotations from available annotations
            For Each selectedPair As TextValuePair In selectedAnnotations.Items
                ' Pairs are matched by display text, not by object, and Exit For stops after the
                ' first match so the Items collection is not enumerated after it changes.
                For Each item As TextValuePair In availableAnnotations.Items
                    If item.mText = selectedPair.mText Then
                        availableAnnotations.Items.Remove(item)
                        Exit For
                    End If
                Next
            Next
            ' The snapshot is taken after all list building, so for a new playlist it includes the
            ' prefilled annotations too.
            For Each sa As TextValuePair In selectedAnnotations.Items
                originalAnnotations.Add(sa.mValue)
            Next
            ' Without ordering support the up and down buttons are disabled and greyed, so
            ' btnMoveUp_Click and btnMoveDown_Click cannot change AnnotationOrder.
            If Not IsAnnotationsOrdered Then
                btnMoveDown.Enabled = False
                btnMoveUp.Enabled = False
                btnMoveDown.BackColor = Color.DarkGray
                btnMoveUp.BackColor = Color.DarkGray
            End If
        Catch ex As Exception

        End Try
        ' Selects whichever item sits at point (1,1) near the list's top-left; if none is there
        ' GetItemAt returns Nothing and the resulting exception is swallowed. The same pattern
        ' follows each permission change below.
        Try
            If lvwUsers.Items.Count > 0 Then
                lvwUsers.SelectedItems.Clear()
                lvwUsers.GetItemAt(1, 1).Selected = True
                lvwUsers.Focus()
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the user list from mMPL.Permissions and locks the editing controls when the current
    ''' user lacks the ModifyPermissions right. It is called from the MediaPlayList setter and again
    ''' after the inherit setting changes.
    ''' </summary>
    Private Sub PopulateSecurityValues()
        Dim x As Integer
        Dim sUserText As String

        lvwUsers.Clear()
        'Decide what to enable and what to disable. We assume at this point that the user
        'is able to see the permissions because if not, this menu item is disabled.
        If mMPL.doesUserHavePermission(gMPLManager.CurrentUser, JalnoTra.Enum.RightTypes.ModifyPermissions) = False Then
            ' Disabling these buttons and the panel is the only enforcement in this form; handlers
            ' below still run if reached another way.
            btnAdd.Enabled = False
            btnRemove.Enabled = False
            Me.Panel1.Enabled = False
            chkInheritPermissions.Enabled = False
            mModifyDenied = True
        End If

        ' Each row's text is the user's name, plus " (inherited)" for entries from the parent; the
        ' Tag keeps the Permission object so the other handlers can read and change it.
        For x = 0 To mMPL.Permissions.Count - 1
            With MediaPlayList.Permissions.Item(x)
                sUserText = MediaPlayList.Permissions.Item(x).User.Name
                If .Inherited Then
                    sUserText = sUserText & " (inherited)"
                End If
                lvwUsers.Items.Add(sUserText).Tag = MediaPlayList.Permissions.Item(x)
            End With
        Next x
        chkInheritPermissions.Checked = mMPL.InheritPermissions
    End Sub
    ''' <summary>
    ''' Looks for a non-inherited entry with this exact user name among the rows' Tag permissions.
    ''' An inherited entry with the same name does not count, so a user can be given an explicit
    ''' entry alongside an inherited one.
    ''' </summary>
    Private Function DoesUserExist(ByRef oListView As Windows.Forms.ListView, ByVal sUserName As String) As Boolean
        Dim oPerm As JalnoTra.Permission
        For Each oListItem As ListViewItem In oListView.Items
            oPerm = CType(oListItem.Tag, JalnoTra.Permission)
            If oPerm.User.Name = sUserName And oPerm.Inherited = False Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Shows the selected row's rights. With nothing selected all ten boxes are cleared and editing
    ''' is disabled; with several selected only the panel is disabled and the boxes keep their last
    ''' values; with one selected they mirror its Permission.
    ''' </summary>
    Private Sub lvwUsers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvwUsers.SelectedIndexChanged
        Dim oPerm As JalnoTra.Permission

        If lvwUsers.SelectedItems.Count = 0 Then
            chkReadAllow.Checked = False
            chkCreateAllow.Checked = False
            chkDeleteAllow.Checked = False
            chkEditAllow.Checked = False
            chkModifyPermissionsAllow.Checked = False

            chkReadDeny.Checked = False
            chkCreateDeny.Checked = False
            chkDeleteDeny.Checked = False
            chkEditDeny.Checked = False
            chkModifyPermissionsDeny.Checked = False
            btnRemove.Enabled = False
            Panel1.Enabled = False
        ElseIf lvwUsers.SelectedItems.Count > 1 Then
            Panel1.Enabled = False
        Else
            ' Inherited rows are always read-only; other rows are editable only when the current
            ' user may modify permissions.
            Panel1.Enabled = Not mModifyDenied
            oPerm = CType(lvwUsers.SelectedItems(0).Tag, JalnoTra.Permission)
            lblPermissions.Text = "Permissions for " & oPerm.User.Name

            If oPerm.Inherited = True Then
                Panel1.Enabled = False
                btnRemove.Enabled = False
            ElseIf mModifyDenied = False Then
                Panel1.Enabled = True
                btnRemove.Enabled = True
            End If

            ' Each right maps to two boxes: Allow checks the Allow box, Deny checks the Deny box,
            ' and any other value such as NotSet leaves both clear. Setting Checked in code does
            ' not raise Click, so this mirroring does not trigger the change handlers below.
            If oPerm.CreateRightsID = Global.JalnoTra.Enum.Rights.Allow Then
                chkCreateAllow.Checked = True
            Else
                chkCreateAllow.Checked = False
            End If
            If oPerm.CreateRightsID = Global.JalnoTra.Enum.Rights.Deny Then
                chkCreateDeny.Checked = True
            Else
                chkCreateDeny.Checked = False
            End If

            If oPerm.ReadRightsID = Global.JalnoTra.Enum.Rights.Allow Then
                chkReadAllow.Checked = True
            Else
                chkReadAllow.Checked = False
            End If
            If oPerm.ReadRightsID = Global.JalnoTra.Enum.Rights.Deny Then
                chkReadDeny.Checked = True
            Else
                chkReadDeny.Checked = False
            End If

            If oPerm.EditRightsID = Global.JalnoTra.Enum.Rights.Allow Then
                chkEditAllow.Checked = True
            Else
                chkEditAllow.Checked = False
            End If
            If oPerm.EditRightsID = Global.JalnoTra.Enum.Rights.Deny Then
                chkEditDeny.Checked = True
            Else
                chkEditDeny.Checked = False
            End If

            If oPerm.DeleteRightsID = Global.JalnoTra.Enum.Rights.Allow Then
                chkDeleteAllow.Checked = True
            Else
                chkDeleteAllow.Checked = False
            End If
            If oPerm.DeleteRightsID = Global.JalnoTra.Enum.Rights.Deny Then
                chkDeleteDeny.Checked = True
            Else
                chkDeleteDeny.Checked = False
            End If

            If oPerm.ModifyPermissionsRightsID = Global.JalnoTra.Enum.Rights.Allow Then
                chkModifyPermissionsAllow.Checked = True
            Else
                chkModifyPermissionsAllow.Checked = False
            End If
            If oPerm.ModifyPermissionsRightsID = Global.JalnoTra.Enum.Rights.Deny Then
                chkModifyPermissionsDeny.Checked = True
            Else
                chkModifyPermissionsDeny.Checked = False
            End If
        End If

    End Sub
    ''' <summary>
    ''' The tab is compared by its Name string, so renaming the tab control changes whether the list
    ''' gets focus.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.SelectedTab.Name = "tabSecurity" Then
            lvwUsers.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Removes the selected rows' permissions from the playlist at once, after a confirmation.
    ''' Removal cannot be undone by Cancel; the dirty flag only drives the warning in
    ''' btnCancel_Click.
    ''' </summary>
    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Dim arrRemoval As ArrayList
        Dim oItem As ListViewItem

        Try
            If lvwUsers.SelectedItems.Count = 0 Then 'Nothing selected so no need to act on it - technically
                'this should never happen as the remove button is disabled if something isn't selected
                Exit Sub
            ElseIf lvwUsers.SelectedItems.Count = lvwUsers.Items.Count Then 'Can't delete the last users permissions
                ' This triggers when every row in the list is selected, inherited rows included.
                Telerik.WinControls.RadMessageBox.Show("Playlists must have at least one user or group with permissions.", gAppName, 0, Global.Telerik.WinControls.RadMessageIcon.Info)
                ' The check compares counts only: with three rows and all three selected the
                ' removal is refused, even if some of them are inherited.
                Exit Sub
            ElseIf lvwUsers.SelectedItems.Count = 1 Then
                If Telerik.WinControls.RadMessageBox.Show("Are you sure you want to remove '" & lvwUsers.SelectedItems(0).Text & "'?", "Remove Permission?", MessageBoxButtons.YesNo, Global.Telerik.WinControls.RadMessageIcon.Question) = System.Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            Else
                If Telerik.WinControls.RadMessageBox.Show("Are you sure you want to remove all users selected?", "Remove Permission?", MessageBoxButtons.YesNo, Global.Telerik.WinControls.RadMessageIcon.Question) = System.Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            End If
            ' Rows are collected first and removed in a second loop, because removing a row from
            ' Items also changes the SelectedItems collection being walked.
            arrRemoval = New ArrayList

            For Each oItem In lvwUsers.SelectedItems
                mMPL.Permissions.Remove(CType(oItem.Tag, JalnoTra.Permission))
                arrRemoval.Add(oItem)
            Next
            For Each oItem In arrRemoval
                lvwUsers.Items.Remove(oItem)
            Next
            ' Marked dirty after any removal so btnCancel_Click warns that these changes stay.
            mPermissionsDirty = True
            Try
                If lvwUsers.Items.Count > 0 Then
                    lvwUsers.SelectedItems.Clear()
                    lvwUsers.GetItemAt(1, 1).Selected = True
                    lvwUsers.Focus()
                End If
            Catch ex As Exception
            End Try
        Catch ex As Exception
            Telerik.WinControls.RadMessageBox.Show("Error removing permission for user '" & lvwUsers.SelectedItems(0).Text & "'." & vbNewLine & vbNewLine & ex.Message, gAppName, 0, Global.Telerik.WinControls.RadMessageIcon.Error)
        End Try


    End Sub

    ''' <summary>
    ''' Opens the user picker in Permissions mode and adds an entry for each chosen user who has no
    ''' explicit entry yet. Going by the argument order used when copying parent permissions, each
    ''' new entry has Read allowed and the other four rights not set.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim oPermission As JalnoTra.Permission
        Dim oNewItem As ListViewItem = Nothing
        Dim myDialog As New frmUserSelection

        Try
            With myDialog
                .mDialogType = frmUserSelection.dialogType.Permissions
                If .ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                    .Dispose()
                    Exit Sub
                End If

                For x = 0 To .arrSelectedUsers.Count - 1
                    ' The selection array is read until its first empty slot; users after a
                    ' Nothing are ignored.
                    If .arrSelectedUsers(x) Is Nothing Then Exit For
                    ' Users who already have a non-inherited entry are skipped, so picking the
                    ' same user twice adds one entry.
                    If DoesUserExist(lvwUsers, .arrSelectedUsers(x).Name) = False Then
                        oPermission = New JalnoTra.Permission(JalnoTra.Enum.Rights.Allow, JalnoTra.Enum.Rights.NotSet, JalnoTra.Enum.Rights.NotSet, JalnoTra.Enum.Rights.NotSet, JalnoTra.Enum.Rights.NotSet, .arrSelectedUsers(x))
                        mMPL.Permissions.Add(oPermission)
                        oNewItem = lvwUsers.Items.Add(.arrSelectedUsers(x).Name)
                        oNewItem.Tag = oPermission
                    End If
                Next

                ' Set even when every chosen user was skipped, so Cancel may warn about changes
                ' that did not occur.
                mPermissionsDirty = True
                Try
                    If lvwUsers.Items.Count > 0 Then
                        lvwUsers.SelectedItems.Clear()
                        ' oNewItem ends as the last user added and gets selected; if nobody was
                        ' added, the top row is selected instead.
                        If oNewItem IsNot Nothing Then
                            oNewItem.Selected = True
                        Else
                            lvwUsers.GetItemAt(1, 1).Selected = True
                        End If
                        lvwUsers.Focus()
                    End If

                Catch ex As Exception
                End Try
            End With
        Catch ex As Exception
            Telerik.WinControls.RadMessageBox.Show("Error adding permissions for selected users." & vbNewLine & vbNewLine & ex.Message, gAppName, 0, Global.Telerik.WinControls.RadMessageIcon.Error)
        Finally
            myDialog.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' When Click fires, Checked already holds the new state. Checking sets Create to Allow and
    ''' clears the Deny box; unchecking sets it to NotSet. The permission is passed back to the
    ''' playlist's collection either way. With no selected row, SelectedItems(0) throws and the
    ''' Catch flips the box back.
    ''' </summary>
    Private Sub chkCreateAllow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCreateAllow.Click
        Dim oPermission As JalnoTra.Permission
        Try
            oPermission = CType(lvwUsers.SelectedItems(0).Tag, JalnoTra.Permission)
            If chkCreateAllow.Checked = True Then
                oPermission.CreateRightsID = Global.JalnoTra.Enum.Rights.Allow
                mMPL.Permissions.Add(oPermission)
                chkCreateDeny.Checked = False
            Else
                oPermission.CreateRightsID = Global.JalnoTra.Enum.Rights.NotSet
                mMPL.Permissions.Add(oPermission)
            End If
            mPermissionsDirty = True
        Catch ex As Exception
            ' Flipping Checked back restores the box to the state it had before the click, since
            ' Click had already toggled it.
            chkCreateAllow.Checked = Not chkCreateAllow.Checked
            Telerik.WinControls.RadMessageBox.Show(ex.Message, gAppName, 0, Global.Telerik.WinControls.RadMessageIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as chkCreateAllow_Click, applied to the Read right and its Deny box.
    ''' </summary>
    Private Sub chkReadAllow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReadAllow.Click
        Dim oPermission As JalnoTra.Permission
        Try
            oPermission = CType(lvwUsers.SelectedItems(0).Tag, JalnoTra.Permission)
            If chkReadAllow.Checked = True Then
                oPermission.ReadRightsID = Global.JalnoTra.Enum.Rights.Allow
                mMPL.Permissions.Add(oPermission)
                chkReadDeny.Checked = False
            Else
                oPermission.ReadRightsID = Global.JalnoTra.Enum.Rights.NotSet
                mMPL.Permissions.Add(oPermission)
            End If

            mPermissionsDirty = True
        Catch ex As Exception
            chkReadAllow.Checked = Not chkReadAllow.Checked
            Telerik.WinControls.RadMessageBox.Show(ex.Message, gAppName, 0, Global.Telerik.WinControls.RadMessageIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as chkCreateAllow_Click, applied to the Edit right.
    ''' </summary>
    Private Sub chkEditAllow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEditAllow.Click
        Dim oPermission As JalnoTra.Permission
        Try
            oPermission = CType(lvwUsers.SelectedItems(0).Tag, JalnoTra.Permission)
            If chkEditAllow.Checked = True Then
                oPermission.EditRightsID = Global.JalnoTra.Enum.Rights.Allow
                mMPL.Permissions.Add(oPermission)
                chkEditDeny.Checked = False
            Else
                oPermission.EditRightsID = Global.JalnoTra.Enum.Rights.NotSet
                mMPL.Permissions.Add(oPermission)
            End If

            mPermissionsDirty = True
        Catch ex As Exception
            chkEditAllow.Checked = Not chkEditAllow.Checked
            Telerik.WinControls.RadMessageBox.Show(ex.Message, gAppName, 0, Global.Telerik.WinControls.RadMessageIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as chkCreateAllow_Click, applied to the Delete right.
    ''' </summary>
    Private Sub chkDeleteAllow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDeleteAllow.Click
        Dim oPermission As JalnoTra.Permission
        Try
            oPermission = CType(lvwUsers.SelectedItems(0).Tag, JalnoTra.Permission)
            If chkDeleteAllow.Checked = True Then
                oPermission.DeleteRightsID = Global.JalnoTra.Enum.Rights.Allow
                mMPL.Permissions.Add(oPermission)
                chkDeleteDeny.Checked = False
            Else
                oPermission.DeleteRightsID = Global.JalnoTra.Enum.Rights.NotSet
                mMPL.Permissions.Add(oPermission)
            End If

            mPermissionsDirty = True
        Catch ex As Exception
            chkDeleteAllow.Checked = Not chkDeleteAllow.Checked
            Telerik.WinControls.RadMessageBox.Show(ex.Message, gAppName, 0, Global.Telerik.WinControls.RadMessageIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as chkCreateAllow_Click, applied to the ModifyPermissions right.
    ''' </summary>
    Private Sub chkModifyPermissionsAllow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkModifyPermissionsAllow.Click
        Dim oPermission As JalnoTra.Permission
        Try
            oPermission = CType(lvwUsers.SelectedItems(0).Tag, JalnoTra.Permission)
            If chkModifyPermissionsAllow.Checked = True Then
                oPermission.ModifyPermissionsRightsID = Global.JalnoTra.Enum.Rights.Allow
                mMPL.Permissions.Add(oPermission)
                chkModifyPermissionsDeny.Checked = False
            Else
                oPermission.ModifyPermissionsRightsID = Global.JalnoTra.Enum.Rights.NotSet
                mMPL.Permissions.Add(oPermission)
            End If

            mPermissionsDirty = True
        Catch ex As Exception
            chkModifyPermissionsAllow.Checked = Not chkModifyPermissionsAllow.Checked
            Telerik.WinControls.RadMessageBox.Show(ex.Message, gAppName, 0, Global.Telerik.WinControls.RadMessageIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Shows the deny explanation once; the flag is a global, so after it is set no form shows the
    ''' message again while the flag stays True.
    ''' </summary>
    Private Sub DisplayDenyWarning()
        If gHaveShownDenyPermission = False Then
            Telerik.WinControls.RadMessageBox.Show("You are setting a deny permissions entry. 'Deny' permissions take precedence over 'Allow' permissions. This means that if a user is a member of two groups, one that is allowed a permission and another that is denied the same permission, the user is denied permission.", gAppName, 0, Global.Telerik.WinControls.RadMessageIcon.Info)
            gHaveShownDenyPermission = True
        End If
    End Sub
    ''' <summary>
    ''' Mirror of the Allow handlers: checking sets Create to Deny, clears the Allow box and shows
    ''' the one-time warning; unchecking sets NotSet. Allow and Deny cannot both stay checked
    ''' through these handlers.
    ''' </summary>
    Private Sub chkCreateDeny_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCreateDeny.Click
        Dim oPermission As JalnoTra.Permission
        Try
            oPermission = CType(lvwUsers.SelectedItems(0).Tag, JalnoTra.Permission)
            If chkCreateDeny.Checked = True Then
                oPermission.CreateRightsID = Global.JalnoTra.Enum.Rights.Deny
                mMPL.Permissions.Add(oPermission)
                chkCreateAllow.Checked = False
                ' The warning comes after the change is stored, so the right is already Deny while
                ' the message is shown.
                DisplayDenyWarning()
            Else
                oPermission.CreateRightsID = Global.JalnoTra.Enum.Rights.NotSet
                mMPL.Permissions.Add(oPermission)
            End If

            mPermissionsDirty = True
        Catch ex As Exception
            chkCreateDeny.Checked = Not chkCreateDeny.Checked
            Telerik.WinControls.RadMessageBox.Show(ex.Message, gAppName, 0, Global.Telerik.WinControls.RadMessageIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Same Deny pattern as chkCreateDeny_Click, for the Read right.
    ''' </summary>
    Private Sub chkReadDeny_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReadDeny.Click
        Dim oPermission As JalnoTra.Permission
        Try
            oPermission = CType(lvwUsers.SelectedItems(0).Tag, JalnoTra.Permission)
            If chkReadDeny.Checked = True Then
                oPermission.ReadRightsID = Global.JalnoTra.Enum.Rights.Deny
                mMPL.Permissions.Add(oPermission)
                chkReadAllow.Checked = False
                DisplayDenyWarning()
            Else
                oPermission.ReadRightsID = Global.JalnoTra.Enum.Rights.NotSet
                mMPL.Permissions.Add(oPermission)
            End If

            mPermissionsDirty = True
        Catch ex As Exception
            chkReadDeny.Checked = Not chkReadDeny.Checked
            Telerik.WinControls.RadMessageBox.Show(ex.Message, gAppName, 0, Global.Telerik.WinControls.RadMessageIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Same Deny pattern as chkCreateDeny_Click, for the Edit right.
    ''' </summary>
    Private Sub chkEditDeny_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEditDeny.Click
        Dim oPermission As JalnoTra.Permission
        Try
            oPermission = CType(lvwUsers.SelectedItems(0).Tag, JalnoTra.Permission)
            If chkEditDeny.Checked = True Then
                oPermission.EditRightsID = Global.JalnoTra.Enum.Rights.Deny
                mMPL.Permissions.Add(oPermission)
                chkEditAllow.Checked = False
                DisplayDenyWarning()
            Else
                oPermission.EditRightsID = Global.JalnoTra.Enum.Rights.NotSet
                mMPL.Permissions.Add(oPermission)
            End If

            mPermissionsDirty = True
        Catch ex As Exception
            chkEditDeny.Checked = Not chkEditDeny.Checked
            Telerik.WinControls.RadMessageBox.Show(ex.Message, gAppName, 0, Global.Telerik.WinControls.RadMessageIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Same Deny pattern as chkCreateDeny_Click, for the Delete right.
    ''' </summary>
    Private Sub chkDeleteDeny_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDeleteDeny.Click
        Dim oPermission As JalnoTra.Permission
        Try
            oPermission = CType(lvwUsers.SelectedItems(0).Tag, JalnoTra.Permission)
            If chkDeleteDeny.Checked = True Then
                oPermission.DeleteRightsID = Global.JalnoTra.Enum.Rights.Deny
                mMPL.Permissions.Add(oPermission)
                chkDeleteAllow.Checked = False
                DisplayDenyWarning()
            Else
                oPermission.DeleteRightsID = Global.JalnoTra.Enum.Rights.NotSet
                mMPL.Permissions.Add(oPermission)
            End If

            mPermissionsDirty = True
        Catch ex As Exception
            chkDeleteDeny.Checked = Not chkDeleteDeny.Checked
            Telerik.WinControls.RadMessageBox.Show(ex.Message, gAppName, 0, Global.Telerik.WinControls.RadMessageIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Same Deny pattern as chkCreateDeny_Click, for the ModifyPermissions right.
    ''' </summary>
    Private Sub chkModifyPermissionsDeny_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkModifyPermissionsDeny.Click
        Dim oPermission As JalnoTra.Permission
        Try
            oPermission = CType(lvwUsers.SelectedItems(0).Tag, JalnoTra.Permission)
            If chkModifyPermissionsDeny.Checked = True Then
                oPermission.ModifyPermissionsRightsID = Global.JalnoTra.Enum.Rights.Deny
                mMPL.Permissions.Add(oPermission)
                chkModifyPermissionsAllow.Checked = False
                DisplayDenyWarning()
            Else
                oPermission.ModifyPermissionsRightsID = Global.JalnoTra.Enum.Rights.NotSet
                mMPL.Permissions.Add(oPermission)
            End If

            mPermissionsDirty = True
        Catch ex As Exception
            chkModifyPermissionsDeny.Checked = Not chkModifyPermissionsDeny.Checked
            Telerik.WinControls.RadMessageBox.Show(ex.Message, gAppName, 0, Global.Telerik.WinControls.RadMessageIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Handles both directions. Unchecking asks whether to copy the parent's entries, then refuses
    ''' unless the playlist has at least one non-inherited entry; checking skips both steps. Either
    ''' way the flag is written, the permissions reloaded and the list rebuilt.
    ''' </summary>
    Private Sub chkInheritPermissions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkInheritPermissions.Click
        Dim oPermission As JalnoTra.Permission
        Dim oNewPermission As JalnoTra.Permission 'The permission to be added to this playlist
        Dim i As Integer
        Dim bHasOurselvesAsAllowed As Boolean 'If we uncheck inheritance, we must at least add our self wtih readandwrite

        Try
            If chkInheritPermissions.Checked = False Then 'When clearing this, ask if you want to copy permissions of the parent playlist

                Dim result As DialogResult = Telerik.WinControls.RadMessageBox.Show("Selecting this option means that permissions applied to this playlist from the parent playlist will be removed." & vbNewLine & vbNewLine & "Do you wish to copy the permissions from the parent playlist to this playlist?", "Copy Parent Permissions?", MessageBoxButtons.YesNoCancel, Global.Telerik.WinControls.RadMessageIcon.Question)

                ' Cancel puts the box back to checked and leaves everything else unchanged.
                If result = Windows.Forms.DialogResult.Cancel Then
                    chkInheritPermissions.Checked = True 'The user canceled so set inheritance back
                    Exit Sub
                ElseIf result = Windows.Forms.DialogResult.Yes Then
                    ' Yes copies each parent entry, with all five rights, for users who do not
                    ' already have an explicit row here; No continues without copying.
                    For x = 0 To mMPL.ParentObject.Permissions.Count - 1
                        oPermission = mMPL.ParentObject.Permissions.Item(x)
                        If DoesUserExist(lvwUsers, oPermission.User.Name) = False Then
                            oNewPermission = New JalnoTra.Permission(oPermission.ReadRightsID, oPermission.EditRightsID, oPermission.CreateRightsID, oPermission.DeleteRightsID, oPermission.ModifyPermissionsRightsID, oPermission.User)
                            mMPL.Permissions.Add(oNewPermission)
                        End If
                    Next
                End If
            End If

            ' Despite the variable name, any non-inherited entry passes this check, not only one
            ' for the current user. A playlist whose rows are all inherited, with No chosen above,
            ' is refused and the box re-checked.
            If chkInheritPermissions.Checked = False Then
                For i = 0 To mMPL.Permissions.Count - 1
                    If mMPL.Permissions.Item(i).Inherited = False Then
                        bHasOurselvesAsAllowed = True
                        Exit For
                    End If
                Next
                If bHasOurselvesAsAllowed = False Then
                    Telerik.WinControls.RadMessageBox.Show("Can't remove inheritance. If you remove inheritance on this playlist then no user or group will have access to it." & vbNewLine & "Add at least one user or group with permissions and then you will be able to remove inheritance.", gAppName, 0, Global.Telerik.WinControls.RadMessageIcon.Info)
                    chkInheritPermissions.Checked = True
                    Exit Sub
                End If

            End If
            ' The flag is written before Permissions.Load and the list rebuild, so both run with
            ' the new setting in place.
            mMPL.InheritPermissions = chkInheritPermissions.Checked
            mPermissionsDirty = True
            mMPL.Permissions.Load()
            PopulateSecurityValues()
            Try
                If lvwUsers.Items.Count > 0 Then
                    lvwUsers.SelectedItems.Clear()
                    lvwUsers.GetItemAt(1, 1).Selected = True
                    lvwUsers.Focus()
                End If
            Catch ex As Exception
            End Try
        Catch ex As Exception
            ' On failure the box is flipped back to its state before the click.
            chkInheritPermissions.Checked = Not chkInheritPermissions.Checked
            Telerik.WinControls.RadMessageBox.Show("Error saving inherit permissions property." & vbNewLine & vbNewLine & ex.Message, gAppName, 0, Global.Telerik.WinControls.RadMessageIcon.Error)
        End Try


    End Sub
#Region "Annotation Types"
    ''' <summary>
    ''' Moves the selected available annotations into the playlist's list. For a saved playlist each
    ''' gets a new definition appended at the end of the order; for a new playlist only the list
    ''' boxes change.
    ''' </summary>
    Private Sub moveToPlaylistAnnotations_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles moveToPlaylistAnnotations.Click
        Dim oDef As JalnoTra.UserAnnotationDefinition
        Dim oMPUAD As JalnoTra.MediaItemUserAnnotationDefinition
        Dim annotationsToMove As ArrayList
        ' The selection is copied first because moving items out of availableAnnotations changes
        ' its SelectedItems while it would be walked.
        If availableAnnotations.SelectedItems.Count = 0 Then Return
        Try
            annotationsToMove = New ArrayList
            For Each tvp As TextValuePair In availableAnnotations.SelectedItems
                annotationsToMove.Add(tvp)
            Next
            Try
                For Each tvp As TextValuePair In annotationsToMove
                    oDef = CType(tvp.mValue, JalnoTra.UserAnnotationDefinition)

                    If mMPL.Name IsNot Nothing Then
                        oMPUAD = New JalnoTra.MediaItemUserAnnotationDefinition(0, mMPL.MediaItemID, oDef.ID, oDef.AnnotationName, oDef.Size)
                        If IsAnnotationsOrdered Then
                            ' Count gives the next free position: with definitions ordered 0, 1
                            ' and 2, the new one gets 3, keeping orders contiguous for the move up
                            ' and down handlers.
                            oMPUAD.AnnotationOrder = mMPL.UserAnnotationDefinitions.Count
                        End If
                        mMPL.UserAnnotationDefinitions.Add(oMPUAD)
                    End If
                    selectedAnnotations.Items.Add(New TextValuePair(tvp.mValue, tvp.mText))
                    availableAnnotations.Items.Remove(tvp)
                Next
            Catch ex As Exception
                Telerik.WinControls.RadMessageBox.Show(ex.Message, gAppName, 0, Global.Telerik.WinControls.RadMessageIcon.Error)
                Exit Sub
            End Try
            ' Set even for new playlists, so a later cancel rebuilds definitions from the
            ' snapshot.
            mUserAnnotationDefinitionsDirty = True
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' A double-click on an available annotation acts like the move-right button.
    ''' </summary>
    Private Sub availableAnnotations_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles availableAnnotations.MouseDown
        Try
            If e.Clicks = 2 Then
                moveToPlaylistAnnotations.PerformClick()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub moveToAvailableAnnotations_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles moveToAvailableAnnotations.Click
        'Move the annotation from the playlistAnnotations table to the available annotations. A media item
        'cannot have an annotation and a playlist not have a annotation so if we remove a annotation from the playlist
        'make sure there are no media items with that annotation.
        If selectedAnnotations.SelectedItems.Count = 0 Then Return
        ' Moves selected annotations back to the available list. For a saved playlist, the whole
        ' move is refused if any selected annotation is used by one of its media items; otherwise
        ' matching definitions are removed and the remaining orders are renumbered.
        Try
            Dim annotationsToRemove As ArrayList
            annotationsToRemove = New ArrayList
            For Each tvp As TextValuePair In selectedAnnotations.SelectedItems
                annotationsToRemove.Add(tvp)
            Next

            If mMPL.Name IsNot Nothing Then
                If mMPL.MediaItems.Count = 0 Then
                    'This is fine. No media items with annotations so we don't have to worry.
                Else
                    ' Builds a list of distinct annotation names used by any media item; items
                    ' with no annotations are skipped.
                    Dim itemsWithAnnotations As New ArrayList
                    For i = 0 To mMPL.MediaItems.Count - 1
                        Dim theItem As JalnoTra.MediaItem = mMPL.MediaItems(i)
                        If theItem.UserAnnotations Is Nothing OrElse theItem.UserAnnotations.Count <= 0 Then
                            Continue For
                        End If
                        For j As Integer = 0 To theItem.UserAnnotations.Count - 1
                            Dim oUserAnnotation As JalnoTra.UserAnnotation = theItem.UserAnnotations(j)
                            If itemsWithAnnotations.Contains(oUserAnnotation.AnnotationName) Then Continue For
                            itemsWithAnnotations.Add(oUserAnnotation.AnnotationName)
                        Next
                    Next
                    ' A single selected annotation that is in use aborts the whole move, so
                    ' nothing is removed even if other selections are unused.
                    For Each tvp As TextValuePair In annotationsToRemove
                        If itemsWithAnnotations.Contains(tvp.mText) Then
                            Telerik.WinControls.RadMessageBox.Show("Playlist contains media items with annotation '" & tvp.mText & "' so it can't be removed unless these media items are deleted.", gAppName, 0, Global.Telerik.WinControls.RadMessageIcon.Error)
                            Exit Sub
                        End If
                    Next
                End If
            End If

            Try
                ' Definitions are matched by annotation name, and Exit For stops after the first
                ' removal so the collection is not enumerated after it changes.
                mMPL.UserAnnotationDefinitions.Reset()
                For Each tvp As TextValuePair In annotationsToRemove
                    For Each la As JalnoTra.MediaItemUserAnnotationDefinition In mMPL.UserAnnotationDefinitions
                        If la.UserAnnotationDefinition.AnnotationName = tvp.mText Then
                            mMPL.UserAnnotationDefinitions.Remove(la)
                            Exit For
                        End If
                    Next
                    availableAnnotations.Items.Add(New TextValuePair(tvp.mValue, tvp.mText))
                    selectedAnnotations.Items.Remove(tvp)
                Next
                ' Renumbers by current order to close the gap: orders 0, 1, 2, 3 with 1 removed
                ' become 0, 1, 2. This runs whether or not ordering is available.
                Dim annotationOrder As Integer = 0
                For Each d In (From m In mMPL.UserAnnotationDefinitions.Definitions.Values Order By m.AnnotationOrder)
                    d.AnnotationOrder = annotationOrder
                    annotationOrder += 1
                Next
            Catch ex As Exception
                Telerik.WinControls.RadMessageBox.Show(ex.Message, gAppName, 0, Global.Telerik.WinControls.RadMessageIcon.Error)
                Exit Sub
            End Try
            mUserAnnotationDefinitionsDirty = True
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' A double-click on a selected annotation acts like the move-left button.
    ''' </summary>
    Private Sub selectedAnnotations_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles selectedAnnotations.MouseDown
        Try
            If e.Clicks = 2 Then
                moveToAvailableAnnotations.PerformClick()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Swaps the single selected annotation with the one above it, both in the list and in
    ''' AnnotationOrder. This relies on list position matching contiguous order values, which Load's
    ''' sort, the append and the renumbering keep.
    ''' </summary>
    Private Sub btnMoveUp_Click(sender As Object, e As EventArgs) Handles btnMoveUp.Click
        If selectedAnnotations.SelectedItems.Count <> 1 Then Return
        ' Index 0 is already at the top, and -1 means nothing is selected.
        If selectedAnnotations.SelectedIndex <= 0 Then Return
        Dim movingTVP As TextValuePair = selectedAnnotations.SelectedItem
        Dim posOfMovingTVP As Integer = selectedAnnotations.SelectedIndex - 1
        Dim previousTVP As TextValuePair = selectedAnnotations.Items(posOfMovingTVP)
        ' Definitions are matched by name; for A(0), B(1), C(2) with C moved up, C becomes 1 and B
        ' becomes 2. For a new playlist the collection is empty and only the list changes.
        For Each definition In mMPL.UserAnnotationDefinitions.Definitions.Values
            If definition.UserAnnotationDefinition.AnnotationName = movingTVP.mText Then
                definition.AnnotationOrder -= 1
            ElseIf definition.UserAnnotationDefinition.AnnotationName = previousTVP.mText Then
                definition.AnnotationOrder += 1
            End If
        Next
        ' Remove drops the selection, so the item is reinserted one place higher and selected
        ' again to allow repeated clicks.
        selectedAnnotations.Items.Remove(movingTVP)
        selectedAnnotations.Items.Insert(posOfMovingTVP, movingTVP)
        selectedAnnotations.SetSelected(posOfMovingTVP, True)
        mUserAnnotationDefinitionsDirty = True
    End Sub

    ''' <summary>
    ''' Mirror of btnMoveUp_Click, swapping with the annotation below.
    ''' </summary>
    Private Sub btnMoveDown_Click(sender As Object, e As EventArgs) Handles btnMoveDown.Click
        If selectedAnnotations.SelectedItems.Count <> 1 Then Return
        ' The last item cannot move down; this also stops when SelectedIndex is beyond the list.
        If selectedAnnotations.SelectedIndex >= selectedAnnotations.Items.Count - 1 Then Return
        Dim movingTVP As TextValuePair = selectedAnnotations.SelectedItem
        Dim posOfMovingTVP As Integer = selectedAnnotations.SelectedIndex + 1
        Dim nextTVP As TextValuePair = selectedAnnotations.Items(posOfMovingTVP)
        ' For A(0), B(1), C(2) with A moved down, A becomes 1 and B becomes 0.
        For Each definition In mMPL.UserAnnotationDefinitions.Definitions.Values
            If definition.UserAnnotationDefinition.AnnotationName = movingTVP.mText Then
                definition.AnnotationOrder += 1
            ElseIf definition.UserAnnotationDefinition.AnnotationName = nextTVP.mText Then
                definition.AnnotationOrder -= 1
            End If
        Next
        selectedAnnotations.Items.Remove(movingTVP)
        selectedAnnotations.Items.Insert(posOfMovingTVP, movingTVP)
        selectedAnnotations.SetSelected(posOfMovingTVP, True)
        mUserAnnotationDefinitionsDirty = True
    End Sub
#End Region
End Class
