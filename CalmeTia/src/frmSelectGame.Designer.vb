<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmSelectGame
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

    Friend WithEvents rlvwGames As Telerik.WinControls.UI.RadListView
    Friend WithEvents toolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblFormTitle As Label
    Friend WithEvents rlblLine1 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents rcboLeague As Telerik.WinControls.UI.RadDropDownList
    Friend WithEvents rlblWeek As Telerik.WinControls.UI.RadLabel
    Friend WithEvents rcboWeek As Telerik.WinControls.UI.RadDropDownList
    Friend WithEvents rcboSeason As Telerik.WinControls.UI.RadDropDownList
    Friend WithEvents rcboSeasonType As Telerik.WinControls.UI.RadDropDownList
    Friend WithEvents rcboTeams As Telerik.WinControls.UI.RadDropDownList
    Friend WithEvents rlblTeams As Telerik.WinControls.UI.RadLabel
    Protected WithEvents rbtnClose As Telerik.WinControls.UI.RadButton
    Protected WithEvents rbtnRefreshFromCloud As Telerik.WinControls.UI.RadButton
    Friend WithEvents btnClose As Button
    Friend WithEvents btnApply As Button
    Friend WithEvents cbFullCloudGame As Telerik.WinControls.UI.RadCheckBox
End Class
