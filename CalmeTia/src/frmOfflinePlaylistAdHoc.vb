''' <summary>
''' Asks for the folder and name of an offline copy of the selected plays: mFullPath is the
''' folder, mFileName the name.
''' </summary>
Public Class frmOfflinePlaylistAdHoc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both stay empty until OK is clicked. btnOK_Click sets them before the dialog closes, so a
    ''' caller that gets Cancel still sees empty strings.
    ''' </summary>
    Friend mFullPath As String = ""
    Friend mFileName As String = ""

    Friend WithEvents txtPath As TextBox
    Friend WithEvents txtName As TextBox
    Friend WithEvents btnBrowse As Button
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button

    Public Sub New()
        txtPath = New TextBox With {.Location = New Point(60, 12), .Width = 282, .Text = gExtractVideoClipsPath}
        txtName = New TextBox With {.Location = New Point(60, 40), .Width = 282}
        btnBrowse = New Button With {.Text = "...", .Location = New Point(348, 10), .Width = 30}
        ' Clicking OK runs btnOK_Click first, then closes the form with DialogResult.OK.
        btnOK = New Button With {.Text = "OK", .Location = New Point(222, 72), .DialogResult = DialogResult.OK}
        btnCancel = New Button With {.Text = "Cancel", .Location = New Point(303, 72), .DialogResult = DialogResult.Cancel}
        Me.Text = "Take Plays Offline"
        Me.ClientSize = New Size(390, 107)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        Me.Controls.AddRange(New Control() {New Label With {.Text = "Folder", .Location = New Point(12, 15), .AutoSize = True},
                                            New Label With {.Text = "Name", .Location = New Point(12, 43), .AutoSize = True},
                                            txtPath, txtName, btnBrowse, btnOK, btnCancel})
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        ' The browser opens on the typed folder, and cancelling it leaves txtPath as it was.
        Using dlg As New FolderBrowserDialog With {.SelectedPath = txtPath.Text}
            If dlg.ShowDialog(Me) = DialogResult.OK Then txtPath.Text = dlg.SelectedPath
        End Using
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' mFullPath joins the folder text and the cleaned name with Path.Combine. For folder
        ' C:\Clips, if RemoveInvalidFileNameChars returns Week1, mFullPath is C:\Clips\Week1. An
        ' empty name gives just the folder.
        mFileName = RemoveInvalidFileNameChars(txtName.Text)
        mFullPath = IO.Path.Combine(txtPath.Text, mFileName)
    End Sub

End Class
