' Runs a dialog for editing the global tagging shortcut list, where each shortcut links a single
' letter or digit and a name to a playlist's MediaItemID. Init must run before the form is shown:
' it stores the preset name and playlist that Load copies into the entry fields, and it creates
' the shared playlist picker that btnBrowse opens. Load fills the list view from
' gTaggingShortcuts. Add and Remove change only the list view and set mDirty. OK rebuilds
' gTaggingShortcuts from the rows and writes them as XML to User.config. FormClosing asks for
' confirmation while mDirty is still set.
Imports Telerik.WinControls
Public Class frmTaggingShortcuts

    'Displays the Tagging Shortcut Mintenance window.
    'Internal members are initialized to create a new shortcut.
    Private mTargetPlaylist As JalnoTra.MediaPlayList
    Private mDirty As Boolean         'Set when there are unsaved changes
    Friend mInitName As String      'Pre-set shortcut name
    Friend mInitPlaylist As JalnoTra.MediaPlayList       'Pre-set shortcut playlist
    ''' <summary>
    ''' Stays True once the picker reports a playlist change during any browse, so the caller can
    ''' read it after the dialog closes.
    ''' </summary>
    Friend mPlaylistDirty As Boolean = False 'Set if playlist is added

    Friend Sub Init(ByVal initName As String, _
                    ByVal initPlaylist As JalnoTra.MediaPlayList, _
                    ByVal playlistNodes As Telerik.WinControls.UI.RadTreeNodeCollection)
        'Assign prepopulated properties
        mInitName = initName
        ' Load reads these values, so Init has to be called before the form loads.
        mInitPlaylist = initPlaylist

        ' The picker is created only once and is shared. Later calls reuse it and just reload its
        ' tree from playlistNodes.
        If gFrmAddToPlaylist Is Nothing Then gFrmAddToPlaylist = New frmAddToPlaylist("Select Playlist")
        gFrmAddToPlaylist.Init(playlistNodes)

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' mDirty is left as it is, so FormClosing still asks for confirmation if rows were added
        ' or removed.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmTaggingShortcuts_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If mDirty Then
            ' Answering No sets e.Cancel and keeps the dialog open. btnOK clears mDirty before it
            ' closes, so a successful save skips this prompt.
            If RadMessageBox.Show(Me, "Changes to your tagging shortcuts have been made. " & _
                "Are you sure you want to cancel and lose your changes?", _
                gAppName, MessageBoxButtons.YesNo, Telerik.WinControls.RadMessageIcon.Question) = Windows.Forms.DialogResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        'Validate new shortcut (if entered) then save
        Dim tagShortcut As TaggingShortcut
        Dim xmlDoc As New Xml.XmlDocument
        Dim xmlConfig As Xml.XmlElement

        Try
            ' All three fields filled means a shortcut was entered but Add was never clicked. The
            ' user must agree to drop it before saving.
            If txtShortcut.Text <> "" And txtName.Text <> "" And Not (mTargetPlaylist Is Nothing) Then
                If RadMessageBox.Show(Me, "Shortcut '" & txtShortcut.Text & "' for playlist '" & txtName.Text & "' was not added. Are you sure you want to continue without adding this shortcut?", _
                                      gAppName, MessageBoxButtons.YesNo, _
                                      telerik.WinControls.RadMessageIcon.Question) = System.Windows.Forms.DialogResult.No Then Exit Sub
            End If

            ' The global list is cleared and rebuilt from the rows before the XML is written. If
            ' InsertTaggingShortcuts then returns False, the method exits with the dialog open and
            ' the new list already in memory.
            gTaggingShortcuts.Items.Clear()

            For Each taggingListItem As ListViewItem In lvwShortcuts.Items
                ' Column 0 holds the key, column 1 the name, and Tag holds the playlist ID, which
                ' is -1 for rows whose playlist could not be found in Load.
                tagShortcut = New TaggingShortcut(taggingListItem.SubItems(0).Text, taggingListItem.SubItems(1).Text, taggingListItem.Tag)

                gTaggingShortcuts.Items.Add(tagShortcut)
            Next

            'Create a new user XML document
            xmlConfig = xmlDoc.CreateElement("TaggingShortcuts")

            'Iterate the shortcut list to populate the XML config file
            'with sub shortcut elements and attributes
            For Each taggingListItem As ListViewItem In lvwShortcuts.Items
                Dim elmShortcut As Xml.XmlElement

                elmShortcut = xmlDoc.CreateElement("TaggingShortcut")
                elmShortcut.SetAttribute("Shortcut", taggingListItem.SubItems(0).Text)
                elmShortcut.SetAttribute("Name", taggingListItem.SubItems(1).Text)
                ' Tag is written as is, so a -1 from an unresolved playlist is saved too.
                elmShortcut.SetAttribute("MediaItemID", taggingListItem.Tag)
                xmlConfig.AppendChild(elmShortcut)

            Next

            'Insert the new shortcuts into the user XML config file
            If Not InsertTaggingShortcuts(xmlConfig, "User.config") Then Exit Sub
        Catch ex As Exception
            RadMessageBox.Show("Error saving tagging shortcuts." + vbCrLf + vbCrLf + "" + ex.Message, gAppName, MessageBoxButtons.OK, Global.Telerik.WinControls.RadMessageIcon.Error)
            Exit Sub
        End Try

        mDirty = False
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        'Display the playlist browser
        Dim strTargetPath As String = ""

        Try
            gFrmAddToPlaylist.mPlaylistsDirty = False
            ' mPlaylistsDirty is reset just before the dialog opens, so after it closes the flag
            ' covers only this browse.
            gFrmAddToPlaylist.ShowDialog(Me)
            ' DoEvents lets pending window messages run after the modal picker closes, before the
            ' form reads its result.
            Application.DoEvents()

            If Not (gFrmAddToPlaylist.mTargetNode Is Nothing) Then
                mTargetPlaylist = gFrmAddToPlaylist.mTargetNode.Tag
                strTargetPath = mTargetPlaylist.GetPlaylistPath
                ' The label keeps only the last 150 characters of the path. The tooltip holds the
                ' full path.
                lblTargetPlaylist.Text = Strings.Right(strTargetPath, 150)
                ToolTip1.SetToolTip(lblTargetPlaylist, strTargetPath)
            Else
                ' Closing the picker with no node selected clears the chosen playlist, so Add will
                ' refuse until the user browses again.
                mTargetPlaylist = Nothing
            End If

            If gFrmAddToPlaylist.mPlaylistsDirty Then
                mPlaylistDirty = True
            End If
        Catch ex As Exception
            RadMessageBox.Show("Error selecting shortcut playlist." + vbCrLf + vbCrLf + "" + ex.Message, gAppName, MessageBoxButtons.OK, Global.Telerik.WinControls.RadMessageIcon.Error)
        End Try

    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        'Add a new tagging shortcut

        'Validations
        If Not txtShortcut.Text Like "[0-9A-Za-z]" Then
            RadMessageBox.Show("Shortcut must be letter or number.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
            Exit Sub
        End If

        If txtName.Text = "" Then
            RadMessageBox.Show("Please provide a shortcut Name.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
            Exit Sub
        End If

        If mTargetPlaylist Is Nothing Then
            RadMessageBox.Show("Please select a Playlist for the tagging shortcut.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
            Exit Sub
        End If

        For Each lviShortcut As ListViewItem In lvwShortcuts.Items
            ' The comparison ignores case, so "a" counts as a duplicate of an existing "A".
            If UCase(lviShortcut.Text) = UCase(txtShortcut.Text) Then
                RadMessageBox.Show("Shortcut '" & txtShortcut.Text & "' is already used. Please select a different shortcut.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
                Exit Sub
            End If
        Next

        'Add to shortcut table
        Try
            Dim lviShortcut As ListViewItem

            lviShortcut = lvwShortcuts.Items.Add(txtShortcut.Text)
            lviShortcut.SubItems.Add(txtName.Text)

            ' The playlist column is capped at 47 characters. A 60-character path becomes "..."
            ' plus its last 44 characters, while a path of 47 or fewer is shown whole. The text
            ' comes from the label, which already holds at most the last 150 characters of the
            ' path.
            If lblTargetPlaylist.Text.Length > 47 Then
                lviShortcut.SubItems.Add("..." & Strings.Right(lblTargetPlaylist.Text, 44))
            Else
                lviShortcut.SubItems.Add(Strings.Right(lblTargetPlaylist.Text, 47))
            End If

            lviShortcut.Tag = mTargetPlaylist.MediaItemID

            mDirty = True

            ' The entry fields are cleared so the next shortcut starts empty. Because
            ' mTargetPlaylist is also cleared, a second Add without browsing fails the playlist
            ' check.
            txtShortcut.Text = ""
            txtName.Text = ""
            lblTargetPlaylist.Text = ""
            mTargetPlaylist = Nothing

            txtShortcut.Focus()

            ResizeLastColumn(lvwShortcuts)
        Catch ex As Exception
            RadMessageBox.Show("Error adding tagging shortcut." + vbCrLf + vbCrLf + "" + ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        End Try

    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        'Remove selected item(s) from the shortcut list
        Try
            If lvwShortcuts.SelectedItems.Count = 0 Then
                RadMessageBox.Show("No Shortcut was selected from the list.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
            Else
                ' Remove selected listview item.
                For Each lviShortCut As ListViewItem In lvwShortcuts.SelectedItems
                    ' Selected items are removed from the Items collection while SelectedItems is
                    ' being looped over.
                    lvwShortcuts.Items.Remove(lviShortCut)
                Next
                'Flag that there are unsaved changes
                mDirty = True

                ResizeLastColumn(lvwShortcuts)

            End If
        Catch ex As Exception
            RadMessageBox.Show("Error removing tagging shortcut." + vbCrLf + vbCrLf + "" + ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        End Try
    End Sub

    Private Sub btnRemoveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveAll.Click
        'Clear the shortcut list
        lvwShortcuts.Items.Clear()
        mDirty = True
        ' Clearing the list triggers the empty-list branch of ResizeLastColumn, which leaves only
        ' a 2-pixel margin.
        ResizeLastColumn(lvwShortcuts)

    End Sub

    Private Sub frmTaggingShortcuts_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Populate the shortcut list and (if needed) a pre-set playlist for a new shortcut
        Dim shortcutListItem As ListViewItem
        Dim lngMPLID As Integer
        Dim MPL As JalnoTra.MediaPlayList = Nothing
        Dim PlaylistPath As String = ""

        ' The custom header drawing below runs only with the new UI, because OwnerDraw is switched
        ' on only in that branch.
        If gOldUI Then
            Me.BackColor = SystemColors.ControlLight
            SetOldUIChildren(Me.Controls)
        Else
            lvwShortcuts.OwnerDraw = True
        End If

        Try
            If gTaggingShortcuts.Items.Count > 0 Then
                For Each tagShortcut As TaggingShortcut In gTaggingShortcuts.Items
                    lngMPLID = tagShortcut.MediaItemID
                    Try
                        ' If GetMediaPlaylist throws, the row is still added, in red, marked
                        ' "Unable to find playlist", with Tag -1. If it returns Nothing without
                        ' throwing, no row is added for that shortcut.
                        MPL = gMPLManager.GetMediaPlaylist(lngMPLID)
                    Catch exMPLM As Exception
                        MPL = Nothing
                        shortcutListItem = lvwShortcuts.Items.Add(tagShortcut.Shortcut)
                        shortcutListItem.SubItems.Add(tagShortcut.Name)
                        shortcutListItem.SubItems.Add("Unable to find playlist")
                        shortcutListItem.Tag = -1
                        shortcutListItem.ForeColor = Color.Red
                    End Try
                    ' MPL was set to Nothing in the Catch, so a failed lookup does not add a
                    ' second row here.
                    If Not (MPL Is Nothing) Then
                        shortcutListItem = lvwShortcuts.Items.Add(tagShortcut.Shortcut)
                        shortcutListItem.SubItems.Add(tagShortcut.Name)
                        PlaylistPath = MPL.GetPlaylistPath
                        If PlaylistPath.Length > 47 Then
                            shortcutListItem.SubItems.Add("..." & Strings.Right(PlaylistPath, 44))
                        Else
                            shortcutListItem.SubItems.Add(Strings.Right(PlaylistPath, 47))
                        End If
                        ' Tag holds the ID, and btnOK reads it back as MediaItemID.
                        shortcutListItem.Tag = lngMPLID
                    End If
                Next
            End If

            'Populate a pre-selected playlist
            If mInitName <> "" And Not (mInitPlaylist Is Nothing) Then
                Dim strTargetPath As String = ""
                txtName.Text = mInitName
                mTargetPlaylist = mInitPlaylist
                strTargetPath = mTargetPlaylist.GetPlaylistPath
                lblTargetPlaylist.Text = Strings.Right(strTargetPath, 150)
                ToolTip1.SetToolTip(lblTargetPlaylist, strTargetPath)
            End If

            ResizeLastColumn(lvwShortcuts)

        Catch ex As Exception
            RadMessageBox.Show("Error loading tagging shortcuts." + vbCrLf + vbCrLf + "" + ex.Message, gAppName, MessageBoxButtons.OK, Global.Telerik.WinControls.RadMessageIcon.Error)
        End Try

    End Sub

    Private Sub lvwShortcuts_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewItemEventArgs) Handles lvwShortcuts.DrawItem
        ' Items and sub-items use default drawing. Only the column headers are drawn by hand once
        ' OwnerDraw is on.
        e.DrawDefault = True
    End Sub

    Private Sub lvwShortcuts_DrawSubItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewSubItemEventArgs) Handles lvwShortcuts.DrawSubItem
        e.DrawDefault = True
    End Sub

    Private Sub lvw_DrawColumnHeader(sender As Object, e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs) Handles lvwShortcuts.DrawColumnHeader
        Dim lvw As ListView = CType(sender, ListView)
        Dim g As Graphics = e.Graphics

        ' Draw a colored rectangle for the column.
        Using headerBrush As New SolidBrush(Color.FromArgb(75, 75, 75))
            ' Fills the header with dark gray (RGB 75,75,75), and the text is drawn over it in
            ' white.
            g.FillRectangle(headerBrush, _
                e.Bounds)
        End Using

        ' Draw the column border.
        If Not e.ColumnIndex = lvw.Columns.Count - 1 Then
            ' The last column's border is one pixel narrower so its right edge stays within the
            ' header bounds.
            g.DrawRectangle(Pens.DimGray, New Rectangle(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, _
                                                        e.Bounds.Height - 1))
        Else
            g.DrawRectangle(Pens.DimGray, New Rectangle(e.Bounds.X, e.Bounds.Y, e.Bounds.Width - 1, _
                                                        e.Bounds.Height - 1))
        End If


        ' Draw the column header contents.
        Dim strFormat As New StringFormat()

        Dim fnt As New Font("Tahoma", 9, FontStyle.Regular)

        Try
            ' Add 5 pixels to the bounds so the column header
            ' text is not drawn on the column border.
            e.Graphics.DrawString(e.Header.Text, fnt, Brushes.White,
                                  New Point(e.Bounds.X + 5, e.Bounds.Height / 4 - 2), strFormat)
        Finally
            fnt.Dispose()
            strFormat.Dispose()
        End Try


    End Sub

    ''' <summary>
    ''' The last column is sized to fill the width left of the list view after the other columns,
    ''' less a margin. With no items, or with fewer items than visible rows, the margin is 2 pixels.
    ''' When the rows fill the view, the margin is 18 pixels. For a 500-pixel list with columns of
    ''' 60 and 150, the last column gets 288 or 272.
    ''' </summary>
    Private Sub ResizeLastColumn(lvw As ListView)
        'This procedure checks if the last column of the listview control
        'is partially out of view and resizes it to fix in the remaining width
        'if that is the case

        Dim intLeftColumnWidths As Int16
        Dim intLastColumnWidth As Int32
        Try
            ' The sum covers every column except the last, because the loop stops at Count - 2.
            For i As Int16 = 0 To (lvw.Columns.Count - 2)
                intLeftColumnWidths += lvw.Columns(i).Width
            Next
            If lvw.Items.Count = 0 Then
                intLastColumnWidth = lvw.Width - intLeftColumnWidths - 2
                If lvw.Columns(lvw.Columns.Count - 1).Width <> intLastColumnWidth Then
                    lvw.BeginUpdate()
                    lvw.Columns(lvw.Columns.Count - 1).Width = intLastColumnWidth
                    lvw.EndUpdate()
                End If
            Else
                Dim lviItemCount As Integer = lvw.Items.Count
                Dim lviItemHeight As Integer = lvw.Items(0).Bounds.Height
                ' The rows that fit below the column header, rounded down.
                Dim lvwVisibleCount As Integer = (lvw.ClientRectangle.Height - lvw.TopItem.Bounds.Top) \ lviItemHeight

                If lviItemCount >= lvwVisibleCount Then
                    intLastColumnWidth = lvw.Width - intLeftColumnWidths - 18
                    ' The width is changed only when it differs, which avoids a
                    ' BeginUpdate/EndUpdate redraw on every call.
                    If lvw.Columns(lvw.Columns.Count - 1).Width <> intLastColumnWidth Then
                        lvw.BeginUpdate()
                        lvw.Columns(lvw.Columns.Count - 1).Width = intLastColumnWidth
                        lvw.EndUpdate()
                    End If
                Else
                    intLastColumnWidth = lvw.Width - intLeftColumnWidths - 2
                    If lvw.Columns(lvw.Columns.Count - 1).Width <> intLastColumnWidth Then
                        lvw.BeginUpdate()
                        lvw.Columns(lvw.Columns.Count - 1).Width = intLastColumnWidth
                        lvw.EndUpdate()
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
