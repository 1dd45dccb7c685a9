Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cboPlayTypeExplore As NFLComboBox
    Friend WithEvents btnMinimizeExplore As System.Windows.Forms.PictureBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents cboLeagueGSIS As CalmeTia.NFLComboBox
    Friend WithEvents grpScoreDiff As CalmeTia.NFLGroupBox
    Friend WithEvents txtScoreDiffToGSIS As CalmeTia.SYRITRATextBox
    Friend WithEvents txtScoreDiffFromGSIS As CalmeTia.SYRITRATextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtTimeRemainingGSIS As CalmeTia.SYRITRATextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents grpRemaining As CalmeTia.NFLGroupBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents colSrc As System.Windows.Forms.ColumnHeader
    Friend WithEvents colName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colDesc As System.Windows.Forms.ColumnHeader
    Friend WithEvents cMnuPropertiesPlaylist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMnuRefreshPlaylist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cMnuSendToPlaylist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cMnuExportPlaylist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMnuImportPlaylist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents cmnuPlayMediaItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuLoadGameMediaItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblVideoNotFoundPath As System.Windows.Forms.Label

    Private WithEvents mTimerCheckVideoPaths As New System.Windows.Forms.Timer
    Friend WithEvents cMnuEmptyRecycleBin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMnuRestorePlaylist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuRestoreSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuRestoreMediaItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuRestoreMediaItemSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents colNum As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImageListSorting As System.Windows.Forms.ImageList
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cMnuPropertiesMediaItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents MainMnuStrip As MenuStrip
    Friend WithEvents mnuFile As ToolStripMenuItem
    Friend WithEvents mnuFile_OpenVideoFile As ToolStripMenuItem
    Friend WithEvents mnuOpenVendorDisk As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents mnuVideoPath As ToolStripMenuItem
    Friend WithEvents mnuConfigureConns As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As ToolStripSeparator
    Friend WithEvents mnuPrintPlays As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As ToolStripSeparator
    Friend WithEvents mnuFile_Exit As ToolStripMenuItem
    Friend WithEvents mnuCapture As ToolStripMenuItem
    Friend WithEvents mnuCaptureCurrentFrame As ToolStripMenuItem
    Friend WithEvents mnuCaptureToClipboard As ToolStripMenuItem
    Friend WithEvents mnuSetPath As ToolStripMenuItem
    Friend WithEvents mnuVideo As ToolStripMenuItem
    Friend WithEvents mnuAutoPlay As ToolStripMenuItem
    Friend WithEvents mnuDualVideo As ToolStripMenuItem
    Friend WithEvents mnuAdjustBrightness As ToolStripMenuItem
    Friend WithEvents mnuFullScreenOptions As ToolStripMenuItem
    Friend WithEvents mnuHardwareAcceleration As ToolStripMenuItem
    Friend WithEvents mnuMaintainAspectRatio As ToolStripMenuItem
End Class
