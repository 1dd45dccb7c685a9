''' <summary>
''' The cloud download manager: the list of queued and running downloads (ListViewExtended).
''' Raises DownloadComplete for each finished download of its list.
''' </summary>
Public Class frmCloudDownloadManager
    Inherits System.Windows.Forms.Form

    Friend WithEvents ListViewEx As ListViewExtended

    Friend Event DownloadComplete(numQueued As Integer, tagObjects As Object())

    Public Sub New()
        ListViewEx = New ListViewExtended()
        Me.Text = "Cloud Download Manager"
        Me.ClientSize = New Size(950, 300)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ShowInTaskbar = False
        Me.Controls.Add(ListViewEx)
    End Sub

    Private Sub ListViewEx_DownloadComplete(numQueued As Integer, tagObjects As Object()) Handles ListViewEx.DownloadComplete
        RaiseEvent DownloadComplete(numQueued, tagObjects)
    End Sub

End Class
