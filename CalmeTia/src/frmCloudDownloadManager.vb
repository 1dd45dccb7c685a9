''' <summary>
''' The cloud download manager: the list of queued and running downloads (ListViewExtended).
''' Raises DownloadComplete for each finished download of its list.
''' </summary>
Public Class frmCloudDownloadManager
    Inherits System.Windows.Forms.Form

    Friend WithEvents ListViewEx As ListViewExtended
    Friend WithEvents btnPauseAll As Button

    Friend Event DownloadComplete(numQueued As Integer, tagObjects As Object())

    Public Sub New()
        ListViewEx = New ListViewExtended()
        Me.Text = "Cloud Download Manager"
        Me.ClientSize = New Size(950, 300)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ShowInTaskbar = False
        Me.Controls.Add(ListViewEx)
        btnPauseAll = New Button With {.Text = "Pause All", .Dock = DockStyle.Bottom}
        Me.Controls.Add(btnPauseAll)
    End Sub

    ''' <summary>Cancels every download of the list; each row then shows "Paused".</summary>
    Private Sub btnPauseAll_Click(sender As Object, e As EventArgs) Handles btnPauseAll.Click
        For Each lvitm As ListViewItem In ListViewEx.Items
            If lvitm.Tag IsNot Nothing Then CType(CType(lvitm.Tag, Object())(2), NFLDownloadFileAsync.DownloadFileAsyncExtended).CancelAsync()
        Next
    End Sub

    Private Sub ListViewEx_DownloadComplete(numQueued As Integer, tagObjects As Object()) Handles ListViewEx.DownloadComplete
        RaiseEvent DownloadComplete(numQueued, tagObjects)
    End Sub

End Class
