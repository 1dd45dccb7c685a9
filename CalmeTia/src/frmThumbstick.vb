''' <summary>
''' Turns mouse input into a floating thumbstick pad with buttons. Dragging over PictureBox1 clamps
''' the pointer to a 60-pixel square, redraws the stick image at that offset and raises touchMove.
''' Leaving the area or releasing the mouse returns the stick to its rest point and raises touchUp.
''' The picX, picY, picA and picB boxes raise their button events on mouse release. btnPause
''' alternates between raising pauseVideo and playVideo. mCurLoc is the state shared by the mouse
''' handlers and the stick's Paint handler, so each change is followed by Invalidate and Update to
''' repaint at once.
''' </summary>
Public Class frmThumbstick
    Friend Event touchDown(ByVal location As SizeF)
    Friend Event touchUp(ByVal location As SizeF)
    Friend Event touchMove(ByVal location As SizeF)

    Friend Event btnXUp()
    Friend Event btnYUp()
    Friend Event btnAUp()
    Friend Event btnBUp()

    ''' <summary>
    ''' True once a pause has been requested. btnPause_Click reads it to choose the next event and
    ''' caption, so setting it from outside changes what the next click raises.
    ''' </summary>
    Friend bPauseMode As Boolean = False
    Friend Event pauseVideo()
    Friend Event playVideo()

    ''' <summary>
    ''' Top-left corner where the stick image is drawn inside PictureBox1. (30,33) is the rest
    ''' position restored on release, on leave and when visibility changes, and it is also the value
    ''' sent with touchUp.
    ''' </summary>
    Private mCurLoc As Point = New Point(30, 33)
    Private mThumbImage As Image = Drawing.Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("CalmeTia.thumbstick.png"))
    Private mXImage As Image = Drawing.Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("CalmeTia.ExitFullScreenWhite.png"))
    Private mBImage As Image = Drawing.Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("CalmeTia.Tag.png"))
    Private mRightArrowImage As Image = Drawing.Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("CalmeTia.RightArrowWhite.png"))
    Private mLeftArrowImage As Image = Drawing.Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("CalmeTia.LeftArrowWhite.png"))

    Private Sub frmThumbstick_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp

    End Sub

    Private Sub frmThumbstick_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Width = 150
        Me.Height = 350
        Me.KeyPreview = True
    End Sub

    Private Sub picX_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles picX.Paint
        e.Graphics.DrawImage(mXImage, 15, 14, 25, 25)
    End Sub
    Private Sub picB_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles picB.Paint
        e.Graphics.DrawImage(mBImage, 11, 9, 33, 33)
    End Sub
    Private Sub picY_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles picY.Paint
        ' The right arrow is drawn only when the controller position is Left; any other position
        ' gets the left arrow.
        If gTabletModeControllerPosition = eTabletModeControllerPositions.Left Then
            e.Graphics.DrawImage(mRightArrowImage, 12, 10, 33, 33)
        Else
            e.Graphics.DrawImage(mLeftArrowImage, 12, 10, 33, 33)
        End If
    End Sub

    Private Sub PictureBox1_MouseEnter(sender As System.Object, e As System.EventArgs) Handles PictureBox1.MouseEnter
        ' Entering the stick area moves the pointer to form point (75,207), the same point MouseUp
        ' returns it to, so each drag starts from one fixed place.
        Cursor.Position = Me.PointToScreen(New Point(75, 207))
    End Sub
    Private Sub frmThumbstick_MouseLeave(sender As System.Object, e As System.EventArgs) Handles PictureBox1.MouseLeave
        mCurLoc = New Point(30, 33)
        PictureBox1.Invalidate()
        PictureBox1.Update()
        RaiseEvent touchUp(New SizeF(mCurLoc.X, mCurLoc.Y))
    End Sub
    Private Sub frmThumbstick_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        Dim lMouseLimit1 As Short = 45
        Dim lMouseLimit2 As Short = 105
        Dim lMouseLimit3 As Short = 45
        Dim lMouseLimit4 As Short = 105

        ' Clamps the pointer to 45..105 on each axis, then shifts by 45 so the offset runs 0..60.
        ' For example, a pointer at (120,70) becomes (105,70) and then (60,25), which is both the
        ' drawing position and the touchMove value.
        mCurLoc = e.Location
        If e.Location.X < lMouseLimit1 Then mCurLoc.X = lMouseLimit1
        If e.Location.X > lMouseLimit2 Then mCurLoc.X = lMouseLimit2
        If e.Location.Y < lMouseLimit3 Then mCurLoc.Y = lMouseLimit3
        If e.Location.Y > lMouseLimit4 Then mCurLoc.Y = lMouseLimit4

        mCurLoc.X -= 45
        mCurLoc.Y -= 45

        PictureBox1.Invalidate()
        ' Update repaints immediately instead of waiting for a queued paint, so the stick keeps up
        ' with the pointer during a drag.
        PictureBox1.Update()
        RaiseEvent touchMove(New SizeF(mCurLoc.X, mCurLoc.Y))
    End Sub
    Private Sub frmThumbstick_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        ' Moves the pointer back to the stick area's starting point so the next drag begins from
        ' the same place.
        Cursor.Position = Me.PointToScreen(New Point(75, 207))
        mCurLoc = New Point(30, 33)
        PictureBox1.Invalidate()
        PictureBox1.Update()
        RaiseEvent touchUp(New SizeF(mCurLoc.X, mCurLoc.Y))
    End Sub

    Private Sub frmThumbstick_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        e.Graphics.DrawImage(mThumbImage, mCurLoc)
    End Sub

    Private Sub frmThumbstick_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Resets the stick so the form reappears with it at rest rather than where the last drag
        ' left it.
        mCurLoc = New Point(30, 33)
        Me.Invalidate()
        Me.Update()
    End Sub

    Private Sub picX_MouseUp(sender As Object, e As MouseEventArgs) Handles picX.MouseUp
        RaiseEvent btnXUp()
    End Sub

    Private Sub picY_MouseUp(sender As Object, e As MouseEventArgs) Handles picY.MouseUp
        RaiseEvent btnYUp()
    End Sub

    Private Sub picA_MouseUp(sender As Object, e As MouseEventArgs) Handles picA.MouseUp
        RaiseEvent btnAUp()
    End Sub

    Private Sub picB_MouseUp(sender As Object, e As MouseEventArgs) Handles picB.MouseUp
        ' When tagging is disabled the click does nothing and btnBUp is not raised.
        If gDisableTagging Then
        Else
            ' Moves the pointer one pixel past picB's right edge, level with its top. The point is
            ' converted from form coordinates to screen coordinates.
            Cursor.Position = Me.PointToScreen(New Point(picB.Location.X + picB.Size.Width + 1, picB.Location.Y))
            ' Any failure while showing the keyboard is swallowed, so btnBUp is still raised.
            Try
                If GetKeyboardType() = 1 Then ShowVirtualKeyboard()
            Catch ex As Exception

            End Try
            RaiseEvent btnBUp()
        End If
    End Sub

    Private Sub btnPause_Click(sender As System.Object, e As System.EventArgs) Handles btnPause.Click
        ' Each click flips bPauseMode and sets the caption to the action the next click will
        ' perform.
        If Not bPauseMode Then
            btnPause.Text = "Play"
            bPauseMode = True
            RaiseEvent pauseVideo()
        Else
            btnPause.Text = "Pause"
            bPauseMode = False
            RaiseEvent playVideo()
        End If
    End Sub
End Class
