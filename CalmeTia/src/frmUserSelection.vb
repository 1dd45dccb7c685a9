''' <summary>
''' Picks users of the playlist database: for permissions, or to send a playlist or item to
''' (with the annotations and an e-mail, and for SendToWithComment a comment).
''' </summary>
Public Class frmUserSelection
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Load reads this to choose the visible options: Permissions hides both checkboxes and the
    ''' comment box, SendTo shows the two checkboxes, and SendToWithComment also shows the comment
    ''' box.
    ''' </summary>
    Friend Enum dialogType
        Permissions
        SendTo
        SendToWithComment
    End Enum

    ''' <summary>
    ''' Set this before the form is shown, because the Load handler reads it only once.
    ''' </summary>
    Friend mDialogType As dialogType = dialogType.Permissions
    ''' <summary>
    ''' The OK handler fills this with the Tag of each checked item, which is the UserGroup object
    ''' and not its name; Cancel leaves it untouched.
    ''' </summary>
    Friend arrSelectedUsers As New ArrayList

    Friend WithEvents lvwUsers As ListView
    Friend WithEvents chkSendAnnotations As CheckBox
    Friend WithEvents chkSendEmail As CheckBox
    Friend WithEvents txtComment As TextBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button

    Public Sub New()
        ' CheckBoxes lets several users be ticked, and the OK handler reads exactly those through
        ' CheckedItems.
        lvwUsers = New ListView With {.Location = New Point(12, 12), .Size = New Size(300, 200), .View = View.List, .CheckBoxes = True}
        chkSendAnnotations = New CheckBox With {.Text = "Send annotations", .Location = New Point(12, 218), .AutoSize = True, .Checked = True}
        chkSendEmail = New CheckBox With {.Text = "Send e-mail", .Location = New Point(160, 218), .AutoSize = True}
        txtComment = New TextBox With {.Location = New Point(12, 244), .Size = New Size(300, 50), .Multiline = True}
        ' Setting DialogResult makes the button close the form after its Click handler runs, so
        ' ShowDialog returns OK or Cancel with no extra code.
        btnOK = New Button With {.Text = "OK", .Location = New Point(156, 302), .DialogResult = DialogResult.OK}
        btnCancel = New Button With {.Text = "Cancel", .Location = New Point(237, 302), .DialogResult = DialogResult.Cancel}
        Me.Text = "Select Users"
        Me.ClientSize = New Size(324, 337)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        Me.Controls.AddRange(New Control() {lvwUsers, chkSendAnnotations, chkSendEmail, txtComment, btnOK, btnCancel})
    End Sub

    Private Sub frmUserSelection_Load(sender As Object, e As EventArgs) Handles Me.Load
        chkSendAnnotations.Visible = (mDialogType <> dialogType.Permissions)
        chkSendEmail.Visible = (mDialogType <> dialogType.Permissions)
        txtComment.Visible = (mDialogType = dialogType.SendToWithComment)
        ' The collection is its own enumerator: reloading it starts the loop from the first user again.
        gMPLManager.SecurityManager.Users.Refresh()
        For Each oUser As JalnoTra.UserGroup In gMPLManager.SecurityManager.Users
            ' Tag keeps the UserGroup itself, so the OK handler can return the objects without
            ' looking them up by name.
            lvwUsers.Items.Add(New ListViewItem(oUser.Name) With {.Tag = oUser})
        Next
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Clearing first means the list holds only the users checked at this press.
        arrSelectedUsers.Clear()
        For Each item As ListViewItem In lvwUsers.CheckedItems
            arrSelectedUsers.Add(item.Tag)
        Next
    End Sub

End Class
