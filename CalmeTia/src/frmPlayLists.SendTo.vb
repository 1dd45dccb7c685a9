Imports Telerik.WinControls

Partial Public Class frmPlayLists

    ''' <summary>
    ''' Sends a copy of the selected playlist to the users picked in frmUserSelection, with their
    ''' annotations when that box is checked.
    ''' </summary>
    Private Sub SendPlaylist()
        ' Each name is followed by "; ", so the message drops the last two characters. For users A
        ' and B it reads "A; B".
        Dim sNames As String = ""
        ' Gives Nothing when no node is selected or the node's tag is not a MediaPlayList. In that
        ' case the method returns before the dialog opens.
        Dim pl As JalnoTra.MediaPlayList = TryCast(trvPlayLists.SelectedNode?.Tag, JalnoTra.MediaPlayList)
        If pl Is Nothing Then Exit Sub

        Using frm As New frmUserSelection
            frm.mDialogType = frmUserSelection.dialogType.SendTo
            ' Only Cancel stops here. Any other result goes on to send.
            If frm.ShowDialog(Me) = DialogResult.Cancel Then Exit Sub
            Try
                Me.Cursor = Cursors.WaitCursor
                ' If one SendTo throws, the loop stops at that user. The catch then reports the
                ' error, and neither the success message nor the e-mail appears.
                For Each user As JalnoTra.UserGroup In frm.arrSelectedUsers
                    pl.SendTo(user, frm.chkSendAnnotations.Checked)
                    sNames &= user.Name & "; "
                Next
                ' This is empty only when no users were selected. In that case no message is
                ' shown, but the e-mail step still runs.
                If sNames <> "" Then
                    RadMessageBox.Show("The """ & pl.Name & """ playlist was successfully sent to the following users:" & vbCrLf & sNames.Substring(0, sNames.Length - 2), gAppName, MessageBoxButtons.OK, RadMessageIcon.Info)
                End If
                If frm.chkSendEmail.Checked Then EmailSentPlaylist(frm.arrSelectedUsers, pl.Name)
            Catch ex As Exception
                RadMessageBox.Show("Error sending playlist." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
            Finally
                ' Runs on success and failure alike, so the wait cursor never stays on.
                Me.Cursor = Cursors.Arrow
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Sends the selected media items to the users picked in frmUserSelection, with their
    ''' annotations when that box is checked.
    ''' </summary>
    Private Sub SendToMediaItem()
        ' With nothing selected, no dialog is shown.
        If rlvwPlaylistItems.SelectedItems.Count = 0 Then Exit Sub

        Using frm As New frmUserSelection
            frm.mDialogType = frmUserSelection.dialogType.SendTo
            If frm.ShowDialog(Me) = DialogResult.Cancel Then Exit Sub
            Try
                Me.Cursor = Cursors.WaitCursor
                ' Every selected item goes to every selected user. Items whose tag is not a
                ' MediaItem are skipped without notice.
                For Each item As Telerik.WinControls.UI.ListViewDataItem In rlvwPlaylistItems.SelectedItems
                    Dim oMediaItem As JalnoTra.MediaItem = TryCast(item.Tag, JalnoTra.MediaItem)
                    If oMediaItem Is Nothing Then Continue For
                    For Each user As JalnoTra.UserGroup In frm.arrSelectedUsers
                        oMediaItem.SendTo(user, frm.chkSendAnnotations.Checked)
                    Next
                Next
                ' The e-mail names the playlist selected in the tree, not anything read from the
                ' sent items. This runs only after every item has been sent.
                If frm.chkSendEmail.Checked Then EmailSentPlaylist(frm.arrSelectedUsers, CType(trvPlayLists.SelectedNode.Tag, JalnoTra.MediaPlayList).Name)
            Catch ex As Exception
                RadMessageBox.Show("Error sending media items." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
            Finally
                Me.Cursor = Cursors.Arrow
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Opens an Outlook e-mail to the users (their account names without the domain) that tells
    ''' them of the playlist in their inbox; the user reviews and sends it.
    ''' </summary>
    Private Sub EmailSentPlaylist(users As ArrayList, playlistName As String)
        Try
            Dim sEmails As String = String.Join("; ", users.Cast(Of JalnoTra.UserGroup).Select(Function(u) u.Name.Substring(u.Name.IndexOf("\") + 1)))
            Dim outlookApp As New Microsoft.Office.Interop.Outlook.Application
            Dim eMailItem As Microsoft.Office.Interop.Outlook.MailItem = outlookApp.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem)
            ' All names go in as one recipient string separated by "; ", and Outlook resolves
            ' them.
            eMailItem.Recipients.Add(sEmails)
            eMailItem.Subject = gAppName
            eMailItem.Body = "I sent you playlist '" & playlistName & "' in your " & gAppName & " Inbox"
            eMailItem.BodyFormat = Microsoft.Office.Interop.Outlook.OlBodyFormat.olFormatHTML
            ' Display opens the message for the user to review without sending it.
            eMailItem.Display()
        Catch ex As Exception
            ' Any failure here, including Outlook not being installed, only shows this warning.
            ' The playlist has already been sent by then.
            RadMessageBox.Show("Email to recipients of playlist could not be sent." & vbCrLf & vbCrLf & "Microsoft Outlook is required for this feature.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
        End Try
    End Sub

End Class
