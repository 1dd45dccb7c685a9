''' <summary>
''' The About box: program name, version and the versions of the player, remote and playlist
''' libraries (read by GetDllVersions).
''' </summary>
Public Class About
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblInfo As Label
    Friend WithEvents btnOK As Button

    Public Sub New()
        lblInfo = New Label With {.Location = New Point(12, 12), .Size = New Size(320, 90),
            .Text = gAppName & vbCrLf & "Version " & Application.ProductVersion & vbCrLf &
                    "Video player: " & SYRITRAVideoPlayerVersion & vbCrLf &
                    "Remotes: " & LorleNiaVersion & vbCrLf &
                    "Playlists: " & JalnoTraVersion}
        btnOK = New Button With {.Text = "OK", .Location = New Point(257, 108), .DialogResult = DialogResult.OK}
        Me.Text = "About " & gAppName
        Me.ClientSize = New Size(344, 140)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.AcceptButton = btnOK
        Me.Controls.AddRange(New Control() {lblInfo, btnOK})
    End Sub

End Class
