''' <summary>
''' Builds and shows a modal dark-themed prompt with a label, a SYRITRATextBox pre-filled from
''' value, and OK/Cancel buttons that are also bound to Enter and Esc. After ShowDialog returns, the
''' text box contents go back through the ByRef value and the dialog result is returned. The Finally
''' block disposes the form on every path, and any exception is swallowed, so the function then
''' returns DialogResult's default.
''' </summary>
Public Class SYRITRAInputBox
    Public Shared Function InputBox(ByVal title As String, _
 ByVal promptText As String, ByRef value As String) As DialogResult
        Dim tmpInputBox As DialogResult  'contains the dialog result

        Dim inputForm As New Form()
        Dim promptLabel As New Label()
        Dim inputTextBox As New SYRITRATextBox()
        Dim buttonOk As New Button()
        Dim buttonCancel As New Button()

        Try

            inputForm.Text = title
            promptLabel.Text = promptText
            inputTextBox.Text = value

            buttonOk.Text = "OK"
            buttonCancel.Text = "Cancel"
            buttonOk.DialogResult = DialogResult.OK
            buttonCancel.DialogResult = DialogResult.Cancel

            promptLabel.SetBounds(9, 20, 372, 13)
            inputTextBox.SetBounds(12, 36, 372, 20)
            buttonOk.SetBounds(228, 72, 75, 23)
            buttonCancel.SetBounds(309, 72, 75, 23)

            promptLabel.AutoSize = True
            ' TextBox anchors default to Top and Left, so adding Right makes the box stretch or
            ' shrink with the form width.
            inputTextBox.Anchor = inputTextBox.Anchor Or AnchorStyles.Right
            buttonOk.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            buttonCancel.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right

            inputForm.ClientSize = New Size(396, 107)
            inputForm.Controls.AddRange(New Control() {promptLabel, inputTextBox, buttonOk, buttonCancel})
            ' The width is set to 396 first so the anchors are measured against it, then narrowed
            ' to fit the auto-sized label, with a minimum of 300. A prompt ending at Right 150
            ' gives Max(300, 160) = 300, so the right-anchored buttons move 96 pixels left (OK to
            ' 132) and the text box narrows to 276.
            inputForm.ClientSize = New Size(Math.Max(300, promptLabel.Right + 10), inputForm.ClientSize.Height)
            inputForm.FormBorderStyle = FormBorderStyle.FixedDialog
            inputForm.StartPosition = FormStartPosition.CenterScreen
            inputForm.MinimizeBox = False
            inputForm.MaximizeBox = False
            inputForm.AcceptButton = buttonOk
            inputForm.CancelButton = buttonCancel
            inputTextBox.BringToFront()

            inputForm.BackColor = Color.FromArgb(75, 75, 75)
            inputForm.ForeColor = Color.White

            inputTextBox.BackColor = Color.DimGray
            inputTextBox.ForeColor = Color.White
            inputTextBox.BorderStyle = BorderStyle.FixedSingle

            buttonOk.BackColor = Color.DimGray
            buttonOk.FlatStyle = FlatStyle.Flat
            buttonOk.FlatAppearance.BorderColor = Color.Gray
            buttonOk.FlatAppearance.BorderSize = 1
            buttonCancel.BackColor = Color.DimGray
            buttonCancel.FlatStyle = FlatStyle.Flat
            buttonCancel.FlatAppearance.BorderColor = Color.Gray
            buttonCancel.FlatAppearance.BorderSize = 1

            tmpInputBox = inputForm.ShowDialog()

            ' This is copied back whatever the result, so after Cancel value still holds the
            ' edited text and callers must check the returned result.
            value = inputTextBox.Text

            InputBox = tmpInputBox 'return appropriate prompt result

        Catch ex As Exception

        Finally
            inputForm.Dispose()
        End Try


    End Function
End Class
