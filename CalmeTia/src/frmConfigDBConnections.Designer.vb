<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfigDBConnections
    Inherits CalmeTia.VisionDialogFormBase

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

    Friend WithEvents lblDBServer As System.Windows.Forms.Label
    Friend WithEvents txtDBServer As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents txtDBName As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents lblDBName As System.Windows.Forms.Label
    Friend WithEvents txtUName As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents lblUserName As System.Windows.Forms.Label
    Friend WithEvents txtPwd As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents chkWinAuth As System.Windows.Forms.CheckBox
    Friend WithEvents btnTestConn As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblConnection As System.Windows.Forms.Label
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents cboConnections As Telerik.WinControls.UI.RadDropDownList
End Class
