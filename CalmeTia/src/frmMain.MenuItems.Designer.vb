Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents llVideo As LinkLabel
    Friend WithEvents rmnuVideo As Telerik.WinControls.UI.RadContextMenu
    Friend WithEvents rmnuAutoPlay As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuDualMonitorVideoClone As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuAdjustBrightness As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuVolumeMixer As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuFullScreenOptions As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuMaintainAspectRatio As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuDisplayTopText As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuDisplayBottomText As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuFullScreenMonitor As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuFullScreen As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuHardwareAcceleration As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuAccelerateH264Decoding As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuAccelerateMPEG2Decoding As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuVideoSep1 As Telerik.WinControls.UI.RadMenuSeparatorItem
    Friend WithEvents rmnuJumpForward As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuJumpBack As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuJumpToPosition As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuVideoSep2 As Telerik.WinControls.UI.RadMenuSeparatorItem
    Friend WithEvents rmnuRemoteEnabled As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuTimeCodeDisplay As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuDropFrame As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuNonDropFrame As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuFrameCount As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuTimeCodeLocal As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuTimeCodeUtc As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuVideoSep3 As Telerik.WinControls.UI.RadMenuSeparatorItem
    Friend WithEvents rmnuFullScreenMonitorCombo As Telerik.WinControls.UI.RadMenuComboItem
    Friend WithEvents rbtnClose As Telerik.WinControls.UI.RadButton
    Friend WithEvents rmnuCapture As Telerik.WinControls.UI.RadContextMenu
    Friend WithEvents rmnuCurrentFrameImage As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuCopyToClipboard As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuSetCapturePath As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents llCapture As LinkLabel
    Friend WithEvents rmnuTools As Telerik.WinControls.UI.RadContextMenu
    Friend WithEvents rmnuGameRoster As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuQuickSearch As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuCollaborationMode As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents rmnuTrainingVideoMode As Telerik.WinControls.UI.RadMenuItem
End Class
