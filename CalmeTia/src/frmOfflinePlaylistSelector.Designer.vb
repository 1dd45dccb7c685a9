<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmOfflinePlaylistSelector
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.cMnuPlaylist = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cMnuNewPlaylist = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMnuRefreshPlaylist = New System.Windows.Forms.ToolStripMenuItem()
        Me.trvPlaylists = New CalmeTia.NFLTreeView()
        Me.cMnuPlaylist.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnOK.BackColor = System.Drawing.Color.DimGray
        Me.btnOK.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.Location = New System.Drawing.Point(65, 283)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnCancel.BackColor = System.Drawing.Color.DimGray
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(162, 283)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'cMnuPlaylist
        '
        Me.cMnuPlaylist.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cMnuNewPlaylist, Me.cMnuRefreshPlaylist})
        Me.cMnuPlaylist.Name = "cMnuPlaylist"
        Me.cMnuPlaylist.Size = New System.Drawing.Size(114, 48)
        '
        'cMnuNewPlaylist
        '
        Me.cMnuNewPlaylist.Name = "cMnuNewPlaylist"
        Me.cMnuNewPlaylist.Size = New System.Drawing.Size(113, 22)
        Me.cMnuNewPlaylist.Text = "New"
        '
        'cMnuRefreshPlaylist
        '
        Me.cMnuRefreshPlaylist.Name = "cMnuRefreshPlaylist"
        Me.cMnuRefreshPlaylist.Size = New System.Drawing.Size(113, 22)
        Me.cMnuRefreshPlaylist.Text = "Refresh"
        '
        'trvPlaylists
        '
        Me.trvPlaylists.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trvPlaylists.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.trvPlaylists.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.trvPlaylists.ForeColor = System.Drawing.Color.White
        Me.trvPlaylists.Location = New System.Drawing.Point(3, 2)
        Me.trvPlaylists.Name = "trvPlaylists"
        Me.trvPlaylists.Size = New System.Drawing.Size(301, 275)
        Me.trvPlaylists.TabIndex = 0
        '
        'frmOfflinePlaylistSelector
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(75, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(307, 313)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.trvPlaylists)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOfflinePlaylistSelector"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select a Playlist"
        Me.cMnuPlaylist.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents trvPlaylists As NFLTreeView
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents cMnuPlaylist As ContextMenuStrip
    Friend WithEvents cMnuNewPlaylist As ToolStripMenuItem
    Friend WithEvents cMnuRefreshPlaylist As ToolStripMenuItem
End Class
