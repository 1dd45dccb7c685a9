<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddToPlaylist
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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

    Friend WithEvents cMnuPlaylist As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cMnuNewPlaylist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMnuRefreshPlaylist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents trvPlayLists As Telerik.WinControls.UI.RadTreeView
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
End Class
