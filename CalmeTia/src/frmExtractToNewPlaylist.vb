' A dialog that collects the settings for extracting video clips: an extraction folder, an
' optional target playlist with a new playlist name, and an ordered list of fields used to build
' each clip's filename. Load fills the path from the saved global and moves the fields named in
' the saved pattern from the available list to the selected list, after always adding "Item
' Sequence" first. Every move between the lists rebuilds the example filename label. On OK the
' folder is created if needed and, when the new-playlist option is checked, the folder must lie
' under a configured video base path. The path and field pattern are then saved to User.config,
' and the results are left in the Friend fields for the caller to read after DialogResult.OK.
Imports JalnoTra
Imports System.IO
Imports Telerik.WinControls

Public Class frmExtractToNewPlaylist

    ''' <summary>
    ''' Set only by btnSelectPlaylist_Click, and required by OK when the new-playlist option is
    ''' checked.
    ''' </summary>
    Friend mMPLTarget As MediaPlayList
    ''' <summary>
    ''' Extraction path with the matched video base path and its leading separator removed.
    ''' </summary>
    Friend mRelPath As String
    Friend mFullPath As String
    Friend mTargetPlaylistName As String
    Friend mSourcePlaylistName As String
    ''' <summary>
    ''' When set, the example filename uses this item's subitems, indexed by each selected field's
    ''' mValue; otherwise it shows bracketed field names.
    ''' </summary>
    Friend olvwItemExample As Telerik.WinControls.UI.ListViewDataItem = Nothing

    Private mVideoBasepath As String

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        Try

            ' The folder is created before the playlist checks, so it stays on disk even if a
            ' later check rejects the input.
            If Not IO.Directory.Exists(txtPath.Text) Then
                Try
                    IO.Directory.CreateDirectory(txtPath.Text)
                Catch ex As Exception
                    RadMessageBox.Show("The extraction path entered is not valid. Please enter a valid extraction path for the video clips.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
                    Exit Sub
                End Try
            End If

            If chkCreateNewPlaylist.Checked Then
                Dim blnFound As Boolean = False
                If mMPLTarget Is Nothing Then
                    RadMessageBox.Show("You must select a playlist for the extracted clips.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
                    Exit Sub
                End If

                ' Only an exactly empty name is rejected; a name of spaces passes.
                If Not mMPLTarget Is Nothing And txtPlaylistName.Text = "" Then
                    RadMessageBox.Show("You must enter a name for the playlist the extracted clips will be added to.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
                    Exit Sub
                End If

                For Each lObj As VideoPath In gArrVideoBasePath
                    ' The comparison ignores case, and the first configured path that starts the
                    ' text and ends at a folder boundary wins.
                    If InStr(txtPath.Text, lObj.Path, CompareMethod.Text) = 1 AndAlso (Strings.Right(lObj.Path, 1) Like "[\/]" OrElse Mid(txtPath.Text & "\", Len(lObj.Path) + 1, 1) Like "[\/]") Then
                        ' For example, base "D:\Video" matches "d:\video\clips" because the
                        ' character after it is "\", but not "D:\Videos", where that character is
                        ' "s"; appending "\" to the text lets the bare path "D:\Video" match too.
                        blnFound = True
                        ' Stored in lowercase; the later Replace ignores case, so the user's
                        ' casing of the path still matches.
                        mVideoBasepath = LCase(lObj.Path)
                        Exit For
                    End If
                Next

                If Not blnFound Then
                    Dim strMsg As String = "The extraction path must be under one of the video paths configured in the software. Your current video paths are:" & vbNewLine & vbNewLine
                    For Each vp As VideoPath In gArrVideoBasePath
                        strMsg = strMsg & vp.Path & vbNewLine
                    Next
                    strMsg = strMsg & vbNewLine & "You can either select a new path under one of your current video paths or add the video path of where you woule like to extract the playlist by clicking on 'File->Manage Video Paths'."
                    RadMessageBox.Show(strMsg, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
                    Exit Sub
                End If

            End If

            ' The path is saved even when the new-playlist option is unchecked; an exception from
            ' here on shows the error box and leaves the dialog open.
            gExtractVideoClipsPath = txtPath.Text
            InsertConfigValue("ExtractVideoClipsPath", gExtractVideoClipsPath, "User.config", "")

            Dim strExtractPattern As String = ""
            ' Item Sequence is skipped because Load always adds it itself; selected Item Sequence,
            ' Name, Source gives "Name,Source".
            For Each lObj As TextValuePair In selectedFields.Items
                If lObj.mText <> "Item Sequence" Then
                    strExtractPattern &= lObj.mText & ","
                End If
            Next
            ' Drops the trailing comma; with only Item Sequence selected nothing was appended, an
            ' empty pattern is saved, and Load then adds no extra fields.
            If strExtractPattern <> "" Then
                strExtractPattern = strExtractPattern.Substring(0, strExtractPattern.Length - 1)
            End If
            InsertConfigValue("ExtractFilenamePattern", strExtractPattern, "User.config", "")

            mFullPath = txtPath.Text
            ' Strips the matched base path, which is lowercase, from the full path, ignoring case.
            ' For example, base "D:\Video" and path "D:\Video\Clips\Game1" give "Clips\Game1".
            ' mVideoBasepath is only set when the new-playlist option is checked.
            mRelPath = Replace(txtPath.Text, mVideoBasepath, "", Compare:=CompareMethod.Text)
            ' Removes the separator left after the base path, so "\Clips\Game1" becomes
            ' "Clips\Game1".
            If Microsoft.VisualBasic.Left(mRelPath, 1) = Path.DirectorySeparatorChar Then
                mRelPath = mRelPath.Remove(0, 1)
            End If
            mTargetPlaylistName = txtPlaylistName.Text

            DialogResult = DialogResult.OK
            'Close the form
            Me.Close()

        Catch ex As Exception
            RadMessageBox.Show("Error saving the extraction settings." & vbNewLine & vbNewLine & ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        End Try
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Close the form
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnSelectPlaylist_Click(sender As Object, e As EventArgs) Handles btnSelectPlaylist.Click
        Dim strPath As String = ""
        Try
            ' The owner must be a frmMain, because its InitializePlaylistManager is called when no
            ' playlist manager exists yet.
            Dim mOwner As frmMain = Owner
            If gMPLManager Is Nothing Then
                Try
                    Me.Cursor = Cursors.WaitCursor
                    ' Lets the wait cursor appear before the initialization blocks the UI thread.
                    Application.DoEvents()
                    mOwner.InitializePlaylistManager()
                Catch ex As Exception
                    RadMessageBox.Show("Error initializing Playlist Manager." & vbNewLine & vbNewLine & ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
                    Exit Sub
                Finally
                    Me.Cursor = Cursors.Arrow
                End Try
            End If

            ' The picker is kept in a global; the Finally block disposes it and clears the global
            ' on every path out of this method.
            gFrmAddToPlaylist = New frmAddToPlaylist("Select Playlist")

            gFrmAddToPlaylist.ShowDialog(Me)

            Application.DoEvents()

            ' mTargetNode is Nothing when nothing was picked, and the current target is then kept.
            If Not gFrmAddToPlaylist.mTargetNode Is Nothing Then
                ' mMPLTarget is only assigned after the Recycle Bin check passes, so a rejected
                ' choice leaves the earlier target in place.
                Dim oSelectedPlaylist As MediaPlayList = CType(gFrmAddToPlaylist.mTargetNode.Tag, MediaPlayList)
                ' Only the system playlist with this name is rejected; a user playlist named
                ' "Recycle Bin" is accepted.
                If oSelectedPlaylist.Name = "Recycle Bin" And oSelectedPlaylist.IsSystemPlaylist = True Then
                    RadMessageBox.Show("Extracted Video Clips can't be added to the 'Recycle Bin' playlist.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
                    Exit Sub
                End If
                Me.mMPLTarget = CType(gFrmAddToPlaylist.mTargetNode.Tag, MediaPlayList)
                strPath = Me.mMPLTarget.GetPlaylistPath
                ' The label shows at most the last 100 characters of the path, and the tooltip
                ' shows it in full.
                lblTargetPlaylist.Text = Microsoft.VisualBasic.Right(strPath, 100)
                ToolTip1.SetToolTip(lblTargetPlaylist, strPath)
            End If

        Catch ex As Exception
            RadMessageBox.Show("Error selecting destination playlist." & vbNewLine & vbNewLine & ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
        Finally
            If gFrmAddToPlaylist IsNot Nothing Then
                gFrmAddToPlaylist.Dispose()
            End If
            gFrmAddToPlaylist = Nothing
        End Try
    End Sub

    Private Sub btnFolderBrowse_Click(sender As Object, e As EventArgs) Handles btnFolderBrowse.Click
        Try
            With Me.FolderBrowserDialog1
                ' The browser opens at the folder currently typed in the text box.
                .SelectedPath = txtPath.Text
                .Description = "Select extraction path for video clips"
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    txtPath.Text = .SelectedPath
                End If
            End With
        Catch ex As Exception
            RadMessageBox.Show("Error opening Windows Folder Browser Dialog! Please enter output path manually." & vbLf & vbLf & ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        End Try
    End Sub

    Private Sub frmExtractToNewPlaylist_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtPath.Text = gExtractVideoClipsPath

        ' Styling for the old UI; if the arrow images fail to load, the error is ignored and the
        ' buttons keep their default look.
        If gOldUI Then
            Me.BackColor = SystemColors.ControlLight
            SetOldUIChildren(Me.Controls)
            lblTargetPlaylist.BackColor = SystemColors.Control
            lblTargetPlaylist.BorderStyle = BorderStyle.Fixed3D

            moveToAvailableFields.FlatStyle = FlatStyle.Flat
            moveToSelectedFields.FlatStyle = FlatStyle.Flat
            Try
                moveToSelectedFields.Image = Image.FromStream(Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("CalmeTia.RightArrow.png"))
                moveToAvailableFields.Image = Image.FromStream(Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("CalmeTia.LeftArrow.png"))
            Catch ex As Exception

            End Try
        End If

        ' Item Sequence is always at index 0 of the selected list; moveToAvailableFields_Click
        ' refuses to remove index 0, and OK leaves it out of the saved pattern.
        selectedFields.Items.Add(New TextValuePair(0, "Item Sequence"))

        ' A pattern of a single space selects the default fields Playlist Name, Name and Source,
        ' in that order.
        If gExtractFilenamePattern = " " Then
            selectedFields.Items.Add(availableFields.Items.Item(availableFields.FindStringExact("Playlist Name")))
            availableFields.Items.Remove(availableFields.Items.Item(availableFields.FindStringExact("Playlist Name")))
            selectedFields.Items.Add(availableFields.Items.Item(availableFields.FindStringExact("Name")))
            availableFields.Items.Remove(availableFields.Items.Item(availableFields.FindStringExact("Name")))
            selectedFields.Items.Add(availableFields.Items.Item(availableFields.FindStringExact("Source")))
            availableFields.Items.Remove(availableFields.Items.Item(availableFields.FindStringExact("Source")))
        ElseIf gExtractFilenamePattern <> "" Then
            Dim strParams() As String
            ' Each saved name is found by exact text and moved in saved order, so the filename
            ' fields keep the order they were saved in.
            strParams = gExtractFilenamePattern.Split(","c)
            For Each s As String In strParams
                selectedFields.Items.Add(availableFields.Items.Item(availableFields.FindStringExact(s)))
                availableFields.Items.Remove(availableFields.Items.Item(availableFields.FindStringExact(s)))
            Next
        End If
        UpdateExampleFilenameLabel()
    End Sub
    Private Sub UpdateExampleFilenameLabel()
        Dim strFilename As String = ""
        For Each c As TextValuePair In selectedFields.Items
            ' A field whose value is -1 is filled with mSourcePlaylistName; any other field uses
            ' the example item's subitem or its bracketed name. For example, Item Sequence then
            ' Name with no example item gives "Ex:  [Item Sequence]_[Name].mp4".
            If c.mValue <> -1 Then
                If Not olvwItemExample Is Nothing Then
                    strFilename &= olvwItemExample.SubItems(c.mValue) & "_"
                Else
                    strFilename &= "[" & c.mText & "]" & "_"
                End If
            Else
                strFilename &= mSourcePlaylistName & "_"
            End If
        Next
        ' Drops the trailing underscore; the list always holds Item Sequence, so the string is
        ' never empty here.
        strFilename = strFilename.Substring(0, strFilename.Length - 1)
        lblExampleFilename.Text = "Ex:  " & strFilename & ".mp4"
        ' The tooltip shows the name without the "Ex:" prefix or the extension.
        ToolTip2.SetToolTip(lblExampleFilename, strFilename)
    End Sub

    ''' <summary>
    ''' Only enables or disables the playlist controls; an already chosen mMPLTarget and the typed
    ''' name are kept either way.
    ''' </summary>
    Private Sub chkCreateNewPlaylist_CheckedChanged(sender As Object, e As EventArgs) Handles chkCreateNewPlaylist.CheckedChanged
        If chkCreateNewPlaylist.Checked Then
            btnSelectPlaylist.Enabled = True
            btnClearPlaylist.Enabled = True
            txtPlaylistName.Enabled = True
        Else
            btnSelectPlaylist.Enabled = False
            btnClearPlaylist.Enabled = False
            txtPlaylistName.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Clears only the typed name; the chosen target playlist stays set.
    ''' </summary>
    Private Sub btnClearPlaylist_Click(sender As Object, e As EventArgs) Handles btnClearPlaylist.Click
        txtPlaylistName.Text = ""
    End Sub

    Private Sub moveToSelectedFields_Click(sender As Object, e As EventArgs) Handles moveToSelectedFields.Click
        If Not availableFields.SelectedItem Is Nothing Then
            selectedFields.Items.Add(availableFields.SelectedItem)
            availableFields.Items.Remove(availableFields.SelectedItem)
            UpdateExampleFilenameLabel()
        End If
    End Sub
    Private Sub moveToAvailableFields_Click(sender As Object, e As EventArgs) Handles moveToAvailableFields.Click
        If Not selectedFields.SelectedItem Is Nothing Then
            ' Index 0 is always Item Sequence, added first by Load.
            If selectedFields.SelectedIndex = 0 Then
                RadMessageBox.Show("This field is mandatory so can't be removed.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
                Exit Sub
            End If
            availableFields.Items.Add(selectedFields.SelectedItem)
            selectedFields.Items.Remove(selectedFields.SelectedItem)
            UpdateExampleFilenameLabel()
        End If
    End Sub

    Private Sub availableFields_MouseDown(sender As Object, e As MouseEventArgs) Handles availableFields.MouseDown
        Try
            ' A double-click runs the same move as the arrow button, using the item selected by
            ' the first click of the double-click.
            If e.Clicks = 2 Then
                moveToSelectedFields.PerformClick()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub selectedFields_MouseDown(sender As Object, e As MouseEventArgs) Handles selectedFields.MouseDown
        Try
            ' The same double-click move applies in the other direction, so the mandatory first
            ' field is still refused here.
            If e.Clicks = 2 Then
                moveToAvailableFields.PerformClick()
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
