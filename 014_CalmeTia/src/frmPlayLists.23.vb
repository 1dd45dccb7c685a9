Imports Telerik.WinControls

Partial Public Class frmPlayLists

    ''' <summary>
    ''' Sends a copy of the selected playlist to the users picked in frmUserSelection, with their
    ''' annotations when that box is checked.
    ''' </summary>
    Private Sub SendPlaylist()
        Dim sNames As String = ""
        Dim pl As JalnoTra.MediaPlayList = TryCast(trvPlayLists.SelectedNode?.Tag, JalnoTra.MediaPlayList)
        If pl Is Nothing Then Exit Sub

        Using frm As New frmUserSelection
            frm.mDialogType = frmUserSelection.dialogType.SendTo
            If frm.ShowDialog(Me) = DialogResult.Cancel Then Exit Sub
            Try
                Me.Cursor = Cursors.WaitCursor
                For Each user As JalnoTra.UserGroup In frm.arrSelectedUsers
                    pl.SendTo(user, frm.chkSendAnnotations.Checked)
                    sNames &= user.Name & "; "
                Next
                If sNames <> "" Then
                    RadMessageBox.Show("The """ & pl.Name & """ playlist was successfully sent to the following users:" & vbCrLf & sNames.Substring(0, sNames.Length - 2), gAppName, MessageBoxButtons.OK, RadMessageIcon.Info)
                End If
            Catch ex As Exception
                RadMessageBox.Show("Error sending playlist." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
            Finally
                Me.Cursor = Cursors.Arrow
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Sends the selected media items to the users picked in frmUserSelection, with their
    ''' annotations when that box is checked.
    ''' </summary>
    Private Sub SendToMediaItem()
        If rlvwPlaylistItems.SelectedItems.Count = 0 Then Exit Sub

        Using frm As New frmUserSelection
            frm.mDialogType = frmUserSelection.dialogType.SendTo
            If frm.ShowDialog(Me) = DialogResult.Cancel Then Exit Sub
            Try
                Me.Cursor = Cursors.WaitCursor
                For Each item As Telerik.WinControls.UI.ListViewDataItem In rlvwPlaylistItems.SelectedItems
                    Dim oMediaItem As JalnoTra.MediaItem = TryCast(item.Tag, JalnoTra.MediaItem)
                    If oMediaItem Is Nothing Then Continue For
                    For Each user As JalnoTra.UserGroup In frm.arrSelectedUsers
                        oMediaItem.SendTo(user, frm.chkSendAnnotations.Checked)
                    Next
                Next
            Catch ex As Exception
                RadMessageBox.Show("Error sending media items." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
            Finally
                Me.Cursor = Cursors.Arrow
            End Try
        End Using
    End Sub

End Class
