Namespace UserControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class VisionStatusBarControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    Friend WithEvents tlpnlStatusPanel As TableLayoutPanel
    Friend WithEvents lblStatusHeader As Label
    Friend WithEvents lblStatus As Label
    Friend WithEvents lblPlayHeader As Label
    Friend WithEvents lblPlay As Label
    Friend WithEvents lblRemoteHeader As Label
    Friend WithEvents lblRemote As Label
    Friend WithEvents lblCommand As Label
    Friend WithEvents lblCommandHeader As Label
    Friend WithEvents lblMonitors As Label
    Friend WithEvents lblMonitorsHeader As Label
    Friend WithEvents lblMediaCenterHeader As Label
    Friend WithEvents lblSearchTimeHeader As Label
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents lblSearchTime As Label
    Friend WithEvents btnVolumeMute As Button
    Friend WithEvents lblPlayIdHeader As Label
    Friend WithEvents lblPlayId As Label
    Friend WithEvents lblGameKeyHeader As Label
    Friend WithEvents lblGameKey As Label
    Friend WithEvents lblMediaFileHeader As Label
    Friend WithEvents lblMediaFile As Label
    Friend WithEvents pnlMediaCenter As Panel
    Friend WithEvents lblMediaCenterStatus As CloudDownloadService.Controls.SYRITRAFlickerToolbarLabel
    Friend WithEvents pbxMediaCenterActiveIcon As Telerik.WinControls.UI.RadPictureBox
    Friend WithEvents lblProgressHeader As Label
    Friend WithEvents rpbrProgress As Telerik.WinControls.UI.RadProgressBar
    Friend WithEvents btnStopCloudDownload As Button
End Class
End Namespace
