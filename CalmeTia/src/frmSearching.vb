''' <summary>
''' Shown while a play search runs: the elapsed time and a Cancel button.
''' </summary>
Public Class frmSearching
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblSearchTime As Label
    Friend WithEvents btnCancelSearch As Button

    Public Sub New()
        lblSearchTime = New Label With {.Text = "Search Time: 0 sec", .AutoSize = True, .Location = New Point(12, 15)}
        btnCancelSearch = New Button With {.Text = "Cancel", .Location = New Point(190, 10)}
        Me.Text = "Searching..."
        Me.ClientSize = New Size(280, 45)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.ControlBox = False
        Me.ShowInTaskbar = False
        Me.Controls.AddRange(New Control() {lblSearchTime, btnCancelSearch})
    End Sub

End Class
