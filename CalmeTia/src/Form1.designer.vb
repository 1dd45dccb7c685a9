Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents colGame As System.Windows.Forms.ColumnHeader
    Friend WithEvents tabPlaylists As TabPage
    Friend WithEvents trvPlaylists As NFLTreeView
    Friend WithEvents lvwPlaylistItems As ListViewWinMessages
    Friend WithEvents lblPlaylistItems As Label
    Friend WithEvents cMnuPlaylist As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cMnuDeletePlaylist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMnuNewPlaylist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMnuPlayPlaylist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMnuCloudRoot As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cMnuCloudLogOut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox
    Friend WithEvents grpGameSelection As CalmeTia.NFLGroupBox
    Friend WithEvents grpPlaySituation As CalmeTia.NFLGroupBox
    Friend WithEvents gprYardsToGo As CalmeTia.NFLGroupBox
    Friend WithEvents grpYardLine As CalmeTia.NFLGroupBox
    Friend WithEvents grpPlayStatistics As CalmeTia.NFLGroupBox
    Friend WithEvents grpStatisticYards As CalmeTia.NFLGroupBox
    Friend WithEvents radOther As RadioButton
    Friend WithEvents radDefense As RadioButton
    Friend WithEvents radOffense As RadioButton
    Friend WithEvents radKicks As RadioButton
    Friend WithEvents cMnuDelMediaItem As ContextMenuStrip
    Friend WithEvents mnuDeleteMediaItem As ToolStripMenuItem
    Friend WithEvents radTeam As RadioButton
    Friend WithEvents btnMinimizePlaylists As PictureBox
    Friend WithEvents btnMinimizeAdvanced As PictureBox
    Friend WithEvents colDown As System.Windows.Forms.ColumnHeader
    Friend WithEvents colYardsToGo As System.Windows.Forms.ColumnHeader
    Friend WithEvents colYardline As System.Windows.Forms.ColumnHeader
    Friend WithEvents grpBoxPP As CalmeTia.NFLGroupBox
    Friend WithEvents btnPlayerLookupPP As System.Windows.Forms.Button
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents btnPlayerDeletePP As System.Windows.Forms.Button
    Friend WithEvents grpPlayDescription As CalmeTia.NFLGroupBox
    Friend WithEvents lstPlayersPP As System.Windows.Forms.ListBox
    Friend WithEvents cboLeague As CalmeTia.NFLComboBox
    Friend WithEvents CalroMex As AxCalroMex.AxCalroMexAx
    Friend WithEvents radOrSearch As System.Windows.Forms.RadioButton
    Friend WithEvents radAndSearch As System.Windows.Forms.RadioButton
    Friend WithEvents chkScoreboard As System.Windows.Forms.CheckBox
    Friend WithEvents chkNetwork As System.Windows.Forms.CheckBox
    Friend WithEvents txtPlayDescGSIS As CalmeTia.SYRITRATextBox
    Friend WithEvents tabExplore As System.Windows.Forms.TabPage
    Friend WithEvents trvExplore As CalmeTia.NFLTreeView

End Class
