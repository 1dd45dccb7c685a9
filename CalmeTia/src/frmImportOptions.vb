''' <summary>
''' A dialog whose OK and Cancel buttons set DialogResult to OK or Cancel and then close it, so the
''' caller reads the choice from that result; on load, when gOldUI is set, it switches to a light
''' system background and passes its controls to SetOldUIChildren, swallowing any exception raised.
''' </summary>
Public Class frmImportOptions

    Private Sub frmImportOptions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            If gOldUI Then
                BackColor = SystemColors.ControlLight
                SetOldUIChildren(Controls)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
