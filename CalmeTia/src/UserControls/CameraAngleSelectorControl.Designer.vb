Namespace UserControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CameraAngleSelectorControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    Friend WithEvents pnlPlayNavControls As Panel
    Friend WithEvents btnNextPlay As Button
    Friend WithEvents btnPrevPlay As Button
    Friend WithEvents LorleNia As AxLorleNia.AxLorleNiaAx
    Friend WithEvents pnlOffFieldCameras As PanelDoubleBuffered
    Friend WithEvents panBottom As Panel
    Friend WithEvents ctlTrackBar As Telerik.WinControls.UI.RadTrackBar
    Friend WithEvents lblPosition As Label
    Friend WithEvents btnReturn As Button
    Friend WithEvents panMiddle As Panel
    Friend WithEvents tlpnlCameraAngles As TableLayoutPanel
    Friend WithEvents pnlMediaPlayerBorder As Panel
    Friend WithEvents CalroMex As AxCalroMex.AxCalroMexAx
    Friend WithEvents ucPlayList As PlayListControl
    Friend WithEvents btnPlay As Telerik.WinControls.UI.RadButton
    Friend WithEvents llPlayDescription As LinkLabel
    Friend WithEvents lblDuration As Label
End Class
End Namespace
