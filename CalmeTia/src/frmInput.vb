''' <summary>
''' Tablet-mode text entry: Form1's search fields open it (tabModeTextBox_GotFocus) with the field's
''' text in txtInput; OK hands the text back, Cancel leaves the field unchanged.
''' </summary>
Public Class frmInput
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtInput As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        Me.txtInput = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        ' The 14.25-point font needs the 29-pixel box height set below.
        Me.txtInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.txtInput.Location = New System.Drawing.Point(12, 12)
        Me.txtInput.Size = New System.Drawing.Size(376, 29)
        ' Neither button has a Click handler. They only close the dialog through DialogResult, and
        ' the text stays in txtInput for the caller to read.
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(232, 52)
        Me.btnOK.Size = New System.Drawing.Size(75, 30)
        Me.btnOK.Text = "OK"
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(313, 52)
        Me.btnCancel.Size = New System.Drawing.Size(75, 30)
        Me.btnCancel.Text = "Cancel"
        ' Enter accepts the text and Esc cancels, the same as clicking OK or Cancel.
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        ' The width leaves equal margins: 12 + 376 + 12 = 400, and Cancel ends at 313 + 75 = 388,
        ' the same right edge as the text box.
        Me.ClientSize = New System.Drawing.Size(400, 94)
        Me.Controls.Add(Me.txtInput)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        ' A fixed border with no minimize or maximize box, and no taskbar entry, so the form can
        ' only be used as a small modal prompt.
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        ' Layout is suspended while the controls are set up. It then runs once, after all three
        ' controls have been added.
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
