''' <summary>
''' Sets the folder where captured video frames are saved (gCaptureFramePath, User.config
''' CaptureFramePath).
''' </summary>
Public Class frmFrameCapture
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtPath As TextBox
    Friend WithEvents btnBrowse As Button
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button

    Public Sub New()
        ' The box starts with the current capture folder.
        txtPath = New TextBox With {.Location = New Point(12, 12), .Width = 330, .Text = gCaptureFramePath}
        btnBrowse = New Button With {.Text = "...", .Location = New Point(348, 10), .Width = 30}
        ' Pressing Enter also clicks OK (AcceptButton below), so btnOK_Click runs before the
        ' dialog closes.
        btnOK = New Button With {.Text = "OK", .Location = New Point(222, 45), .DialogResult = DialogResult.OK}
        btnCancel = New Button With {.Text = "Cancel", .Location = New Point(303, 45), .DialogResult = DialogResult.Cancel}
        Me.Text = "Capture Frame Path"
        Me.ClientSize = New Size(390, 80)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        Me.Controls.AddRange(New Control() {txtPath, btnBrowse, btnOK, btnCancel})
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        ' The browser starts from the typed path; cancelling it keeps the text box as it was.
        Using dlg As New FolderBrowserDialog With {.SelectedPath = txtPath.Text}
            If dlg.ShowDialog(Me) = DialogResult.OK Then txtPath.Text = dlg.SelectedPath
        End Using
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' The global and User.config are updated together, so the folder also holds after a
        ' restart. Cancel changes neither.
        gCaptureFramePath = txtPath.Text
        InsertConfigValue("CaptureFramePath", gCaptureFramePath, "User.config", "")
    End Sub

End Class
