' Dialog asking for the presenter's IP address, prefilled with the last one used. On an OK close
' the text is parsed: a valid address is stored in IPAddress, saved to User.config and remembered
' globally, while a malformed one shows the parse error and cancels the close.
Imports System.Net

Public Class frmPresentersAddress

    Friend IPAddress As IPAddress

    Private Sub frmPresentersAddress_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Any other dialog result closes without validating and leaves IPAddress unchanged.
        If Me.DialogResult = Windows.Forms.DialogResult.OK Then
            Try
                IPAddress = System.Net.IPAddress.Parse(txtIPAddress.Text)
                InsertConfigValue("PresenterIPAddress", txtIPAddress.Text, "User.config", "")
                gLastPresenterIPAddress = txtIPAddress.Text
            Catch ex As FormatException
                MessageBox.Show(ex.Message & " Please enter the address in the form of xxx.xxx.xxx.xxx")
                e.Cancel = True
            End Try
        End If
    End Sub

    Private Sub btnOk_Click(sender As System.Object, e As System.EventArgs) Handles btnOk.Click
        Me.Close()
    End Sub

    Private Sub frmPresentersAddress_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        txtIPAddress.Text = gLastPresenterIPAddress
        ' With gOldUI set, the form and its children switch to system control colours.
        If gOldUI Then
            Me.BackColor = System.Drawing.SystemColors.Control
            SetOldUIChildren(Me.Controls)
        End If
    End Sub
End Class
