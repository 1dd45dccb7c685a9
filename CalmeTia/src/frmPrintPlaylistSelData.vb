''' <summary>
''' Lists the TextValuePair entries in arrAnnotations as checkable rows, each row's Tag holding its
''' pair, so the user can pick up to three to print. Load pre-checks the first two rows and the
''' last, and the ItemChecked handler undoes any check that would make four.
''' </summary>
Public Class frmPrintPlaylistSelData
    ''' <summary>
    ''' Must hold TextValuePair values before the form loads, since Load casts each element.
    ''' </summary>
    Friend arrAnnotations As New ArrayList

    Private Sub btnUncheckAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUncheckAll.Click
        For Each aItemCheck As ListViewItem In lvwAnnotations.Items
            aItemCheck.Checked = False
        Next
    End Sub

    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub frmPrintPlaylistSelData_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim aItem As ListViewItem
        Dim aCount As Short = 0
        For Each aAnnotation As TextValuePair In arrAnnotations
            aItem = lvwAnnotations.Items.Add(aAnnotation.mText)
            aItem.Tag = aAnnotation
            ' With five entries, rows 0, 1 and 4 end up checked; with one entry, only that row is
            ' checked.
            If aCount < 2 Then
                aItem.Checked = True
                aCount += 1
            End If
        Next
        If lvwAnnotations.Items.Count > 0 Then
            lvwAnnotations.Items(lvwAnnotations.Items.Count - 1).Checked = True
        End If
    End Sub

    Private Sub lvwAnnotations_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvwAnnotations.ItemChecked
        Try
            ' The event fires after the state changes, so a count of four means the new check is
            ' undone; that uncheck raises the event again with three, which passes.
            If (lvwAnnotations.CheckedItems.Count > 3) Then
                e.Item.Checked = False
                Telerik.WinControls.RadMessageBox.Show("Only 3 user annotations can be selected to be printed.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub lvwAnnotations_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvwAnnotations.MouseDown
        Try
            ' Clicks in the leftmost 18 pixels are left to the control's own checkbox handling.
            If e.X < 18 Then
                Exit Sub
            End If
            Dim lvi As ListViewItem = lvwAnnotations.GetItemAt(e.X, e.Y)
            If Not lvi Is Nothing Then
                lvi.Checked = Not lvi.Checked
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Once three rows are checked, each further check is reverted and the message shows again.
        For Each aItemCheck As ListViewItem In lvwAnnotations.Items
            aItemCheck.Checked = True
        Next
    End Sub

End Class
