' Shows one camera source as a thumbnail with a caption, a star picture box laid over the
' thumbnail's top-right corner, and a popup menu. Selection lives in _isSelected. The star click,
' the menu's remove/add item and a bare Enter key all flip it through ToggleCameraAngleSelection,
' which refreshes the star image and menu text and raises StarClicked. The IsSelected setter
' refreshes the same visuals but raises no event. Clicking the thumbnail or the menu's play item
' raises PlayClicked with the bound CameraSource, which stays Nothing until Init or the property
' sets it.
Namespace UserControls
Public Class CameraSourceControl
    ''' <summary>
    ''' Both images are loaded once per control; the star shows PlayOn while selected and PlayOff
    ''' otherwise.
    ''' </summary>
    Private ReadOnly PlayOff As Image = Helpers.GetImageResource("play_off.png")
    Private ReadOnly PlayOn As Image = Helpers.GetImageResource("play_on.png")
    Friend Event PlayClicked As EventHandler(Of Models.CameraSource)
    ''' <summary>
    ''' The argument is the selection state after the toggle, not the one before it.
    ''' </summary>
    Friend Event StarClicked As EventHandler(Of Boolean)
    ''' <summary>
    ''' The back colour restored when the highlight is cleared; it is captured by the thumbnail
    ''' layout handler, not set here.
    ''' </summary>
    Private defaultHighlightColor As Color
    Dim helperTip As New System.Windows.Forms.ToolTip
    ''' <summary>
    ''' These two texts are applied in the setter, in Init and in the toggle, so the menu item
    ''' always names the action opposite to the current state.
    ''' </summary>
    Private Const CameraAngleSelectedMenuText = "Remove From My Camera Angles"
    Private Const CameraAngleNotSelectedMenuText = "Add To My Camera Angles"

    Private isFocused As Boolean = False

    Private _isSelected As Boolean
    Private _highlighted As Boolean
 
    Friend Property CameraSource() As Models.CameraSource

    Public Property IsSelected As Boolean
        Get
            Return _isSelected
        End Get
        Set(value As Boolean)
            _isSelected = value
            ' This setter updates the star image and the menu text.
            SetStarImage()
            mnuVidPopupRemove.Text = If(_isSelected, CameraAngleSelectedMenuText, CameraAngleNotSelectedMenuText)
        End Set
    End Property

    ''' <summary>
    ''' HighlightColor is read only when this is set, so changing HighlightColor later has no effect
    ''' until Highlighted is assigned again.
    ''' </summary>
    Public Property Highlighted As Boolean
        Get
            Return _highlighted
        End Get
        Set(value As Boolean)
            _highlighted = value
            If _highlighted Then
                pbxCameraThumbnail.BackColor = HighlightColor
            Else
                pbxCameraThumbnail.BackColor = defaultHighlightColor
            End If
        End Set
    End Property

    Public Property HighlightColor As Color 

    ''' <summary>
    ''' Writes the backing fields directly rather than through the properties, so it sets the star
    ''' image and menu text itself and raises no event.
    ''' </summary>
    Friend Sub Init(cameraSource As Models.CameraSource, isSelected As Boolean)
        Me.CameraSource = cameraSource
        _isSelected = isSelected
        _highlighted = False
        Me.pbxCameraThumbnail.Image = Me.CameraSource.CameraSourceImage
        Me.pbxSelectionStar.Image = If(isSelected, PlayOn, PlayOff)
        Me.rlblDescription.Text = Me.CameraSource.CameraSourceName
        mnuVidPopupRemove.Text = If(isSelected, CameraAngleSelectedMenuText, CameraAngleNotSelectedMenuText)
    End Sub

    Private Sub pbxCameraThumbnail_Layout(sender As Object, e As LayoutEventArgs) Handles pbxCameraThumbnail.Layout
        ' Runs on every thumbnail layout, re-reading the current back colour as the un-highlighted
        ' colour while not highlighted.
        If Not _highlighted Then defaultHighlightColor = pbxCameraThumbnail.BackColor
        ' Re-parenting and repositioning on every layout keeps the star anchored to the
        ' thumbnail's current width after a resize.
        SetThumbnailStar(pbxCameraThumbnail, pbxSelectionStar)
    End Sub

    Private Sub SetThumbnailStar(ByVal thumbnailPictureBox As PictureBox, ByVal starPictureBox As PictureBox)
        starPictureBox.Parent = thumbnailPictureBox
        ' The location is relative to the thumbnail because the star is its child; for a 120-wide
        ' thumbnail and a 24-wide star, X = 120 - 24 - 6 = 90 and Y = 6, a 6-pixel inset from the
        ' top-right corner.
        starPictureBox.Location = New Point With {
             .X = thumbnailPictureBox.Width - starPictureBox.Width - 6,
             .Y = 6
        }
        ' Transparency reveals the thumbnail beneath only because the thumbnail is now the star's
        ' parent.
        starPictureBox.BackColor = Color.Transparent
    End Sub

    Private Sub Star_Click(sender As Object, e As EventArgs) Handles pbxSelectionStar.Click
        ToggleCameraAngleSelection()
    End Sub
    Private Sub ToggleCameraAngleSelection()
        ' The state is flipped first so the image, the menu text and the raised event all see the
        ' new value.
        _isSelected = Not _isSelected
        SetStarImage()
        mnuVidPopupRemove.Text = If(_isSelected, CameraAngleSelectedMenuText, CameraAngleNotSelectedMenuText)
        RaiseEvent StarClicked(Me, _isSelected)
    End Sub


    Private Sub SetStarImage()
        If _isSelected Then
            pbxSelectionStar.Image = PlayOn
        Else
            pbxSelectionStar.Image = PlayOff
        End If
    End Sub


    Private Sub lblMenuPopup_MouseDown(sender As Object, e As MouseEventArgs) Handles pbxMenuPopup.MouseDown
        ' A negative y offset equal to the menu height puts the menu's bottom edge at the top of
        ' the picture box, so it opens upward.
        mnuVidPopup.Show(pbxMenuPopup, 0, -mnuVidPopup.Height)
    End Sub

    Private Sub mnuVidPopupPlay_Click(sender As Object, e As EventArgs) Handles mnuVidPopupPlay.Click
        RaiseEvent PlayClicked(Me, CameraSource)
    End Sub
    Private Sub pbxCameraThumbnail_Click(sender As Object, e As EventArgs) Handles pbxCameraThumbnail.Click
        RaiseEvent PlayClicked(Me, CameraSource)
    End Sub

    Private Sub Star_MouseEnter(sender As Object, e As EventArgs) Handles pbxSelectionStar.MouseEnter
        ' Hover switches to StretchImage so the star fills its box; MouseLeave puts back Zoom.
        pbxSelectionStar.SizeMode = PictureBoxSizeMode.StretchImage
        pbxSelectionStar.Cursor = Cursors.Hand

        ' The tip is chosen on every hover so it matches the state at that moment.
        If IsSelected = True Then
            helperTip.SetToolTip(Me.pbxSelectionStar, "Remove this camera angle.")
        Else
            helperTip.SetToolTip(Me.pbxSelectionStar, "Add this camera angle.")
        End If
    End Sub

    Private Sub Star_MouseLeave(sender As Object, e As EventArgs) Handles pbxSelectionStar.MouseLeave
        pbxSelectionStar.SizeMode = PictureBoxSizeMode.Zoom
        pbxSelectionStar.Cursor = Cursors.Default
    End Sub

    Private Sub mnuVidPopupRemove_Click(sender As Object, e As EventArgs) Handles mnuVidPopupRemove.Click
        ToggleCameraAngleSelection()
    End Sub


    Protected Overrides Sub OnGotFocus(e As EventArgs)
        MyBase.OnGotFocus(e)
        ' OnPaint reads this flag to decide whether to draw the focus rectangle.
        isFocused = True
        Me.Invalidate() ' Trigger repaint to draw focus rectangle
    End Sub

    Protected Overrides Sub OnLostFocus(e As EventArgs)
        MyBase.OnLostFocus(e)
        isFocused = False
        Me.Invalidate() ' Trigger repaint to remove focus rectangle
    End Sub


    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        If isFocused Then
            Using dottedPen As New Pen(Color.White, 0.5F)
            dottedPen.DashStyle = Drawing2D.DashStyle.Dot
            ' Subtracting 1 keeps the right and bottom edges inside the client area, where
            ' DrawRectangle would otherwise clip them.
            Dim focusRect As New Rectangle(0, 0, Width - 1, Height - 1)
            e.Graphics.DrawRectangle(dottedPen, focusRect)
            End Using
        End If
    End Sub
    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        ' Only a bare Enter toggles; Enter with Shift, Ctrl or Alt held is ignored.
        If e.Modifiers = Keys.None AndAlso e.KeyCode = Keys.Enter Then
            ToggleCameraAngleSelection()
        End If
    End Sub

End Class
End Namespace
