' Small notice dialog: loading sets an exclamation icon and, in old-UI mode, system colors on the
' form and its controls; OK closes it.
Imports Telerik.WinControls.UI
Public Class frmDonePlaylist
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub frmDonePlaylist_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Set the icon
        Me.Icon = SystemIcons.Exclamation

        ' Set control colors for old UI
        If gOldUI Then
            Me.BackColor = SystemColors.Control
            SetOldUIChildren(Me.Controls)
        End If
    End Sub
End Class
