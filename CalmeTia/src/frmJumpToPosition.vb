Option Strict Off
Option Explicit On

Public Class frmJumpToPosition

    ' These are the max possible values for the length of the media
    Friend mMaxPositionFrames As Integer
    Friend mCurPositionFrames As Integer
    Friend mMaxPositionSeconds As Double
    Friend mMaxPositionSMPTE As String
    Friend mCurPositionSMPTE As String

    ' This is the passed values for which the Jump should be executed to.
    Friend mJumpSeconds As Double = -1
    Friend mJumpFrame As Integer = -1
    Friend mJumpPTS As Integer = -1
    Friend mJumpTimecode As Long = -1

    Private Sub frmJumpToPosition_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'If the old UI is used then change the back color of the form
            If gOldUI = True Then
                Me.BackColor = SystemColors.ControlLight
                SetOldUIChildren(Me.Controls)
            End If

            ' Option Strict Off lets the Integer fields be assigned to Text directly.
            lblLengthTime.Text = mMaxPositionSMPTE
            lblLengthFrames.Text = mMaxPositionFrames
            lblFrame.Text = mCurPositionFrames

            ' Expects the current position as "hh:mm:ss.ff". A missing part or a null string
            ' throws, and the empty Catch leaves the fields filled so far, so the length labels
            ' above are set first.
            Dim wsmpte = mCurPositionSMPTE.Split(":")
            lblHour.Text = wsmpte(0)
            lblMinutes.Text = wsmpte(1)
            Dim wsmpte_sec = wsmpte(2).Split(".")
            lblSeconds.Text = wsmpte_sec(0)
            lblTimeFrames.Text = wsmpte_sec(1)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        'Return a value to signify the user cancelled
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        'Close the form
        Me.Close()
    End Sub

    Private Sub btnJumpTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJumpTime.Click
        ' Validate the Hour entered is a valid value
        If Not IsNumeric(lblHour.Text) Then
            Telerik.WinControls.RadMessageBox.Show("Hour value entered is not valid.", "Invalid Hour", MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
            Exit Sub
        End If

        ' Validate the Minutes entered is a valid value
        If Not IsNumeric(lblMinutes.Text) Then
            Telerik.WinControls.RadMessageBox.Show("Minutes value entered is not valid.", "Invalid Minutes", MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
            Exit Sub
        End If

        ' Validate the Seconds entered is a valid value
        If Not IsNumeric(lblSeconds.Text) Then
            Telerik.WinControls.RadMessageBox.Show("Seconds value entered is not valid.", "Invalid Seconds", MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
            Exit Sub
        End If

        ' Validate the Frames entered is a valid value
        If Not IsNumeric(lblTimeFrames.Text) Then
            Telerik.WinControls.RadMessageBox.Show("Frame value entered is not valid.", "Invalid Frame", MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
            Exit Sub
        End If

        ' Calculate the total seconds of the entered time
        mJumpSeconds = CDbl(lblHour.Text) * 3600 + CDbl(lblMinutes.Text) * 60 + CDbl(lblSeconds.Text) + CDbl(lblTimeFrames.Text) / 30

        ' Validate if the entered total seconds is <= max seconds for the currently loaded media file
        If mJumpSeconds > mMaxPositionSeconds Then
            ' Frames count as 1/30 second here. For example 01:02:03 with 15 frames gives 3600 +
            ' 120 + 3 + 0.5 = 3723.5 seconds.
            Telerik.WinControls.RadMessageBox.Show("The length of the currently loaded media is '" & mMaxPositionSMPTE & "'.", "Invalid Go To Time", MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
            ' Resetting to -1 means a rejected time is not left in the field if the dialog is then
            ' cancelled.
            mJumpSeconds = -1
            Exit Sub
        End If

        ' Return with the DialogResult to signify to calling form that the user clicked the jump button
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        'Close this dialog
        Me.Close()

    End Sub

    Private Sub btnJumpFrame_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJumpFrame.Click
        ' Validate the frame number entered is a valid value
        If Not IsNumeric(lblFrame.Text) Then
            Telerik.WinControls.RadMessageBox.Show("Frame number entered is not valid.", gAppName,
                               MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
            Exit Sub
        End If

        ' Get the frame number entered
        mJumpFrame = CInt(lblFrame.Text)

        ' Validate if the entered frame is <= max frames for the currently loaded media file
        If mJumpFrame > mMaxPositionFrames Then
            Telerik.WinControls.RadMessageBox.Show("The length of the currently loaded media is " & mMaxPositionFrames & " frames.", gAppName,
                              MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
            ' Cleared for the same reason as mJumpSeconds, so a rejected frame is not reported
            ' back.
            mJumpFrame = -1
            Exit Sub
        End If

        ' Return with the DialogResult to signify to calling form that the user clicked the jump button
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        'Close this dialog
        Me.Close()

    End Sub

    Private Sub btnJumpPTS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJumpPTS.Click
        ' Validate the PTS time entered is a valid value
        If Not IsNumeric(lblPTS.Text) OrElse CDbl(lblPTS.Text) > Integer.MaxValue OrElse CDbl(lblPTS.Text) < Integer.MinValue Then
            Telerik.WinControls.RadMessageBox.Show("PTS Time number entered is not valid.", gAppName,
                               MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
            Exit Sub
        End If

        ' Get the PTS time entered
        mJumpPTS = CInt(lblPTS.Text)

        ' Return with the DialogResult to signify to calling form that the user clicked the jump button
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        'Close this dialog
        Me.Close()
    End Sub

    Private Sub btnJumpTimecode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJumpTimecode.Click
        ' Validate the timecode entered is a valid value
        If Not IsNumeric(txtTimecode.Text) Then
            Telerik.WinControls.RadMessageBox.Show("Timecode entered is not valid.", gAppName,
                               MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
            Exit Sub
        End If

        ' Get the timecode entered
        mJumpTimecode = CLng(txtTimecode.Text)

        ' Return with the DialogResult to signify to calling form that the user clicked the jump button
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        'Close this dialog
        Me.Close()
    End Sub

    Private Sub lblMinutes_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblMinutes.TextChanged
        ' Validate the minute entered is not more than 60
        If IsNumeric(lblMinutes.Text) Then
            ' Assigning Text here raises TextChanged again. The new value is within range, so the
            ' second pass changes nothing.
            If CDbl(lblMinutes.Text) > 60 Then
                lblMinutes.Text = 60
                ' Selecting the clamped text lets the next keystroke replace it.
                lblMinutes.SelectAll()
            ElseIf CDbl(lblMinutes.Text) < 0 Then
                lblMinutes.Text = 0
                lblMinutes.SelectAll()
            End If
        End If
    End Sub

    Private Sub lblSeconds_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSeconds.TextChanged
        ' Validate the Seconds entered is not more than 60
        If IsNumeric(lblSeconds.Text) Then
            If CDbl(lblSeconds.Text) > 60 Then
                lblSeconds.Text = 60
                lblSeconds.SelectAll()
            ElseIf CDbl(lblSeconds.Text) < 0 Then
                lblSeconds.Text = 0
                lblSeconds.SelectAll()
            End If
        End If

    End Sub
    Private Sub lblTimeFrames_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblTimeFrames.TextChanged

        If IsNumeric(lblTimeFrames.Text) Then
            ' The cap of 30 matches the divisor of 30 used when converting frames to seconds.
            If CDbl(lblTimeFrames.Text) > 30 Then
                lblTimeFrames.Text = 30
                lblTimeFrames.SelectAll()
            ElseIf CDbl(lblTimeFrames.Text) < 0 Then
                lblTimeFrames.Text = 0
                lblTimeFrames.SelectAll()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Hours get no upper cap here. MaxLength 2 on the box limits them to 99.
    ''' </summary>
    Private Sub lblHour_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblHour.TextChanged

        If IsNumeric(lblHour.Text) Then
            If CDbl(lblHour.Text) < 0 Then
                lblHour.Text = 0
                lblHour.SelectAll()
            End If
        End If

    End Sub

    Private Sub lblFrame_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblFrame.TextChanged
        ' Validate the frame entered is within the valid range
        If IsNumeric(lblFrame.Text) Then
            ' Compared as Double so a ten-digit entry above the Integer range can be detected
            ' before it is clamped.
            If CDbl(lblFrame.Text) > 2147483647 Then
                lblFrame.Text = Int32.MaxValue
                lblFrame.SelectAll()
            ElseIf CDbl(lblFrame.Text) < 0 Then
                lblFrame.Text = 0
                lblFrame.SelectAll()
            End If
        End If
    End Sub
End Class
