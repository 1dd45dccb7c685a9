' Searches either the plays list or the playlist items list for the text in txtMenuFind, and also
' handles tablet-mode text entry and the video mute and mixer controls. When the text changes, a
' list of matching row indexes is rebuilt for whichever list is active, and the count is shown.
' The playlists list is active on tabPlaylists while TabControl1 is not collapsed; the plays list
' is active otherwise. Find Next and Find Previous walk from the current selection with
' wrap-around, and each match test also selects and scrolls to the row. The "n of m" position is
' then looked up in that index list, which, like bBeganSearch, is form state these handlers share.
Imports SYRITRAEncryption.Encryption
Imports SYRITRAMessageBox
Imports CalmeTia.DefaultFolderTypes
Imports Telestration
Imports Microsoft.Office.Interop
Imports MXF

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' In tablet mode with the standard on-screen keyboard, focusing one of these boxes opens a
    ''' frmInput dialog titled for that field and seeded with its text and MaxLength. The result is
    ''' copied back only on OK. sender is Object, so Tag, Text and MaxLength are resolved by late
    ''' binding at run time.
    ''' </summary>
    Private Sub tabModeTextBox_GotFocus(sender As Object, e As EventArgs) Handles _
            txtPlayDescGSIS.GotFocus, txtYardLineFromGSIS.GotFocus, txtYardsFromGSIS.GotFocus, txtYDGFromGSIS.GotFocus,
            txtYardLineThruGSIS.GotFocus, txtYardsThruGSIS.GotFocus, txtYDGThruGSIS.GotFocus,
            txtTimeRemainingGSIS.GotFocus, txtMenuFind.GotFocus, txtPlaylistNameOffSearch.GotFocus

        Try
            If Not gTabletMode Then Exit Sub
            If GetKeyboardType() = KeyboardType.Standard_On_Screen Then
                ' Tag 1 marks a box whose dialog is open. When the modal dialog closes, focus
                ' returns to this box and raises GotFocus again, and this check stops a second
                ' dialog from opening.
                If sender.tag = 1 Then Exit Sub
                ShowVirtualKeyboard()

                mFrmInput = New frmInput
                ' For txtMenuFind the keyboard has already been shown but no dialog is used, so
                ' typing goes straight into the find box; the dialog just created is disposed at
                ' once.
                If sender.Equals(txtMenuFind) Then
                    mFrmInput.Dispose()
                    mFrmInput = Nothing
                    Exit Sub
                ElseIf sender.Equals(txtPlayDescGSIS) Then
                    mFrmInput.Text = "Search Play Description for"
                ElseIf sender.Equals(txtPlaylistNameOffSearch) Then
                    mFrmInput.Text = "Playlist Name"
                ElseIf sender.Equals(txtYardLineFromGSIS) Then
                    mFrmInput.Text = "Yard Line from"
                ElseIf sender.Equals(txtYardLineThruGSIS) Then
                    mFrmInput.Text = "Yard Line thru"
                ElseIf sender.Equals(txtYardsFromGSIS) Then
                    mFrmInput.Text = "Statustuc Yards from"
                ElseIf sender.Equals(txtYardsThruGSIS) Then
                    mFrmInput.Text = "Statustuc Yards thru"
                ElseIf sender.Equals(txtYDGFromGSIS) Then
                    mFrmInput.Text = "Yards to Go from"
                ElseIf sender.Equals(txtYDGThruGSIS) Then
                    mFrmInput.Text = "Yards to Go thru"
                ElseIf sender.Equals(txtTimeRemainingGSIS) Then
                    mFrmInput.Text = "Time Remaining"
                End If

                sender.tag = 1
                mFrmInput.txtInput.Text = sender.Text
                mFrmInput.txtInput.MaxLength = sender.MaxLength
                mFrmInput.StartPosition = FormStartPosition.Manual
                ' Centres the dialog horizontally and puts its top 480 pixels above the form's
                ' bottom edge; e.g. a 1280-wide form and a 600-wide dialog give X = 640 - 300 =
                ' 340.
                mFrmInput.Location = New Point((Me.Width / 2) - (mFrmInput.Width / 2), Me.Height - 480)

                mFrmInput.ShowDialog()
                ' Any result other than OK leaves the field's text as it was.
                If mFrmInput.DialogResult = Windows.Forms.DialogResult.OK Then
                    sender.text = mFrmInput.txtInput.Text
                End If
                mFrmInput.Dispose()
                mFrmInput = Nothing
                ' Focus moves to lvwPlays before Tag is cleared, so the box has already lost focus
                ' and cannot raise GotFocus with Tag 0 and reopen the dialog.
                lvwPlays.Focus()
                sender.tag = 0

                HideVirtualKeyboard()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Enter acts as Find Next; SuppressKeyPress keeps the key from reaching the single-line text
    ''' box as a keystroke.
    ''' </summary>
    Private Sub txtMenuFind_KeyDown(sender As Object, e As KeyEventArgs) Handles txtMenuFind.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            e.SuppressKeyPress = True

            btnFindNext.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Case-insensitive match using the Like operator: both strings are upper-cased and each space
    ''' in searchText becomes a * wildcard, so "deep pass" becomes *DEEP*PASS* and matches "DEEP
    ''' RIGHT PASS". Other Like pattern characters the user types, such as ?, # or [, keep their
    ''' pattern meaning. If the Try block throws, no Return runs and the function yields False, the
    ''' Boolean default.
    ''' </summary>
    Private Function fieldContainsText(fieldText As String, searchText As String) As Boolean
        Try
            ' The search "ob" is narrowed to need a non-letter just before it, so "PASS OB"
            ' matches but "JOB" does not, and neither does a field that starts with OB, since
            ' nothing precedes it.
            If searchText = "ob" Then searchText = "[!A-Z]ob"
            ' Four pattern shapes are tried: text anywhere, at the start, at the end, and as the
            ' whole field.
            If (UCase(fieldText) Like "*" & UCase(Replace(searchText, " ", "*")) & "*") _
                    Or (UCase(fieldText) Like UCase(Replace(searchText, " ", "*")) & "*") _
                    Or (UCase(fieldText) Like "*" & UCase(Replace(searchText, " ", "*"))) _
                    Or (UCase(fieldText) Like UCase(Replace(searchText, " ", "*"))) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Tests one plays row against any of its cells (SubItems includes the first column) or any
    ''' clip annotation of the Play held in Tag. On a match it also makes that row the only
    ''' selection, scrolls to it and focuses it, so callers use it both as the test and as the move.
    ''' </summary>
    Private Function playContainsText(olvwItem As ListViewItem, searchText As String) As Boolean
        Dim bFound As Boolean

        Try
            Dim oPlay As Play = olvwItem.Tag
            Dim oVidClip As VideoClip
            ' Every cell is checked even after a match; bFound only ever turns True.
            For Each oField As ListViewItem.ListViewSubItem In olvwItem.SubItems
                If fieldContainsText(oField.Text, searchText) Then
                    bFound = True
                End If
            Next

            ' Errors while reading clips, such as a Tag of Nothing, are caught here so the cell
            ' result still decides the return.
            Try
                For Each oVidClip In oPlay.VideoClips
                    ' Annotations use the same upper-case, space-to-wildcard patterns as
                    ' fieldContainsText, but without its "ob" rule.
                    If (UCase(oVidClip.Annotations) Like "*" & UCase(Replace(searchText, " ", "*")) & "*") _
                            Or (UCase(oVidClip.Annotations) Like UCase(Replace(searchText, " ", "*")) & "*") _
                            Or (UCase(oVidClip.Annotations) Like "*" & UCase(Replace(searchText, " ", "*"))) _
                            Or (UCase(oVidClip.Annotations) Like UCase(Replace(searchText, " ", "*"))) Then
                        bFound = True
                    End If
                Next
            Catch ex As Exception

            End Try
            If bFound Then
                lvwPlays.SelectedItems.Clear()
                lvwPlays.Items.Item(olvwItem.Index).Selected = True
                lvwPlays.Items.Item(olvwItem.Index).EnsureVisible()
                lvwPlays.Focus()
                lvwPlays.Items.Item(olvwItem.Index).Focused = True
                Return True
            Else
                Return False
            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Check without side effects, used while counting matches. It returns True at the first clip
    ''' whose Annotations contain the pattern, and False when no clip matches, the play has no
    ''' clips, or an error is caught.
    ''' </summary>
    Private Function playAnnotationsContainText(olvwItem As ListViewItem, searchText As String) As Boolean
        Try
            Dim oPlay As Play = olvwItem.Tag
            For Each oVidClip As VideoClip In oPlay.VideoClips
                If UCase(oVidClip.Annotations) Like "*" & UCase(Replace(searchText, " ", "*")) & "*" Then
                    Return True
                End If
            Next
        Catch ex As Exception

        End Try
        Return False
    End Function

    ''' <summary>
    ''' Playlist counterpart of playContainsText that tests only the row's cells, not annotations.
    ''' On a match it selects, scrolls to and focuses the row in lvwPlaylistItems. Cells are matched
    ''' against txtMenuFind.Text; the callers in this file pass that same text as searchText.
    ''' </summary>
    Private Function mediaItemContainsText(olvwItem As ListViewItem, searchText As String) As Boolean
        Dim bFound As Boolean

        Try
            For Each oField As ListViewItem.ListViewSubItem In olvwItem.SubItems
                If fieldContainsText(oField.Text, txtMenuFind.Text) Then
                    bFound = True
                End If
            Next

            If bFound Then
                lvwPlaylistItems.SelectedItems.Clear()
                lvwPlaylistItems.Items.Item(olvwItem.Index).Selected = True
                lvwPlaylistItems.Items.Item(olvwItem.Index).EnsureVisible()
                lvwPlaylistItems.Focus()
                lvwPlaylistItems.Items.Item(olvwItem.Index).Focused = True
                Return True
            Else
                Return False
            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Moves to the previous match above the current selection, wrapping to the bottom of the list.
    ''' It works in the playlist items when tabPlaylists is shown uncollapsed, and in the plays list
    ''' otherwise.
    ''' </summary>
    Private Sub btnFindPrev_Click(sender As Object, e As EventArgs) Handles btnFindPrev.Click
        Dim iCurPlayIndex As Int32
        Dim iNewPlayIndex As Int32
        Dim olvwItem As ListViewItem
        Try
            ' bBeganSearch is set on the first press after the text changes;
            ' txtMenuFind_TextChanged and txtMenuFind_LostFocus clear it.
            If Not bBeganSearch Then
                iCurPlayIndex += 1
                bBeganSearch = True
            End If

            If TabControl1.SelectedTab.Equals(tabPlaylists) And Not (Me.TabControl1.Width = mTabWidthCollapsed) Then
                ' TextChanged fills only the index list of the list that was active then, so after
                ' a tab switch this list can be empty. Rerunning it rebuilds the list for the
                ' current tab so the "n of m" position can be found.
                If arrMenuFindPlaylists.Count = 0 Then
                    txtMenuFind_TextChanged(sender, e)
                End If
                ' With no selection the start is 0, so the upward loop runs zero times and the
                ' search begins at the last row.
                If lvwPlaylistItems.SelectedItems.Count = 0 Then
                    iCurPlayIndex = 0
                Else
                    iCurPlayIndex = lvwPlaylistItems.SelectedItems.Item(0).Index
                End If
                ' Scans upward from the row above the selection; e.g. with matches at rows 2, 7
                ' and 9 and row 7 selected, it stops at row 2 and shows "1 of 3".
                For iNewPlayIndex = iCurPlayIndex - 1 To 0 Step -1
                    olvwItem = lvwPlaylistItems.Items.Item(iNewPlayIndex)
                    If mediaItemContainsText(olvwItem, txtMenuFind.Text) Then
                        ' IndexOf gives -1 when the row is not in the index list, which shows as
                        ' "0 of m".
                        lblFindStatus.Text = arrMenuFindPlaylists.IndexOf(olvwItem.Index) + 1 & " of " & arrMenuFindPlaylists.Count
                        If btnCloudDownloadManager.Visible Then
                            ' Keeps the download manager button 4 pixels right of the status label
                            ' after the label's text changes.
                            btnCloudDownloadManager.Location = New Point(lblFindStatus.Location.X + lblFindStatus.Width + 4, lblFindStatus.Location.Y)
                        End If
                        Exit Sub
                    End If
                Next

                ' Wrap-around pass from the last row. It also revisits the selected row, so a sole
                ' match re-selects itself instead of reporting nothing found.
                For iNewPlayIndex = lvwPlaylistItems.Items.Count - 1 To 0 Step -1
                    olvwItem = lvwPlaylistItems.Items.Item(iNewPlayIndex)
                    If mediaItemContainsText(olvwItem, txtMenuFind.Text) Then
                        lblFindStatus.Text = arrMenuFindPlaylists.IndexOf(olvwItem.Index) + 1 & " of " & arrMenuFindPlaylists.Count
                        If btnCloudDownloadManager.Visible Then
                            btnCloudDownloadManager.Location = New Point(lblFindStatus.Location.X + lblFindStatus.Width + 4, lblFindStatus.Location.Y)
                        End If
                        Exit Sub
                    End If
                Next
            Else
                If arrMenuFindPlays.Count = 0 Then
                    txtMenuFind_TextChanged(sender, e)
                End If
                VideoStill()
                If lvwPlays.SelectedItems.Count = 0 Then
                    iCurPlayIndex = 0
                Else
                    ' The first selected row is the starting point when several are selected.
                    iCurPlayIndex = lvwPlays.SelectedItems.Item(0).Index
                End If
                For iNewPlayIndex = iCurPlayIndex - 1 To 0 Step -1
                    olvwItem = lvwPlays.Items.Item(iNewPlayIndex)
                    If playContainsText(olvwItem, txtMenuFind.Text) Then
                        ' The position comes from arrMenuFindPlays, which also holds plays matched
                        ' only through clip annotations.
                        lblFindStatus.Text = arrMenuFindPlays.IndexOf(olvwItem.Index) + 1 & " of " & arrMenuFindPlays.Count
                        If btnCloudDownloadManager.Visible Then
                            btnCloudDownloadManager.Location = New Point(lblFindStatus.Location.X + lblFindStatus.Width + 4, lblFindStatus.Location.Y)
                        End If
                        Exit Sub
                    End If
                Next

                For iNewPlayIndex = lvwPlays.Items.Count - 1 To 0 Step -1
                    olvwItem = lvwPlays.Items.Item(iNewPlayIndex)
                    If playContainsText(olvwItem, txtMenuFind.Text) Then
                        lblFindStatus.Text = arrMenuFindPlays.IndexOf(olvwItem.Index) + 1 & " of " & arrMenuFindPlays.Count
                        If btnCloudDownloadManager.Visible Then
                            btnCloudDownloadManager.Location = New Point(lblFindStatus.Location.X + lblFindStatus.Width + 4, lblFindStatus.Location.Y)
                        End If
                        Exit Sub
                    End If
                Next
            End If
            ' Reached only when neither pass matched, including when the list has no rows;
            ' exceptions inside the search are swallowed without a message.
            MessageBox.Show("Cannot find '" & txtMenuFind.Text & "'", gAppName, MessageBox.MessageBoxButtons.OK, MessageBoxIcon.Information, "", MessageBox.MsgBoxStyle.Standard, Nothing)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Mirror of btnFindPrev_Click that searches downward and wraps to the top; Enter in
    ''' txtMenuFind also triggers it.
    ''' </summary>
    Private Sub btnFindNext_Click(sender As Object, e As EventArgs) Handles btnFindNext.Click
        Dim iCurPlayIndex As Int32
        Dim iNewPlayIndex As Int32
        Dim olvwItem As ListViewItem
        Try
            If Not bBeganSearch Then
                iCurPlayIndex -= 1
                bBeganSearch = True
            End If
            If TabControl1.SelectedTab.Equals(tabPlaylists) And Not (Me.TabControl1.Width = mTabWidthCollapsed) Then
                If arrMenuFindPlaylists.Count = 0 Then
                    txtMenuFind_TextChanged(sender, e)
                End If
                If lvwPlaylistItems.SelectedItems.Count = 0 Then
                    ' -1 makes the downward loop start at row 0 when nothing is selected.
                    iCurPlayIndex = -1
                Else
                    iCurPlayIndex = lvwPlaylistItems.SelectedItems.Item(0).Index
                End If
                ' Example: ten rows, matches at 2, 7 and 9, row 9 selected. This loop runs from 10
                ' to 9 and so covers nothing, and the wrap pass below finds row 2 and shows "1 of
                ' 3".
                For iNewPlayIndex = iCurPlayIndex + 1 To lvwPlaylistItems.Items.Count - 1
                    olvwItem = lvwPlaylistItems.Items.Item(iNewPlayIndex)
                    If mediaItemContainsText(olvwItem, txtMenuFind.Text) Then
                        lblFindStatus.Text = arrMenuFindPlaylists.IndexOf(olvwItem.Index) + 1 & " of " & arrMenuFindPlaylists.Count
                        If btnCloudDownloadManager.Visible Then
                            btnCloudDownloadManager.Location = New Point(lblFindStatus.Location.X + lblFindStatus.Width + 4, lblFindStatus.Location.Y)
                        End If
                        Exit Sub
                    End If
                Next

                ' Wrap pass from the top; it includes the selected row itself.
                For iNewPlayIndex = 0 To lvwPlaylistItems.Items.Count - 1
                    olvwItem = lvwPlaylistItems.Items.Item(iNewPlayIndex)
                    If mediaItemContainsText(olvwItem, txtMenuFind.Text) Then
                        lblFindStatus.Text = arrMenuFindPlaylists.IndexOf(olvwItem.Index) + 1 & " of " & arrMenuFindPlaylists.Count
                        If btnCloudDownloadManager.Visible Then
                            btnCloudDownloadManager.Location = New Point(lblFindStatus.Location.X + lblFindStatus.Width + 4, lblFindStatus.Location.Y)
                        End If
                        Exit Sub
                    End If
                Next
            Else

                If arrMenuFindPlays.Count = 0 Then
                    txtMenuFind_TextChanged(sender, e)
                End If
                VideoStill()
                If lvwPlays.SelectedItems.Count = 0 Then
                    ' As with the playlists branch, -1 starts the scan at row 0 when no play is
                    ' selected.
                    iCurPlayIndex = -1
                Else
                    iCurPlayIndex = lvwPlays.SelectedItems.Item(0).Index
                End If
                For iNewPlayIndex = iCurPlayIndex + 1 To lvwPlays.Items.Count - 1
                    olvwItem = lvwPlays.Items.Item(iNewPlayIndex)
                    If playContainsText(olvwItem, txtMenuFind.Text) Then
                        lblFindStatus.Text = arrMenuFindPlays.IndexOf(olvwItem.Index) + 1 & " of " & arrMenuFindPlays.Count
                        If btnCloudDownloadManager.Visible Then
                            btnCloudDownloadManager.Location = New Point(lblFindStatus.Location.X + lblFindStatus.Width + 4, lblFindStatus.Location.Y)
                        End If
                        Exit Sub
                    End If
                Next

                For iNewPlayIndex = 0 To lvwPlays.Items.Count - 1
                    olvwItem = lvwPlays.Items.Item(iNewPlayIndex)
                    If playContainsText(olvwItem, txtMenuFind.Text) Then
                        lblFindStatus.Text = arrMenuFindPlays.IndexOf(olvwItem.Index) + 1 & " of " & arrMenuFindPlays.Count
                        If btnCloudDownloadManager.Visible Then
                            btnCloudDownloadManager.Location = New Point(lblFindStatus.Location.X + lblFindStatus.Width + 4, lblFindStatus.Location.Y)
                        End If
                        Exit Sub
                    End If
                Next

            End If
            ' Shown when both scans end without a match.
            MessageBox.Show("Cannot find '" & txtMenuFind.Text & "'", gAppName, MessageBox.MessageBoxButtons.OK, MessageBoxIcon.Information, "", MessageBox.MsgBoxStyle.Standard, Nothing)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Clears the "Find..." placeholder, or selects existing text so that typing replaces it, then
    ''' shows the Prev and Next buttons and the status label.
    ''' </summary>
    Private Sub txtMenuFind_Click(sender As Object, e As EventArgs) Handles txtMenuFind.Click
        Try
            txtMenuFind.ForeColor = Color.Black
            If txtMenuFind.Text = "Find..." Then
                ' Emptying the text raises TextChanged, which hides the status label; it is made
                ' visible again below.
                txtMenuFind.Text = ""
                btnClearFind.Visible = False
            Else
                txtMenuFind.SelectAll()
            End If
            btnFindPrev.Visible = True
            btnFindNext.Visible = True
            lblFindStatus.Visible = True
            ' The status label sits 4 pixels right of the Next button and 3 pixels lower.
            lblFindStatus.Location = New Point(btnFindNext.Location.X + btnFindNext.Width + 4, btnFindNext.Location.Y + 3)
            If btnCloudDownloadManager.Visible Then
                btnCloudDownloadManager.Location = New Point(lblFindStatus.Location.X + lblFindStatus.Width + 4, lblFindStatus.Location.Y)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Restores the grey placeholder only when the box is left empty.
    ''' </summary>
    Private Sub txtMenuFind_LostFocus(sender As Object, e As EventArgs) Handles txtMenuFind.LostFocus
        Try
            If txtMenuFind.Text = "" Then
                txtMenuFind.ForeColor = Color.DarkGray
                ' Setting the placeholder raises TextChanged, which searches for "Find..." and
                ' shows the label. The lines after this one hide the label and buttons again, so
                ' they must stay after this assignment.
                txtMenuFind.Text = "Find..."
                lblFindStatus.Text = ""
                btnFindPrev.Visible = False
                btnFindNext.Visible = False
                bBeganSearch = False
                btnClearFind.Visible = False
                lblFindStatus.Visible = False
                If btnCloudDownloadManager.Visible Then
                    ' The download manager button moves back to where the now-hidden Prev button
                    ' sits.
                    btnCloudDownloadManager.Location = New Point(btnFindPrev.Location.X, btnFindPrev.Location.Y)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the index list for the active list and shows "N found". A play counts when any cell
    ''' or clip annotation matches, and a playlist item counts on cells only, the same tests the
    ''' Prev and Next handlers use.
    ''' </summary>
    Private Sub txtMenuFind_TextChanged(sender As Object, e As EventArgs) Handles txtMenuFind.TextChanged
        Dim iIndex As Int32
        Dim bRowFound As Boolean
        Dim iResultCount As Int16
        Try
            '-- Reset beganSearch flag
            bBeganSearch = False
            ' Empty text returns before the index lists are cleared, so they keep the previous
            ' search's rows.
            If txtMenuFind.Text = "" Then
                lblFindStatus.Visible = False
                btnClearFind.Visible = False
                Exit Sub
            End If

            lblFindStatus.Visible = True

            If txtMenuFind.Text <> "Find..." Then
                btnClearFind.Visible = True
            End If

            iResultCount = 0
            ' Both lists are cleared but only the active one is refilled; the Prev and Next
            ' handlers rerun this method when their list is empty.
            arrMenuFindPlays.Clear()
            arrMenuFindPlaylists.Clear()

            ' With no selected tab the lists stay empty and the label text is not updated.
            If TabControl1.SelectedTab IsNot Nothing Then
                If TabControl1.SelectedTab.Equals(tabPlaylists) And Not (Me.TabControl1.Width = mTabWidthCollapsed) Then
                    For iIndex = 0 To lvwPlaylistItems.Items.Count - 1
                        With lvwPlaylistItems.Items.Item(iIndex)

                            For Each oField As ListViewItem.ListViewSubItem In .SubItems
                                If fieldContainsText(oField.Text, txtMenuFind.Text) Then
                                    ' This counts matching rows, not columns. The first matching
                                    ' column adds the row and ends the scan of that row.
                                    iResultCount += 1
                                    arrMenuFindPlaylists.Add(.Index)
                                    Exit For
                                End If
                            Next
                        End With
                    Next
                Else
                    For iIndex = 0 To lvwPlays.Items.Count - 1
                        With lvwPlays.Items.Item(iIndex)
                            ' Cells are tested first and annotations only when no cell matched, so
                            ' each play is added at most once.
                            bRowFound = False
                            For Each oField As ListViewItem.ListViewSubItem In .SubItems
                                If fieldContainsText(oField.Text, txtMenuFind.Text) Then
                                    bRowFound = True
                                    Exit For
                                End If
                            Next
                            If Not bRowFound Then
                                bRowFound = playAnnotationsContainText(lvwPlays.Items.Item(iIndex), txtMenuFind.Text)
                            End If
                            If bRowFound Then
                                iResultCount += 1
                                arrMenuFindPlays.Add(.Index)
                            End If
                        End With
                    Next
                End If

                ' The count equals the number of entries just added to the index list.
                lblFindStatus.Text = iResultCount & " found"
                If btnCloudDownloadManager.Visible Then
                    btnCloudDownloadManager.Location = New Point(lblFindStatus.Location.X + lblFindStatus.Width + 4, lblFindStatus.Location.Y)
                End If

            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Toggles video audio, swaps the button icon and tooltip, and saves the new state to
    ''' User.config.
    ''' </summary>
    Private Sub btnVolumeMute_Click(sender As Object, e As EventArgs) Handles btnVolumeMute.Click
        Try
            If gVideoVolumeMuted Then
                ' The old image is disposed before it is replaced. The icons are embedded
                ' resources, and the White variants are used unless gOldUI is set.
                btnVolumeMute.Image.Dispose()
                If gOldUI Then
                    btnVolumeMute.Image = System.Drawing.Image.FromStream(Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("CalmeTia.VolumeUnMuted.png"))
                Else
                    btnVolumeMute.Image = System.Drawing.Image.FromStream(Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("CalmeTia.VolumeUnMutedWhite.png"))
                End If

                ' Unmuting reapplies gVideoVolume. Muting only turns audio off, so the stored
                ' volume is kept for the next unmute.
                CalroMex.AudioEnabled = True
                CalroMex.Volume = gVideoVolume
                gVideoVolumeMuted = False
                ' The tooltip names the action the next click will take.
                ToolTip1.SetToolTip(btnVolumeMute, "Mute Video")
            Else
                btnVolumeMute.Image.Dispose()
                If gOldUI Then
                    btnVolumeMute.Image = System.Drawing.Image.FromStream(Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("CalmeTia.VolumeMuted.png"))
                Else
                    btnVolumeMute.Image = System.Drawing.Image.FromStream(Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("CalmeTia.VolumeMutedWhite.png"))
                End If

                CalroMex.AudioEnabled = False
                gVideoVolumeMuted = True
                ToolTip1.SetToolTip(btnVolumeMute, "Unmute Video")
            End If

            ' Saved after either branch, so the stored value is the state just applied.
            InsertConfigValue("VideoVolumeMuted", gVideoVolumeMuted, "User.config", "")
            lvwPlays.Focus()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Opens the volume mixer modally with the player and a proxy mute button; Finally disposes the
    ''' form even when an error is caught.
    ''' </summary>
    Private Sub mnuVolumeMixer_Click(sender As Object, e As EventArgs) Handles mnuVolumeMixer.Click
        Dim frm As New frmVolumeMixer
        Try
            frm.mPlayer = CalroMex
            ' The mixer clicks the mute button it is given, a RadButton; this one passes the click on
            ' to btnVolumeMute.
            Dim rbtnMute As New Telerik.WinControls.UI.RadButton
            AddHandler rbtnMute.Click, Sub() btnVolumeMute.PerformClick()
            frm.mBtnMuteStatusStrip = rbtnMute
            frm.ShowDialog(Me)
            ' The mixer may have toggled mute through the proxy, so the tooltip is set from
            ' gVideoVolumeMuted after the dialog closes.
            If Not gVideoVolumeMuted Then
                ToolTip1.SetToolTip(btnVolumeMute, "Mute Video")
            Else
                ToolTip1.SetToolTip(btnVolumeMute, "Unmute Video")
            End If
        Catch ex As Exception

        Finally
            frm.Dispose()
        End Try
    End Sub

End Class
