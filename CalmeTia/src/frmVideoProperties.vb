''' <summary>
''' Shows a read-only summary of one play's video clips, one panel per camera source, with mark in,
''' mark out, relative path, full path and chunk count. The caller sets mPlay, and the Load handler
''' reads the play's description and clips from it. Each clip is routed to a panel by its Source
''' text. An empty full path is flagged in red. If no scoreboard or second-endzone clip is found,
''' that panel is removed and the panels below it move up. OK simply closes the form.
''' </summary>
Public Class frmVideoProperties
    ''' <summary>
    ''' The play to display. It must be assigned before the form is shown, because Load reads its
    ''' clips to fill every panel.
    ''' </summary>
    Friend mPlay As Play
    Private Sub frmVideoProperties_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The global old-UI flag restyles the form. SetOldUIChildren runs on the whole control
        ' tree first, and the explicit colours after it take effect last.
        If gOldUI Then
            Me.BackColor = SystemColors.ControlLight
            SetOldUIChildren(Me.Controls)
            panelScoreboard.BackColor = SystemColors.Window
            panelSideline.BackColor = SystemColors.Window
            panelEndzone.BackColor = SystemColors.Window
            panelTV.BackColor = SystemColors.Window
            NflPanel1.BackColor = SystemColors.Window
            NflPanel2.BackColor = SystemColors.Window
            panelAll29.BackColor = SystemColors.Window
            lblSco.ForeColor = Color.Maroon
            lblSid.ForeColor = Color.Maroon
            lblEnd.ForeColor = Color.Maroon
            lblTV.ForeColor = Color.Maroon
            lblAll29.ForeColor = Color.Maroon

            ' In the old UI the value labels lose their borders and take the window background, so
            ' they read as plain text on the white panels.
            lblScoMarkIn.BackColor = SystemColors.Window
            lblScoMarkIn.BorderStyle = BorderStyle.None
            lblScoMarkOut.BackColor = SystemColors.Window
            lblScoMarkOut.BorderStyle = BorderStyle.None
            lblScoRel.BackColor = SystemColors.Window
            lblScoRel.BorderStyle = BorderStyle.None
            lblScoFull.BackColor = SystemColors.Window
            lblScoFull.BorderStyle = BorderStyle.None
            lblScoChunks.BackColor = SystemColors.Window
            lblScoChunks.BorderStyle = BorderStyle.None

            lblSidMarkIn.BackColor = SystemColors.Window
            lblSidMarkIn.BorderStyle = BorderStyle.None
            lblSidMarkOut.BackColor = SystemColors.Window
            lblSidMarkOut.BorderStyle = BorderStyle.None
            lblSidRel.BackColor = SystemColors.Window
            lblSidRel.BorderStyle = BorderStyle.None
            lblSidFull.BackColor = SystemColors.Window
            lblSidFull.BorderStyle = BorderStyle.None
            lblSidChunks.BackColor = SystemColors.Window
            lblSidChunks.BorderStyle = BorderStyle.None

            lblEndMarkIn.BackColor = SystemColors.Window
            lblEndMarkIn.BorderStyle = BorderStyle.None
            lblEndMarkOut.BackColor = SystemColors.Window
            lblEndMarkOut.BorderStyle = BorderStyle.None
            lblEndRel.BackColor = SystemColors.Window
            lblEndRel.BorderStyle = BorderStyle.None
            lblEndFull.BackColor = SystemColors.Window
            lblEndFull.BorderStyle = BorderStyle.None
            lblEndChunks.BackColor = SystemColors.Window
            lblEndChunks.BorderStyle = BorderStyle.None

            lblEnd2MarkIn.BackColor = SystemColors.Window
            lblEnd2MarkIn.BorderStyle = BorderStyle.None
            lblEnd2MarkOut.BackColor = SystemColors.Window
            lblEnd2MarkOut.BorderStyle = BorderStyle.None
            lblEnd2Rel.BackColor = SystemColors.Window
            lblEnd2Rel.BorderStyle = BorderStyle.None
            lblEnd2Full.BackColor = SystemColors.Window
            lblEnd2Full.BorderStyle = BorderStyle.None
            lblEnd2Chunks.BackColor = SystemColors.Window
            lblEnd2Chunks.BorderStyle = BorderStyle.None

            lblTVMarkIn.BackColor = SystemColors.Window
            lblTVMarkIn.BorderStyle = BorderStyle.None
            lblTVMarkOut.BackColor = SystemColors.Window
            lblTVMarkOut.BorderStyle = BorderStyle.None
            lblTVRel.BackColor = SystemColors.Window
            lblTVRel.BorderStyle = BorderStyle.None
            lblTVFull.BackColor = SystemColors.Window
            lblTVFull.BorderStyle = BorderStyle.None
            lblTVChunks.BackColor = SystemColors.Window
            lblTVChunks.BorderStyle = BorderStyle.None

            lblAll29MarkIn.BackColor = SystemColors.Window
            lblAll29MarkIn.BorderStyle = BorderStyle.None
            lblAll29MarkOut.BackColor = SystemColors.Window
            lblAll29MarkOut.BorderStyle = BorderStyle.None
            lblAll29Rel.BackColor = SystemColors.Window
            lblAll29Rel.BorderStyle = BorderStyle.None
            lblAll29Full.BackColor = SystemColors.Window
            lblAll29Full.BorderStyle = BorderStyle.None
            lblAll29Chunks.BackColor = SystemColors.Window
            lblAll29Chunks.BorderStyle = BorderStyle.None

            txtDescription.BackColor = SystemColors.Window
            txtDescription.ForeColor = Color.Black
        End If

        ' The description is copied in for display only; btnOK never writes it back to mPlay.
        If mPlay IsNot Nothing Then
            txtDescription.Text = mPlay.PlayDescription
        End If

        ' Only the scoreboard and second-endzone panels get presence flags, because they are the
        ' only panels removed when empty. Sideline, endzone, TV and All29 panels stay visible even
        ' with no clip.
        Dim bScoreboard As Boolean = False
        Dim bEndzone2 As Boolean = False

        ' Clips are checked in collection order, and each panel accepts a clip only while its
        ' full-path label is still empty.
        For Each VideoClip As VideoClip In mPlay.VideoClips
            ' The empty Full Path test applies to both spellings, so only the first matching
            ' clip fills the panel.
            If (VideoClip.Source = "CoachScoreboard" Or UCase(VideoClip.Source) = "SCOREBOARD") And lblScoFull.Text = "" Then
                lblScoMarkIn.Text = VideoClip.MarkIn
                lblScoMarkOut.Text = VideoClip.MarkOut
                lblScoRel.Text = VideoClip.RelativePath
                Me.ToolTip1.SetToolTip(Me.lblScoRel, Me.lblScoRel.Text)
                lblScoFull.Text = VideoClip.FullPath
                Me.ToolTip1.SetToolTip(Me.lblScoFull, Me.lblScoFull.Text)
                ' The red background marks a clip with no resolved file. Because the label text
                ' stays empty, a later clip with the same source still passes the guard and
                ' overwrites this row.
                If VideoClip.FullPath = "" Then lblScoFull.BackColor = Color.Red
                ' IIf returns an Object, so the label shows the count, or "N/A" when there are
                ' none. Example: 3 chunks shows "3", and 0 chunks shows "N/A".
                lblScoChunks.Text = IIf(VideoClip.collChunks.Count > 0, VideoClip.collChunks.Count, "N/A")
                Me.ToolTip1.SetToolTip(Me.lblScoChunks, Me.lblScoChunks.Text)
                ' Set only when a scoreboard clip is actually shown. Without it the panel is
                ' removed after the loop.
                bScoreboard = True
            ElseIf (VideoClip.Source = "CoachSideline" Or UCase(VideoClip.Source) = "SIDELINE") And lblSidFull.Text = "" Then
                lblSidMarkIn.Text = VideoClip.MarkIn
                lblSidMarkOut.Text = VideoClip.MarkOut
                lblSidRel.Text = VideoClip.RelativePath
                Me.ToolTip1.SetToolTip(Me.lblSidRel, Me.lblSidRel.Text)
                lblSidFull.Text = VideoClip.FullPath
                Me.ToolTip1.SetToolTip(Me.lblSidFull, Me.lblSidFull.Text)
                If VideoClip.FullPath = "" Then lblSidFull.BackColor = Color.Red
                lblSidChunks.Text = IIf(VideoClip.collChunks.Count > 0, VideoClip.collChunks.Count, "N/A")
                Me.ToolTip1.SetToolTip(Me.lblSidChunks, Me.lblSidChunks.Text)
            ElseIf (VideoClip.Source = "CoachEndzone" Or UCase(VideoClip.Source) = "ENDZONE") And lblEndFull.Text = "" Then
                lblEndMarkIn.Text = VideoClip.MarkIn
                lblEndMarkOut.Text = VideoClip.MarkOut
                lblEndRel.Text = VideoClip.RelativePath
                Me.ToolTip1.SetToolTip(Me.lblEndRel, Me.lblEndRel.Text)
                lblEndFull.Text = VideoClip.FullPath
                Me.ToolTip1.SetToolTip(Me.lblEndFull, Me.lblEndFull.Text)
                If VideoClip.FullPath = "" Then lblEndFull.BackColor = Color.Red
                lblEndChunks.Text = IIf(VideoClip.collChunks.Count > 0, VideoClip.collChunks.Count, "N/A")
                Me.ToolTip1.SetToolTip(Me.lblEndChunks, Me.lblEndChunks.Text)
            ElseIf (VideoClip.Source = "CoachEndzone2" Or UCase(VideoClip.Source) = "ENDZONE2") And lblEnd2Full.Text = "" Then
                lblEnd2MarkIn.Text = VideoClip.MarkIn
                lblEnd2MarkOut.Text = VideoClip.MarkOut
                lblEnd2Rel.Text = VideoClip.RelativePath
                Me.ToolTip1.SetToolTip(Me.lblEnd2Rel, Me.lblEnd2Rel.Text)
                lblEnd2Full.Text = VideoClip.FullPath
                Me.ToolTip1.SetToolTip(Me.lblEnd2Full, Me.lblEnd2Full.Text)
                If VideoClip.FullPath = "" Then lblEnd2Full.BackColor = Color.Red
                lblEnd2Chunks.Text = IIf(VideoClip.collChunks.Count > 0, VideoClip.collChunks.Count, "N/A")
                Me.ToolTip1.SetToolTip(Me.lblEnd2Chunks, Me.lblEnd2Chunks.Text)
                ' Keeps the second-endzone panel on the form; otherwise it is removed after the
                ' loop.
                bEndzone2 = True
            ElseIf UCase(VideoClip.Source) = "NETWORK" And lblTVFull.Text = "" Then
                lblTVMarkIn.Text = VideoClip.MarkIn
                lblTVMarkOut.Text = VideoClip.MarkOut
                lblTVRel.Text = VideoClip.RelativePath
                Me.ToolTip1.SetToolTip(Me.lblTVRel, Me.lblTVRel.Text)
                lblTVFull.Text = VideoClip.FullPath
                Me.ToolTip1.SetToolTip(Me.lblTVFull, Me.lblTVFull.Text)
                If VideoClip.FullPath = "" Then lblTVFull.BackColor = Color.Red
                lblTVChunks.Text = IIf(VideoClip.collChunks.Count > 0, VideoClip.collChunks.Count, "N/A")
                Me.ToolTip1.SetToolTip(Me.lblTVChunks, Me.lblTVChunks.Text)
            ElseIf UCase(VideoClip.Source) = "ALL29" And lblAll29Full.Text = "" Then
                lblAll29MarkIn.Text = VideoClip.MarkIn
                lblAll29MarkOut.Text = VideoClip.MarkOut
                lblAll29Rel.Text = VideoClip.RelativePath
                Me.ToolTip1.SetToolTip(Me.lblAll29Rel, Me.lblAll29Rel.Text)
                lblAll29Full.Text = VideoClip.FullPath
                Me.ToolTip1.SetToolTip(Me.lblAll29Full, Me.lblAll29Full.Text)
                If VideoClip.FullPath = "" Then lblAll29Full.BackColor = Color.Red
                lblAll29Chunks.Text = IIf(VideoClip.collChunks.Count > 0, VideoClip.collChunks.Count, "N/A")
                Me.ToolTip1.SetToolTip(Me.lblAll29Chunks, Me.lblAll29Chunks.Text)
            ElseIf UCase(VideoClip.Source) = "NONE" Or VideoClip.Source Is Nothing Then
                lblSco.Text = "Media"
                lblSid.Text = ""
                lblEnd.Text = ""
                lblTV.Text = ""
                lblScoMarkIn.Text = VideoClip.MarkIn
                lblScoMarkOut.Text = VideoClip.MarkOut
                lblScoRel.Text = VideoClip.RelativePath
                Me.ToolTip1.SetToolTip(Me.lblScoRel, Me.lblScoRel.Text)
                ' Unlike the other sources, this row shows the full path only if the file exists
                ' on disk. A missing file leaves the label empty, which the next line turns red.
                If System.IO.File.Exists(VideoClip.FullPath) Then
                    lblScoFull.Text = VideoClip.FullPath
                    Me.ToolTip1.SetToolTip(Me.lblScoFull, Me.lblScoFull.Text)
                Else
                    lblScoFull.Text = ""
                End If

                If lblScoFull.Text = "" Then lblScoFull.BackColor = Color.Red
                ' Leaving here stops the loop at this clip and skips the panel removal below. The
                ' scoreboard panel, now labelled Media, stays in place even though bScoreboard is
                ' False.
                Exit Sub
            End If
        Next

        'If a scoreboard wasn't found, remove the Scoreboard panel from the form
        If bScoreboard = False Then
            ' The panel is detached from NflPanel1, and every panel below it moves up 136 pixels
            ' to close the gap.
            NflPanel1.Controls.Remove(panelScoreboard)
            panelSideline.Location = New Point(panelSideline.Location.X, panelSideline.Location.Y - 136)
            panelEndzone.Location = New Point(panelEndzone.Location.X, panelEndzone.Location.Y - 136)
            panelEndzone2.Location = New Point(panelEndzone2.Location.X, panelEndzone2.Location.Y - 136)
            panelTV.Location = New Point(panelTV.Location.X, panelTV.Location.Y - 136)
            panelAll29.Location = New Point(panelAll29.Location.X, panelAll29.Location.Y - 136)
        End If

        ' This check is independent of the one above, so the offsets add up. With neither clip
        ' present, a TV panel at Y=500 moves to 364, then to 228.
        If bEndzone2 = False Then
            ' Only TV and All29 sit below the second-endzone panel, so only they move a second
            ' time.
            NflPanel1.Controls.Remove(panelEndzone2)
            panelTV.Location = New Point(panelTV.Location.X, panelTV.Location.Y - 136)
            panelAll29.Location = New Point(panelAll29.Location.X, panelAll29.Location.Y - 136)
        End If

    End Sub

    ''' <summary>
    ''' Nothing on the form is editable state for the play, so OK just closes it.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

End Class
