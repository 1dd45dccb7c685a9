Partial Class frmPlayLists
    Inherits CalmeTia.VisionDialogFormBase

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

    Friend WithEvents cmnuPlaylist As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cMnuRestorePlaylist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuRestoreSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cMnuNewPlaylist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMnuPlayPlaylist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMnuRefreshPlaylist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator24 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuCutPlaylist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuCopyPlaylist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuPastePlaylist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMnuDeletePlaylist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuAddPlaylistShortcut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMnuEmptyRecycleBin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cMnuSendToPlaylist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuSortPlaylist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cMnuExportPlaylist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMnuExportPlaylistPP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMnuExtractPlaylistVideo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMnuTakeOfflinePlaylist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cMnuImportPlaylist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMnuImportPlaylistXML As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMnuImportPlaylistTXT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cMnuPrintPlaylist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cMnuPropertiesPlaylist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuCloudPlaylist As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuCloudRefreshPlaylist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents rcbrPlaylistTools As Telerik.WinControls.UI.RadCommandBar
    Friend WithEvents cbrowMain As Telerik.WinControls.UI.CommandBarRowElement
    Friend WithEvents CommandBarStripElement1 As Telerik.WinControls.UI.CommandBarStripElement
    Friend WithEvents cbtnPlaylistNew As Telerik.WinControls.UI.CommandBarButton
    Friend WithEvents CommandBarStripElement2 As Telerik.WinControls.UI.CommandBarStripElement
    Friend WithEvents cbtnPlaylistRefresh As Telerik.WinControls.UI.CommandBarButton
    Friend WithEvents bcrmbPlaylistTree As Telerik.WinControls.UI.RadBreadCrumb
    Friend WithEvents CommandBarSeparator1 As Telerik.WinControls.UI.CommandBarSeparator
    Friend WithEvents cbtnPlaylistCut As Telerik.WinControls.UI.CommandBarButton
    Friend WithEvents cbtnPlaylistCopy As Telerik.WinControls.UI.CommandBarButton
    Friend WithEvents cbtnPlaylistPaste As Telerik.WinControls.UI.CommandBarButton

End Class
