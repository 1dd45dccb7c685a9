Partial Class frmTrimVideo
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblCurPos As System.Windows.Forms.Label
    Friend WithEvents btnSetMarkIn As System.Windows.Forms.Button
    Friend WithEvents btnSetMarkOut As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents CalroMex As AxCalroMex.AxCalroMexAx
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnPlay As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblMediaItem As System.Windows.Forms.Label
    Friend WithEvents btnPause As System.Windows.Forms.Button
    Friend WithEvents btnPrevFrame As System.Windows.Forms.Button
    Friend WithEvents btnNextFrame As System.Windows.Forms.Button
    Friend WithEvents btnGoToMarkIn As System.Windows.Forms.Button
    Friend WithEvents btnGoToMarkOut As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnAddLeader As System.Windows.Forms.Button
    Friend WithEvents btnAddTrailer As System.Windows.Forms.Button
    Friend WithEvents oVideoTrimTrackBar As videoTrimTrackBar
    Friend WithEvents GroupBox1 As NFLGroupBox
    Friend WithEvents btnAddClip As System.Windows.Forms.Button
    Friend WithEvents panelClips As System.Windows.Forms.Panel
    Friend WithEvents btnPrevMediaItem As System.Windows.Forms.Button
    Friend WithEvents btnNextMediaItem As System.Windows.Forms.Button
    Friend WithEvents cMnuClip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuDelClip As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SyritraGroupBox1 As NFLGroupBox
    Friend WithEvents panelTelestrations As System.Windows.Forms.Panel
    Friend WithEvents btnSaveTelestration As System.Windows.Forms.Button
    Friend WithEvents drpSize As NFLComboBox
    Friend WithEvents picSpotlightTool As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents panelColorPicker As SYRITRAPanel
    Friend WithEvents picRectangleTool As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents picXTool As System.Windows.Forms.PictureBox
    Friend WithEvents lblSpotlight As System.Windows.Forms.Label
    Friend WithEvents picLineTool As System.Windows.Forms.PictureBox
    Friend WithEvents picEllipseTool As System.Windows.Forms.PictureBox
    Friend WithEvents picArrowTool As System.Windows.Forms.PictureBox
    Friend WithEvents lblRectangle As System.Windows.Forms.Label
    Friend WithEvents lblPencil As Label
    Friend WithEvents picPencilTool As PictureBox
End Class
