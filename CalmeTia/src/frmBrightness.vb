' Lets the user preview and pick a brightness level on the oCalroMex control, with a trackbar and
' text box kept in step. Each trackbar change sends a packed ColorLevel to the control as a live
' preview. OK stores the level globally and in User.config, while Cancel re-applies the stored
' level. oCalroMex must be set before loading, since loading assigns the trackbar value, which can
' raise ValueChanged.
Imports Telerik.WinControls

Public Class frmBrightness

    Friend oCalroMex As AxCalroMex.AxCalroMexAx

    ' Methods/Functions
    Private Sub frmBrightness_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtBrightness.Text = gBrightnessLevel
        trackBarColorLevel.Value = gBrightnessLevel

        If gOldUI Then
            Me.BackColor = SystemColors.Control
            SetOldUIChildren(Me.Controls)
        End If
    End Sub

    Private Sub trackBarColorLevel_ValueChanged(sender As Object, e As EventArgs) Handles trackBarColorLevel.ValueChanged
        Dim gTrackbarValue As Integer = Math.Abs(trackBarColorLevel.Value)
        ' Repeats the magnitude in three byte positions and applies the sign: 5 gives
        ' 5*65536+5*256+5 = 328965, -5 gives -328965, and 0 gives 0.
        Dim gColorLevel As Integer = IIf(trackBarColorLevel.Value > 0, 1, -1) * (gTrackbarValue * 65536.0 + gTrackbarValue * 256.0 + gTrackbarValue)

        txtBrightness.Text = trackBarColorLevel.Value
        Application.DoEvents()
        oCalroMex.Play(0)
        oCalroMex.ColorLevel = gColorLevel
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Other non-numeric text never reaches here, because TextChanged replaces it with the
        ' stored level.
        If (txtBrightness.Text = "") Or (txtBrightness.Text = "-") Then
            RadMessageBox.Show("Brightness level must be value between -128 and 128.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
        Else
            gBrightnessLevel = trackBarColorLevel.Value
            InsertConfigValue("BrightnessLevel", gBrightnessLevel, "User.config", "")

            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Dim gTrackbarValue As Integer = Math.Abs(gBrightnessLevel)
        ' Same packing as the trackbar handler, built from the stored level to undo the preview.
        Dim gColorLevel As Integer = IIf(gBrightnessLevel > 0, 1, -1) * (gTrackbarValue * 65536.0 + gTrackbarValue * 256.0 + gTrackbarValue)

        oCalroMex.ColorLevel = gColorLevel

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub txtBrightness_TextChanged(sender As Object, e As EventArgs) Handles txtBrightness.TextChanged
        ' Empty text or a lone minus is left as typed so a negative number can be entered. Numeric
        ' text is clamped to -128..128 before it drives the trackbar.
        If Not IsNumeric(txtBrightness.Text) Then
            If (txtBrightness.Text <> "-" And txtBrightness.Text <> "") Then
                txtBrightness.Text = gBrightnessLevel
            Else
                Exit Sub
            End If
        Else
            If txtBrightness.Text < -128 Then
                txtBrightness.Text = -128
            ElseIf txtBrightness.Text > 128 Then
                txtBrightness.Text = 128
            End If
        End If
        trackBarColorLevel.Value = txtBrightness.Text
    End Sub

End Class
