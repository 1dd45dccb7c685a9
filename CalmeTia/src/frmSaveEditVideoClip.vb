''' <summary>
''' Asks whether the unsaved changes of the edited video clip are saved (Yes) or dropped (No).
''' </summary>
Public Class frmSaveEditVideoClip
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnYes As Button
    Friend WithEvents btnNo As Button

    Public Sub New()
        btnYes = New Button With {.Text = "Yes", .Location = New Point(100, 45), .DialogResult = DialogResult.Yes}
        btnNo = New Button With {.Text = "No", .Location = New Point(181, 45), .DialogResult = DialogResult.No}
        Me.Text = "Save Video Clip"
        Me.ClientSize = New Size(270, 80)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.AcceptButton = btnYes
        Me.CancelButton = btnNo
        Me.Controls.AddRange(New Control() {New Label With {.Text = "Save the changes to this video clip?", .Location = New Point(12, 15), .AutoSize = True}, btnYes, btnNo})
    End Sub

End Class
