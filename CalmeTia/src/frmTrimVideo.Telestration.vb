' Handles the telestration side of the trim form: choosing a drawing tool, color and pen size, and
' keeping the clip's saved overlays as a vertical strip of thumbnails. Each choice is stored in a
' global and in User.config, so InitTelestration can restore it the next time the form loads.
' Mouse events from the player feed strokes into mTelestration, and ShowTelestration hands its
' bitmap back to the player as an overlay. Saved telestrations live in two stores that must stay
' in step: mVideoClip.Overlays, matched by frame, and arrTelestrations, whose thumbnails carry
' their own index in Tag, with mCurTelestration as the selection. Save, Update and Delete each
' change both stores, and Delete also re-tags and re-lays out the thumbnails.
Imports Microsoft.Office.Interop
Imports System.IO
Imports System.Runtime.InteropServices
Imports JalnoTra


Partial Public Class frmTrimVideo
    Inherits System.Windows.Forms.Form
    Implements CalmeTia.Models.ISubscriber

    ''' <summary>
    ''' Runs from frmTrimVideo_Load. It restores the saved tool, color and size, builds the tool
    ''' list, highlights the restored tool, and fills the strip from the clip's overlays.
    ''' arrPicTools must be filled before ClearAllTools runs, because that method walks this list.
    ''' </summary>
    Private Sub InitTelestration()
        ' Pencil is selected first, so curSelectedTool and curSelectedLabel already hold controls
        ' before ClearAllTools and the tool click handlers read them.
        Me.picPencilTool.BorderStyle = BorderStyle.FixedSingle
        Me.lblPencil.Font = New Font(Me.lblPencil.Font, FontStyle.Bold)
        Me.lblPencil.ForeColor = Color.Yellow
        curSelectedTool = picPencilTool
        curSelectedLabel = lblPencil
        curTool = frmTelestrationTools.TelestrationTool.Pencil

        mTelestration.Flag = gTelestrationTool
        mTelestration.Color = gTelestrationColor
        Me.panelColorPicker.BackColor = gTelestrationColor

        ' The array initializer turns 1 to 10 into the strings "1" to "10". The string lookup
        ' below then works: a saved size of 7 selects "7", and a saved size of 12 is not in the
        ' list and falls back to "5".
        Me.drpSize.Items.AddRange(New String() {1, 2, 3, 4, 5, 6, 7, 8, 9, 10})
        ' Assigning SelectedItem raises drpSize_SelectedIndexChanged. That handler also writes the
        ' width to gTelestrationSize and User.config.
        If Me.drpSize.Items.Contains(gTelestrationSize.ToString) Then
            Me.drpSize.SelectedItem = gTelestrationSize.ToString
        Else
            Me.drpSize.SelectedItem = "5"
        End If
        ' SelectedItem is a string and is converted implicitly to the pen width.
        Me.mTelestration.PenWidth = Me.drpSize.SelectedItem


        ' The list holds all seven tool boxes that ClearAllTools clears. A new tool needs an entry
        ' here as well as a branch below.
        arrPicTools.Add(Me.picPencilTool)
        arrPicTools.Add(Me.picArrowTool)
        arrPicTools.Add(Me.picLineTool)
        arrPicTools.Add(Me.picEllipseTool)
        arrPicTools.Add(Me.picRectangleTool)
        arrPicTools.Add(Me.picXTool)
        arrPicTools.Add(Me.picSpotlightTool)
        ClearAllTools()
        ClearAllLabels()

        ' Highlights the tool that matches the restored flag. Each branch repeats the matching
        ' click handler, except that it does not write the config.
        If mTelestration.Flag = SYRITRA.Telestration.DrawFlags.Arrow Then
            Me.picArrowTool.BorderStyle = BorderStyle.FixedSingle
            Me.lblArrow.Font = New Font(Me.lblArrow.Font, FontStyle.Bold)
            Me.lblArrow.ForeColor = Color.Yellow
            curSelectedTool = picArrowTool
            curSelectedLabel = lblArrow
            curTool = frmTelestrationTools.TelestrationTool.Arrow
        ElseIf mTelestration.Flag = SYRITRA.Telestration.DrawFlags.Ellipse Then
            Me.picEllipseTool.BorderStyle = BorderStyle.FixedSingle
            Me.lblEllipse.Font = New Font(Me.lblEllipse.Font, FontStyle.Bold)
            Me.lblEllipse.ForeColor = Color.Yellow
            curSelectedTool = picEllipseTool
            curSelectedLabel = lblEllipse
            curTool = frmTelestrationTools.TelestrationTool.Ellipse
        ElseIf mTelestration.Flag = SYRITRA.Telestration.DrawFlags.Line Then
            Me.picLineTool.BorderStyle = BorderStyle.FixedSingle
            Me.lblLine.Font = New Font(Me.lblLine.Font, FontStyle.Bold)
            Me.lblLine.ForeColor = Color.Yellow
            curSelectedTool = picLineTool
            curSelectedLabel = lblLine
            curTool = frmTelestrationTools.TelestrationTool.Line
        ElseIf mTelestration.Flag = SYRITRA.Telestration.DrawFlags.PEN Then
            Me.picPencilTool.BorderStyle = BorderStyle.FixedSingle
            Me.lblPencil.Font = New Font(Me.lblPencil.Font, FontStyle.Bold)
            Me.lblPencil.ForeColor = Color.Yellow
            curSelectedTool = picPencilTool
            curSelectedLabel = lblPencil
            curTool = frmTelestrationTools.TelestrationTool.Pencil
        ElseIf mTelestration.Flag = SYRITRA.Telestration.DrawFlags.RECT Then
            Me.picRectangleTool.BorderStyle = BorderStyle.FixedSingle
            Me.lblRectangle.Font = New Font(Me.lblRectangle.Font, FontStyle.Bold)
            Me.lblRectangle.ForeColor = Color.Yellow
            curSelectedTool = picRectangleTool
            curSelectedLabel = lblRectangle
            curTool = frmTelestrationTools.TelestrationTool.Rectangle
        ElseIf mTelestration.Flag = SYRITRA.Telestration.DrawFlags.Spotlight Then
            Me.picSpotlightTool.BorderStyle = BorderStyle.FixedSingle
            Me.lblSpotlight.Font = New Font(Me.lblSpotlight.Font, FontStyle.Bold)
            Me.lblSpotlight.ForeColor = Color.Yellow
            curSelectedTool = picSpotlightTool
            curSelectedLabel = lblSpotlight
            curTool = frmTelestrationTools.TelestrationTool.Spotlight
        ElseIf mTelestration.Flag = SYRITRA.Telestration.DrawFlags.X Then
            Me.picXTool.BorderStyle = BorderStyle.FixedSingle
            Me.lblX.Font = New Font(Me.lblX.Font, FontStyle.Bold)
            Me.lblX.ForeColor = Color.Yellow
            curSelectedTool = picXTool
            curSelectedLabel = lblX
            curTool = frmTelestrationTools.TelestrationTool.X
        End If

        ' The duration starts at 0. Save and Update parse this field with CInt.
        txtDurationTelestration.Text = 0

        ' After loading, mCurTelestration points at the last thumbnail, or keeps its old value if
        ' the clip has no overlays.
        LoadTelestrationsFromDB()
    End Sub

    ''' <summary>
    ''' Deletes the selected telestration from both stores and then moves the selection back one
    ''' entry. With three entries, deleting index 1 moves the old index 2 up by one slot to index 1,
    ''' and the selection becomes 0. Deleting index 0 keeps the selection at 0, which is now the
    ''' next entry.
    ''' </summary>
    Private Sub mnuDelTelestration_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDelTelestration.Click
        Try
            mVideoClip.Overlays.Reset()


            ' Only the first overlay whose frame matches is removed. Exit For also ends the
            ' enumeration as soon as the collection has changed.
            For Each ov As Overlay In mVideoClip.Overlays
                If ov.Frame = CType(arrTelestrations(mCurTelestration), Telestration).mFrame Then
                    mVideoClip.Overlays.Remove(ov)
                    Exit For
                End If
            Next

            Dim curPicBox As PictureBox = CType(arrTelestrations(mCurTelestration), Telestration).mPicBox
            Dim j As Int16 = 0
            Me.panelTelestrations.Controls.Remove(curPicBox)
            arrTelestrations.RemoveAt(mCurTelestration)

            ' Each later thumbnail moves up by one slot, its height plus the 10-pixel gap: 96 + 10
            ' = 106 pixels.
            For j = mCurTelestration To arrTelestrations.Count - 1
                curPicBox = CType(arrTelestrations(j), Telestration).mPicBox
                curPicBox.Location = curPicBox.Location - New Size(0, curPicBox.Height + 10)
            Next

            ' The index is decremented only when entries remain and it is not already 0, so it
            ' stays inside the shortened list.
            If arrTelestrations.Count > 0 Then
                If mCurTelestration <> 0 Then
                    mCurTelestration -= 1
                End If
            End If

            ' ClickTelestration reads the index from Tag, so every Tag is renumbered to match its
            ' new position.
            j = 0
            For Each tlc As Telestration In arrTelestrations
                tlc.mPicBox.Tag = j
                j += 1
            Next

            If arrTelestrations.Count > 0 Then
                curPicBox = CType(arrTelestrations(mCurTelestration), Telestration).mPicBox
                Me.panelTelestrations.ScrollControlIntoView(curPicBox)
                ' Reuses the click handler to move the player to the newly selected entry's frame
                ' and show its drawing.
                ClickTelestration(curPicBox, e)
            Else
                ' With no entries left, the overlay is cleared, the panel repaints without a
                ' frame, and the first clip in arrClips is selected.
                ClearTelestration()
                Me.panelTelestrations.Refresh()
                ClickFrame(CType(arrClips(0), Clip).mPicBox, Nothing)
            End If

            ' Owner is taken to be the playlist form, and its selected row is the item being
            ' edited.
            Dim frmPL As frmPlayLists = Me.Owner
            Dim selectedRowIndex As Integer = frmPL.rlvwPlaylistItems.Items.IndexOf(frmPL.rlvwPlaylistItems.SelectedItems(0))

            ' Once the last overlay is gone, the row's first cell goes back to the plain number.
            ' Row index 2 gets "3", which drops the marker that Save adds.
            If mVideoClip.Overlays.Count = 0 Then
                frmPL.rlvwPlaylistItems.Items(selectedRowIndex)(0) = selectedRowIndex + 1
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fills arrTelestrations and the panel from the overlays stored on the clip, in ascending
    ''' frame order.
    ''' </summary>
    Private Sub LoadTelestrationsFromDB()

        'These are moved out of sync so reset and get them in frame order
        mVideoClip.Overlays.Reset()
        ' The SortedList orders by key, so the thumbnails come out sorted by frame.
        Dim overlays As SortedList = New SortedList()
        Dim curFrame As Integer = 0
        For Each ov As Overlay In mVideoClip.Overlays
            curFrame = ov.Frame
            ' A frame already used as a key is bumped to the next free integer, so overlays that
            ' share a frame are all kept. Frames 120, 120 and 121 get keys 120, 121 and 122. The
            ' entries still store each overlay's real Frame.
            While overlays.ContainsKey(curFrame)
                curFrame += 1
            End While
            overlays.Add(curFrame, ov)
        Next

        For Each ov As Overlay In overlays.Values

            Dim picBox As New System.Windows.Forms.PictureBox
            Dim lastPicBox As System.Windows.Forms.PictureBox = Nothing

            ' lastPicBox stays Nothing for the first thumbnail, which places it at the top of the
            ' strip.
            If arrTelestrations.Count > 0 Then
                lastPicBox = CType(arrTelestrations(arrTelestrations.Count - 1), Telestration).mPicBox
            End If

            picBox.BackColor = Color.Black
            AddHandler picBox.Click, AddressOf ClickTelestration
            AddHandler picBox.MouseClick, AddressOf Telestration_MouseClick
            picBox.Size = New Size(128, 96)
            picBox.SizeMode = PictureBoxSizeMode.Zoom
            Me.panelTelestrations.Controls.Add(picBox)
            If lastPicBox Is Nothing Then
                ' The first thumbnail sits at (12, 10). Each later one goes 10 pixels below the
                ' previous one, so the Y positions run 10, 116, 222 for 96-pixel boxes.
                picBox.Location = New System.Drawing.Point(12, 10)
            Else
                picBox.Location = New Point(12, lastPicBox.Location.Y + lastPicBox.Height + 10)
            End If

            ' Each entry gets its own drawing object, carrying the current tool settings and the
            ' overlay's stored image bytes.
            Dim aTelestration As New SYRITRA.Telestration.Telestration
            aTelestration.Color = mTelestration.Color
            aTelestration.PenWidth = mTelestration.PenWidth
            aTelestration.Flag = mTelestration.Flag
            ' GDI+ needs the source stream to stay open while a bitmap made with FromStream is in
            ' use, so the MemoryStream is not closed here.
            aTelestration.CurrentImage = Bitmap.FromStream(New IO.MemoryStream(ov.Image))


            arrTelestrations.Add(New Telestration(ov.Frame, ov.Duration, picBox, aTelestration))
            mCurTelestration = arrTelestrations.Count - 1
            ' The Tag equals the entry's index, which ClickTelestration and the delete handler
            ' depend on.
            picBox.Tag = mCurTelestration
        Next

    End Sub

    ''' <summary>
    ''' Selects the pencil. The previous label is un-bolded before curSelectedLabel is replaced.
    ''' curSelectedTool changes before ClearAllTools runs, so only the new tool keeps its border.
    ''' The flag goes to gTelestrationTool and User.config, where InitTelestration reads it back.
    ''' </summary>
    Private Sub picPencilTool_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picPencilTool.Click

        curSelectedLabel.Font = New Font(curSelectedLabel.Font, FontStyle.Regular)
        curSelectedTool = picPencilTool
        curSelectedLabel = lblPencil
        curTool = frmTelestrationTools.TelestrationTool.Pencil
        ClearAllTools()
        ClearAllLabels()
        Me.picPencilTool.BorderStyle = BorderStyle.FixedSingle
        Me.lblPencil.Font = New Font(Me.lblPencil.Font, FontStyle.Bold)
        Me.lblPencil.ForeColor = Color.Yellow
        mTelestration.Flag = SYRITRA.Telestration.DrawFlags.PEN
        gTelestrationTool = mTelestration.Flag
        InsertConfigValue("TelestrationTool", gTelestrationTool, "User.config", "")
    End Sub


    ''' <summary>
    ''' Same steps as the pencil handler, with the Line flag.
    ''' </summary>
    Private Sub picLineTool_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picLineTool.Click

        curSelectedLabel.Font = New Font(curSelectedLabel.Font, FontStyle.Regular)
        curSelectedTool = picLineTool
        curSelectedLabel = lblLine
        curTool = frmTelestrationTools.TelestrationTool.Line
        ClearAllTools()
        ClearAllLabels()
        Me.picLineTool.BorderStyle = BorderStyle.FixedSingle
        Me.lblLine.Font = New Font(Me.lblLine.Font, FontStyle.Bold)
        Me.lblLine.ForeColor = Color.Yellow
        mTelestration.Flag = SYRITRA.Telestration.DrawFlags.Line
        gTelestrationTool = mTelestration.Flag
        InsertConfigValue("TelestrationTool", gTelestrationTool, "User.config", "")
    End Sub

    ''' <summary>
    ''' Same steps as the pencil handler, with the Arrow flag.
    ''' </summary>
    Private Sub picArrowTool_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picArrowTool.Click

        curSelectedLabel.Font = New Font(curSelectedLabel.Font, FontStyle.Regular)
        curSelectedTool = picArrowTool
        curSelectedLabel = lblArrow
        curTool = frmTelestrationTools.TelestrationTool.Arrow
        ClearAllTools()
        ClearAllLabels()
        Me.picArrowTool.BorderStyle = BorderStyle.FixedSingle
        Me.lblArrow.Font = New Font(Me.lblArrow.Font, FontStyle.Bold)
        Me.lblArrow.ForeColor = Color.Yellow
        mTelestration.Flag = SYRITRA.Telestration.DrawFlags.Arrow
        gTelestrationTool = mTelestration.Flag
        InsertConfigValue("TelestrationTool", gTelestrationTool, "User.config", "")
    End Sub

    ''' <summary>
    ''' Same steps as the pencil handler, with the Ellipse flag.
    ''' </summary>
    Private Sub picEllipseTool_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picEllipseTool.Click

        curSelectedLabel.Font = New Font(curSelectedLabel.Font, FontStyle.Regular)
        curSelectedTool = picEllipseTool
        curSelectedLabel = lblEllipse
        curTool = frmTelestrationTools.TelestrationTool.Ellipse
        ClearAllTools()
        ClearAllLabels()
        Me.picEllipseTool.BorderStyle = BorderStyle.FixedSingle
        Me.lblEllipse.Font = New Font(Me.lblEllipse.Font, FontStyle.Bold)
        Me.lblEllipse.ForeColor = Color.Yellow
        mTelestration.Flag = SYRITRA.Telestration.DrawFlags.Ellipse
        gTelestrationTool = mTelestration.Flag
        InsertConfigValue("TelestrationTool", gTelestrationTool, "User.config", "")
    End Sub

    ''' <summary>
    ''' Same steps as the pencil handler, with the RECT flag.
    ''' </summary>
    Private Sub picRectangleTool_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picRectangleTool.Click

        curSelectedLabel.Font = New Font(curSelectedLabel.Font, FontStyle.Regular)
        curSelectedTool = picRectangleTool
        curSelectedLabel = lblRectangle
        curTool = frmTelestrationTools.TelestrationTool.Rectangle
        ClearAllTools()
        ClearAllLabels()
        Me.picRectangleTool.BorderStyle = BorderStyle.FixedSingle
        Me.lblRectangle.Font = New Font(Me.lblRectangle.Font, FontStyle.Bold)
        Me.lblRectangle.ForeColor = Color.Yellow
        mTelestration.Flag = SYRITRA.Telestration.DrawFlags.RECT
        gTelestrationTool = mTelestration.Flag
        InsertConfigValue("TelestrationTool", gTelestrationTool, "User.config", "")
    End Sub

    ''' <summary>
    ''' Same steps as the pencil handler, with the Spotlight flag.
    ''' </summary>
    Private Sub picSpotlightTool_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picSpotlightTool.Click

        curSelectedLabel.Font = New Font(curSelectedLabel.Font, FontStyle.Regular)
        curSelectedTool = picSpotlightTool
        curSelectedLabel = lblSpotlight
        curTool = frmTelestrationTools.TelestrationTool.Spotlight
        ClearAllTools()
        ClearAllLabels()
        Me.picSpotlightTool.BorderStyle = BorderStyle.FixedSingle
        Me.lblSpotlight.Font = New Font(Me.lblSpotlight.Font, FontStyle.Bold)
        Me.lblSpotlight.ForeColor = Color.Yellow
        mTelestration.Flag = SYRITRA.Telestration.DrawFlags.Spotlight
        gTelestrationTool = mTelestration.Flag
        InsertConfigValue("TelestrationTool", gTelestrationTool, "User.config", "")
    End Sub
    ''' <summary>
    ''' Same steps as the pencil handler, with the X flag.
    ''' </summary>
    Private Sub picXTool_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picXTool.Click
        curSelectedLabel.Font = New Font(curSelectedLabel.Font, FontStyle.Regular)
        curSelectedTool = picXTool
        curSelectedLabel = lblX
        curTool = frmTelestrationTools.TelestrationTool.X
        ClearAllTools()
        ClearAllLabels()
        Me.picXTool.BorderStyle = BorderStyle.FixedSingle
        Me.lblX.Font = New Font(Me.lblX.Font, FontStyle.Bold)
        Me.lblX.ForeColor = Color.Yellow
        mTelestration.Flag = SYRITRA.Telestration.DrawFlags.X
        gTelestrationTool = mTelestration.Flag
        InsertConfigValue("TelestrationTool", gTelestrationTool, "User.config", "")
    End Sub

    ''' <summary>
    ''' Gives the hovered tool a border. ClearAllTools removes the hover border from the other tools
    ''' but keeps the selected tool's border. If Pencil is selected and the mouse hovers Line, both
    ''' have borders until the mouse leaves Line.
    ''' </summary>
    Private Sub picPencilTool_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picPencilTool.MouseEnter
        ClearAllTools()
        Me.picPencilTool.BorderStyle = BorderStyle.FixedSingle
    End Sub

    ''' <summary>
    ''' Leaving a tool, or a drag leaving it, removes every border except the selected tool's.
    ''' Leaving the selected tool therefore keeps its border.
    ''' </summary>
    Private Sub picPencilTool_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picPencilTool.MouseLeave, picPencilTool.DragLeave
        ClearAllTools()
    End Sub

    Private Sub picLineTool_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picLineTool.MouseEnter
        ClearAllTools()
        Me.picLineTool.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub picLineTool_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picLineTool.MouseLeave, picLineTool.DragLeave
        ClearAllTools()
    End Sub

    Private Sub picArrowTool_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picArrowTool.MouseEnter
        ClearAllTools()
        Me.picArrowTool.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub picArrowTool_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picArrowTool.MouseLeave, picArrowTool.DragLeave
        ClearAllTools()
    End Sub

    Private Sub picEllipseTool_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picEllipseTool.MouseEnter
        ClearAllTools()
        Me.picEllipseTool.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub picEllipseTool_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picEllipseTool.MouseLeave, picEllipseTool.DragLeave
        ClearAllTools()
    End Sub

    Private Sub picRectangleTool_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picRectangleTool.MouseEnter
        ClearAllTools()
        Me.picRectangleTool.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub picRectangleTool_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picRectangleTool.MouseLeave, picRectangleTool.DragLeave
        ClearAllTools()
    End Sub

    Private Sub picSpotlightTool_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picSpotlightTool.MouseEnter
        ClearAllTools()
        Me.picSpotlightTool.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub picSpotlightTool_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picSpotlightTool.MouseLeave, picSpotlightTool.DragLeave
        ClearAllTools()
    End Sub
    Private Sub picXTool_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picXTool.MouseEnter
        ClearAllTools()
        Me.picXTool.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub picXTool_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picXTool.MouseLeave, picXTool.DragLeave
        ClearAllTools()
    End Sub

    ''' <summary>
    ''' The dialog opens on the current pen color. Nothing changes unless the user confirms with OK.
    ''' </summary>
    Private Sub panelColorPicker_click(ByVal sender As Object, ByVal e As EventArgs) Handles panelColorPicker.Click

        mMyColorDialog.Color = mTelestration.Color
        mMyColorDialog.FullOpen = True

        If mMyColorDialog.ShowDialog() = DialogResult.OK Then
            mTelestration.Color = mMyColorDialog.Color
            Me.panelColorPicker.BackColor = mMyColorDialog.Color
            gTelestrationColor = mTelestration.Color
            ' Color.Name is stored. For a named color this is its name, such as "Red", and for any
            ' other color it is the ARGB value in hex.
            InsertConfigValue("TelestrationColor", mTelestration.Color.Name, "User.config", "")
        End If

    End Sub

    ''' <summary>
    ''' Also runs when InitTelestration sets SelectedItem, so loading the form writes the size back
    ''' to the config.
    ''' </summary>
    Private Sub drpSize_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles drpSize.SelectedIndexChanged

        mTelestration.PenWidth = Me.drpSize.SelectedItem
        gTelestrationSize = mTelestration.PenWidth
        InsertConfigValue("TelestrationSize", mTelestration.PenWidth.ToString, "User.config", "")

    End Sub

    ''' <summary>
    ''' Draws the size list with white text. A highlighted row in the open list gets a silver
    ''' background. The edit area gets dim gray even when it shows the selected item.
    ''' </summary>
    Private Sub combo_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles drpSize.DrawItem
        ' An Index of -1 means there is no item to draw, so only the shared cleanup after the If
        ' runs.
        If e.Index <> -1 Then
            If (e.State And DrawItemState.Selected) = DrawItemState.Selected And Not ((e.State And DrawItemState.ComboBoxEdit) = DrawItemState.ComboBoxEdit) Then
                'Draw background
                e.Graphics.FillRectangle(Brushes.Silver, e.Bounds)
            Else
                'Draw background
                e.Graphics.FillRectangle(Brushes.DimGray, e.Bounds)
            End If
            'Draw foreground
            e.Graphics.DrawString(sender.Items(e.Index).ToString(), e.Font, Brushes.White, e.Bounds.Left, e.Bounds.Top)
        End If
        e.Graphics.Dispose()

    End Sub

    ''' <summary>
    ''' Applies the older look when gOldUI is set, then sets up telestration, shows the form, sets
    ''' up audio and controller icons, and catches up on player initialization.
    ''' </summary>
    Private Sub frmTrimVideo_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        If gOldUI = True Then
            Me.BackColor = SystemColors.ControlLight
            SetOldUIChildren(Me.Controls)
            oVideoTrimTrackBar.BackColor = SystemColors.ControlLight
            Panel1.BorderStyle = BorderStyle.FixedSingle

            Dim ctl As Control
            ' Only the form's direct children are checked. The type test needs the exact Button
            ' type, so types derived from Button are skipped.
            For Each ctl In Controls
                If ctl.GetType.Equals(GetType(Button)) Then
                    CType(ctl, Button).FlatStyle = FlatStyle.Standard
                End If
            Next

            ' Each designer image is disposed before it is replaced by an embedded resource named
            ' "CalmeTia." plus the file name.
            btnGoToMarkIn.Image.Dispose()
            btnGoToMarkIn.Image = System.Drawing.Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.btnGoToMarkIn.gif"))
            btnGoToMarkOut.Image.Dispose()
            btnGoToMarkOut.Image = System.Drawing.Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.btnGoToMarkOut.gif"))

            btnNextFrame.Image.Dispose()
            btnNextFrame.Image = System.Drawing.Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.btnNextFrame.gif"))
            btnPause.Image.Dispose()
            btnPause.Image = System.Drawing.Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.btnPause.gif"))
            btnPlay.Image.Dispose()
            btnPlay.Image = System.Drawing.Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.btnPlay.gif"))
            btnPrevFrame.Image.Dispose()
            btnPrevFrame.Image = System.Drawing.Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.btnPrevFrame.gif"))
            btnAddTrailer.Image.Dispose()
            btnAddTrailer.Image = System.Drawing.Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.btnAddTrailer.gif"))
            btnAddLeader.Image.Dispose()
            btnAddLeader.Image = System.Drawing.Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.btnAddLeader.gif"))

            btnPrevMediaItem.Image.Dispose()
            btnPrevMediaItem.Image = System.Drawing.Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.UpArrow.png"))
            btnNextMediaItem.Image.Dispose()
            btnNextMediaItem.Image = System.Drawing.Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.DownArrow.png"))

        End If



        Me.InitTelestration()


        Me.Show()
        KeyPreview = True

        ' A muted setting turns audio off. Otherwise the saved volume is applied.
        If gVideoVolumeMuted Then
            CalroMex.AudioEnabled = False
        Else
            CalroMex.Volume = gVideoVolume
        End If

        ' When any of the three controllers is present, the mark and OK buttons get controller
        ' images. The "White" variants are used outside the old UI.
        If gXBOX360Present Or gShuttlePROv2Present Or gShuttleXpressPresent Then
            btnSetMarkIn.Image.Dispose()

            If gOldUI Then
                btnSetMarkIn.Image = Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.btnSetMarkInXbox.png"))
            Else
                btnSetMarkIn.Image = Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.btnSetMarkInXboxWhite.png"))
            End If

            btnSetMarkOut.Image.Dispose()
            If gOldUI Then
                btnSetMarkOut.Image = Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.btnSetMarkOutXbox.png"))
            Else
                btnSetMarkOut.Image = Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.btnSetMarkOutXboxWhite.png"))
            End If

            If gOldUI Then
                btnOK.Image = Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.btnOKXbox.png"))
            Else
                btnOK.Image = Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.btnOKXboxWhite.png"))
            End If
            btnOK.Text = ""

            btnAddClip.Image = Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.XBoxButtonY.png"))
            btnAddClip.TextAlign = ContentAlignment.MiddleLeft
            btnAddClip.ImageAlign = ContentAlignment.MiddleRight

            ' Appends the controller key to each media-navigation tooltip.
            ToolTip1.SetToolTip(btnNextMediaItem, ToolTip1.GetToolTip(btnNextMediaItem) & " - Xbox: Down")
            ToolTip1.SetToolTip(btnPrevMediaItem, ToolTip1.GetToolTip(btnPrevMediaItem) & " - Xbox: Up")

        ElseIf gOldUI Then

            btnSetMarkIn.Image.Dispose()
            btnSetMarkIn.Image = Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.btnSetMarkIn.gif"))
            btnSetMarkOut.Image.Dispose()
            btnSetMarkOut.Image = Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.btnSetMarkOut.gif"))

        End If

        ' When mPlayerInitiliazed is already True, the initialization handler is called directly
        ' with Nothing arguments, so that handler must not depend on sender or e.
        If mPlayerInitiliazed = True Then
            Call CalroMex_Initialized(Nothing, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Removes the border from every tool in arrPicTools except curSelectedTool. Both selection and
    ''' hover rely on this exception.
    ''' </summary>
    Private Sub ClearAllTools()
        Dim p As PictureBox

        For Each p In arrPicTools
            If Not p.Equals(curSelectedTool) Then
                p.BorderStyle = BorderStyle.None
            End If
        Next

    End Sub

    ''' <summary>
    ''' Mirrors ClearAllTools for the tool labels: every label goes back to regular white text.
    ''' </summary>
    Private Sub ClearAllLabels()
        lblPencil.Font = New Font(lblPencil.Font, FontStyle.Regular)
        lblPencil.ForeColor = Color.White
        lblArrow.Font = New Font(lblArrow.Font, FontStyle.Regular)
        lblArrow.ForeColor = Color.White
        lblLine.Font = New Font(lblLine.Font, FontStyle.Regular)
        lblLine.ForeColor = Color.White
        lblEllipse.Font = New Font(lblEllipse.Font, FontStyle.Regular)
        lblEllipse.ForeColor = Color.White
        lblRectangle.Font = New Font(lblRectangle.Font, FontStyle.Regular)
        lblRectangle.ForeColor = Color.White
        lblX.Font = New Font(lblX.Font, FontStyle.Regular)
        lblX.ForeColor = Color.White
        lblSpotlight.Font = New Font(lblSpotlight.Font, FontStyle.Regular)
        lblSpotlight.ForeColor = Color.White
    End Sub

    ''' <summary>
    ''' The player overlay is detached with a zero rectangle and null handle, the drawing is
    ''' cleared, and Refresh repaints the frame without it.
    ''' </summary>
    Private Sub ClearTelestration()
        CalroMex.SetOverlay(0, 0, 0, 0, IntPtr.Zero)
        mTelestration.Clear()
        CalroMex.Refresh()
    End Sub

    ''' <summary>
    ''' Hands the drawing to the player as its overlay. Scan0 is valid only while the bits are
    ''' locked, so SetOverlay runs before UnlockBits.
    ''' </summary>
    Private Sub ShowTelestration()
        Dim oImage As Bitmap = mTelestration.CurrentImage
        ' LockBits with Format32bppArgb gives 4 bytes per pixel whatever the bitmap's stored
        ' format, which is why 32 is passed below. A 640-pixel-wide image has a stride of 2560.
        Dim data As Imaging.BitmapData = oImage.LockBits(New Rectangle(0, 0, oImage.Width, oImage.Height), Imaging.ImageLockMode.ReadOnly, Imaging.PixelFormat.Format32bppArgb)
        CalroMex.SetOverlay(data.Width, data.Height, data.Stride, 32, data.Scan0)
        oImage.UnlockBits(data)
    End Sub

    ''' <summary>
    ''' Selects a telestration thumbnail, whose Tag holds its index in arrTelestrations: the
    ''' player goes to its frame and shows a copy of its drawing, so new strokes change the
    ''' saved one only through Update.
    ''' </summary>
    Private Sub ClickTelestration(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' The delete handler also calls this method directly, so sender must always be a
            ' telestration thumbnail.
            If CalroMex.PlayRate > 0 Then btnPause_Click(sender, e)

            Dim pB As PictureBox = CType(sender, PictureBox)
            ' Tag holds the entry's index, which the loading, saving and deleting code keeps in
            ' step.
            mCurTelestration = CShort(pB.Tag)
            Dim oTelestration As Telestration = arrTelestrations(mCurTelestration)
            panelTelestrations.ScrollControlIntoView(pB)
            ' Refreshing the panel runs panelTelestrations_Paint, which moves the blue frame to
            ' this thumbnail.
            panelTelestrations.Refresh()

            CalroMex.Position = oTelestration.mFrame
            updatePositionLabel()
            mTelestration.CurrentImage = New Bitmap(oTelestration.mTelestration.CurrentImage)
            ShowTelestration()
            txtDurationTelestration.Text = oTelestration.mDuration
            ' Update works on mCurTelestration, so it is enabled only once an entry has been
            ' selected or saved.
            btnUpdateTelestration.Enabled = True

            ' The track bar counts from the mark-in. Frame 1500 with mInitMarkIn at 1200 gives
            ' 300. A value outside the bar's range throws, and the Catch ends the handler.
            oVideoTrimTrackBar.TrackBar1.Value = CalroMex.Position - mInitMarkIn
            enableDisableSetMarkBtns()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Telestration_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' A right-click opens the context menu at the click point, in the thumbnail's own
        ' coordinates. Any other button hides the menu.
        If e.Button = MouseButtons.Right Then
            Dim tPicBox As PictureBox = CType(sender, PictureBox)
            If Not tPicBox Is Nothing Then
                Me.cMnuTelestration.Show(tPicBox, New Drawing.Point(e.X, e.Y))
            Else
                Me.cMnuTelestration.Hide()
            End If
            Exit Sub
        End If
        Me.cMnuTelestration.Hide()
    End Sub

    Private Sub panelTelestrations_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles panelTelestrations.Paint
        Try
            ' As for the clips, a 5-pixel frame surrounds the selected telestration. An index of
            ' -1 leaves the panel without a frame.
            Dim oGraphics As Graphics = panelTelestrations.CreateGraphics
            oGraphics.Clear(panelTelestrations.BackColor)
            If mCurTelestration >= 0 Then
                Dim oPicBox As PictureBox = CType(arrTelestrations.Item(mCurTelestration), Telestration).mPicBox
                Using framePen As New Pen(Color.RoyalBlue, 5)
                    ' The 5-pixel pen is centered on the rectangle's edge, so it surrounds the
                    ' thumbnail. A box at (12, 10) sized 128 by 96 gets a rectangle at (9, 7)
                    ' sized 133 by 101.
                    oGraphics.DrawRectangle(framePen, New Rectangle(oPicBox.Location.X - 3, oPicBox.Location.Y - 3, oPicBox.Width + 5, oPicBox.Height + 5))
                End Using
            End If
            oGraphics.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Clears only the drawing in progress and the overlay on the player. Saved overlays and
    ''' thumbnails are not touched.
    ''' </summary>
    Private Sub btnClearTelestration_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClearTelestration.Click
        ClearTelestration()
    End Sub

    ''' <summary>
    ''' The drawing as PNG bytes, which keep its transparency; LoadTelestrationsFromDB reads
    ''' them back with Bitmap.FromStream.
    ''' </summary>
    Private Function TelestrationImage() As Byte()
        Dim oStream As New IO.MemoryStream
        mTelestration.CurrentImage.Save(oStream, Imaging.ImageFormat.Png)
        Return oStream.ToArray()
    End Function

    ''' <summary>
    ''' Saves the drawing as a new overlay of the clip at the player's position, for the
    ''' duration in the field. Overlays.Add writes it to the database. Its thumbnail and entry
    ''' are added below the others as LoadTelestrationsFromDB lays them out.
    ''' </summary>
    Private Sub btnSaveTelestration_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveTelestration.Click
        Try
            If CalroMex.PlayRate > 0 Then btnPause_Click(sender, e)

            Dim image As Byte() = TelestrationImage()
            ' The overlay is tied to the player's current frame. If the duration text is not a
            ' number, CInt throws, and the Catch reports the error.
            Dim ov As New Overlay(0, CalroMex.Position, CInt(txtDurationTelestration.Text), image, mVideoClip.MediaItemID)
            mVideoClip.Overlays.Add(ov)

            Dim picBox As New System.Windows.Forms.PictureBox
            picBox.BackColor = Color.Black
            AddHandler picBox.Click, AddressOf ClickTelestration
            AddHandler picBox.MouseClick, AddressOf Telestration_MouseClick
            picBox.Size = New Size(128, 96)
            picBox.SizeMode = PictureBoxSizeMode.Zoom
            Me.panelTelestrations.Controls.Add(picBox)
            ' Uses the same layout as LoadTelestrationsFromDB: the first box at Y = 10, and each
            ' later one 106 pixels below the previous.
            If arrTelestrations.Count = 0 Then
                picBox.Location = New System.Drawing.Point(12, 10)
            Else
                Dim lastPicBox As PictureBox = CType(arrTelestrations(arrTelestrations.Count - 1), Telestration).mPicBox
                picBox.Location = New Point(12, lastPicBox.Location.Y + lastPicBox.Height + 10)
            End If
            ' The player shows the drawing, so the captured frame is the thumbnail with it.
            Dim oBitmap As Image = CalroMex.CurrentFrame
            ' The thumbnail is one fifth of the frame in each direction. A 640 by 480 frame gives
            ' 128 by 96, the size of the PictureBox. The Double results are converted to Integer
            ' for the call.
            picBox.Image = oBitmap.GetThumbnailImage(oBitmap.Width / 5, oBitmap.Height / 5, Nothing, IntPtr.Zero)
            oBitmap.Dispose()

            Dim aTelestration As New SYRITRA.Telestration.Telestration
            aTelestration.Color = mTelestration.Color
            aTelestration.PenWidth = mTelestration.PenWidth
            aTelestration.Flag = mTelestration.Flag
            ' The entry keeps a bitmap decoded from the saved bytes, not mTelestration's own
            ' image, so later strokes do not alter the saved drawing.
            aTelestration.CurrentImage = Bitmap.FromStream(New IO.MemoryStream(image))

            arrTelestrations.Add(New Telestration(ov.Frame, ov.Duration, picBox, aTelestration))
            mCurTelestration = arrTelestrations.Count - 1
            picBox.Tag = mCurTelestration
            Me.panelTelestrations.ScrollControlIntoView(picBox)
            Me.panelTelestrations.Refresh()
            btnUpdateTelestration.Enabled = True

            ' The reverse of mnuDelTelestration: the owner's row of an item with overlays is marked
            ' with " *" after its number, as the playlist lists it.
            Dim frmPL As frmPlayLists = TryCast(Me.Owner, frmPlayLists)
            ' A count of 1 means this is the clip's first overlay, which is when the marker first
            ' appears.
            If frmPL IsNot Nothing AndAlso mVideoClip.Overlays.Count = 1 Then
                Dim selectedRowIndex As Integer = frmPL.rlvwPlaylistItems.Items.IndexOf(frmPL.rlvwPlaylistItems.SelectedItems(0))
                frmPL.rlvwPlaylistItems.Items(selectedRowIndex)(0) = (selectedRowIndex + 1) & " *"
            End If
        Catch ex As Exception
            Telerik.WinControls.RadMessageBox.Show("Error saving telestration." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites the selected telestration's overlay with the drawing and the duration in the
    ''' field. The overlay is found by its frame, as mnuDelTelestration finds it.
    ''' </summary>
    Private Sub btnUpdateTelestration_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUpdateTelestration.Click
        Try
            ' Uses the entry selected by ClickTelestration or the last Save.
            Dim oTelestration As Telestration = arrTelestrations(mCurTelestration)
            Dim image As Byte() = TelestrationImage()
            Dim duration As Integer = CInt(txtDurationTelestration.Text)

            mVideoClip.Overlays.Reset()
            For Each ov As Overlay In mVideoClip.Overlays
                ' Only the first overlay at that frame is rewritten, just as Delete removes only
                ' the first match.
                If ov.Frame = oTelestration.mFrame Then
                    ov.Duration = duration
                    ov.Image = image
                    Exit For
                End If
            Next

            oTelestration.mDuration = duration
            ' The entry's drawing is replaced by a fresh decode of the same bytes, so it stays
            ' separate from mTelestration's bitmap.
            oTelestration.mTelestration.CurrentImage = Bitmap.FromStream(New IO.MemoryStream(image))
            ' The thumbnail is recaptured from the frame the player shows now, with the drawing on
            ' it.
            Dim oBitmap As Image = CalroMex.CurrentFrame
            oTelestration.mPicBox.Image = oBitmap.GetThumbnailImage(oBitmap.Width / 5, oBitmap.Height / 5, Nothing, IntPtr.Zero)
            oBitmap.Dispose()
        Catch ex As Exception
            Telerik.WinControls.RadMessageBox.Show("Error updating telestration." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Drawing on the player goes into mTelestration while the telestration tools are enabled,
    ''' which ClickFrame allows for the first clip only.
    ''' </summary>
    Private Sub CalroMex_MouseButtonDown(ByVal sender As Object, ByVal e As AxCalroMex._ICalroMexAxEvents_MouseButtonDownEvent) Handles CalroMex.MouseButtonDown
        If Not SyritraGroupBox1.Enabled Then Exit Sub
        ' Starts a stroke with the selected tool. mkflags carries the mouse and key state, and
        ' width and height give the player's size for the coordinates.
        mTelestration.MouseButtonDown(CInt(e.mkflags), e.x, e.y, e.width, e.height)
    End Sub

    Private Sub CalroMex_MouseButtonUp(ByVal sender As Object, ByVal e As AxCalroMex._ICalroMexAxEvents_MouseButtonUpEvent) Handles CalroMex.MouseButtonUp
        If Not SyritraGroupBox1.Enabled Then Exit Sub
        mTelestration.MouseButtonUp(CInt(e.mkflags), e.x, e.y, e.width, e.height)
        ' After the button is released, the finished shape is handed to the player so it stays on
        ' screen.
        ShowTelestration()
    End Sub

    Private Sub CalroMex_MouseMoveEvent(ByVal sender As Object, ByVal e As AxCalroMex._ICalroMexAxEvents_MouseMoveEvent) Handles CalroMex.MouseMoveEvent
        ' Only a left-button drag draws.
        If Not SyritraGroupBox1.Enabled OrElse e.mkflags <> Global.CalroMex.MouseKeys.MK_LBUTTON Then Exit Sub
        ' The test is an exact match against the left-button flag, so a left drag with Shift or
        ' Ctrl held does not draw. Each move hands the overlay to the player again, so the shape
        ' being drawn is shown live.
        mTelestration.MouseMove(CInt(e.mkflags), e.x, e.y, e.width, e.height)
        ShowTelestration()
    End Sub
End Class
