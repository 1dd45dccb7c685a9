Namespace UserControls
Partial Class PlaySelectorControl
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents CalroMex As AxCalroMex.AxCalroMexAx
    Friend WithEvents splitLeftBottom As Telerik.WinControls.UI.SplitPanel
    Friend WithEvents pbxStar As System.Windows.Forms.PictureBox
    Private WithEvents lblMyCameraAngles As System.Windows.Forms.Label
    Friend WithEvents splitMainRight As Telerik.WinControls.UI.SplitPanel
    Private WithEvents lblAggregate As Label
    Private WithEvents lblPlaylist As Label
    Friend WithEvents ucPlayList As PlayListControl
    Friend WithEvents Panel1 As Panel
    Private WithEvents lblMediaList As Label
    Private WithEvents lblPlayDesc As Label
    Friend WithEvents ctrlCloudDownloadStatus As CloudDownloadService.Controls.SYRITRACloudDownloadOverlay
    Friend WithEvents rddbtnFilter As Telerik.WinControls.UI.RadDropDownButton
    Friend WithEvents rmnuFilterAll As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuFilterOffense As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuFilterDefense As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuFilterKicks As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuFilterPregame As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rlblVideoNotFound As Telerik.WinControls.UI.RadLabel
    Friend WithEvents rlblVideoNotFoundPath As Telerik.WinControls.UI.RadLabel
    Friend WithEvents rlblTimeCounter As Telerik.WinControls.UI.RadLabel
    Friend WithEvents splitBottomLabel As Telerik.WinControls.UI.SplitPanel
    Friend WithEvents rlblBottomText As Telerik.WinControls.UI.RadLabel
    Friend WithEvents txtNotes As TextBox
    Friend WithEvents cmnuPlays As ContextMenuStrip
    Friend WithEvents mnuAddToPlaylist As ToolStripMenuItem
    Friend WithEvents cMnuPlaySendTo As ToolStripMenuItem
    Friend WithEvents cMnuPlayDelete As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator25 As ToolStripSeparator
    Friend WithEvents cMnuPlayLoadGame As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator23 As ToolStripSeparator
    Friend WithEvents cMnuPlayExtractVideoClips As ToolStripMenuItem
    Friend WithEvents cMnuPlayExportData As ToolStripMenuItem
    Friend WithEvents cMnuPlayTakeOffline As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator22 As ToolStripSeparator
    Friend WithEvents mnuVideoProperties As ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As SaveFileDialog
    Private WithEvents presentationMode As PresentationMode

    Friend Event SelectedCameraAnglesChanged As EventHandler(Of SelectedCameraAnglesChangedEventArgs)
End Class
End Namespace
