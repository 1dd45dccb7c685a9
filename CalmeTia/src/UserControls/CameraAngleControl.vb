' A WinForms user control showing one game camera: an abbreviated name label with the full name as
' a tooltip, plus pin and star toggle icons. Property setters keep the icons and background colour
' in step with their backing fields. Clicking pin or star flips its state and raises an event with
' the new value; clicking the name raises PlayClip. Load sizes the control to its parent, so it
' needs a parent by then.
Imports CalmeTia.Models

Namespace UserControls
Public Class CameraAngleControl

    Private ReadOnly BackGroundColor As Color = Color.FromArgb(54, 65, 78)
    Private ReadOnly PlayingBackGroundColor As Color = Color.FromArgb(5, 118, 185)
    Private ReadOnly PinOff As Image = Helpers.GetImageResource("PinHollow.png")
    Private ReadOnly PinOn As Image = Helpers.GetImageResource("Pin.png")
    Private ReadOnly StarOff As Image = Helpers.GetImageResource("StarHollow.png")
    Private ReadOnly StarOn As Image = Helpers.GetImageResource("StarFull.png")

    Public Event PinClicked As EventHandler(Of CameraClickedEventArgs)
    Public Event StarClicked As EventHandler(Of CameraClickedEventArgs)
    Public Event PlayClip As EventHandler

    ''' <summary>
    ''' Lays the icons out from the right edge. Example: a parent width of 300 with 20-pixel icons
    ''' gives star left 300-20-6=274, pin left 274-20-2=252, and a label width of 251.
    ''' </summary>
    Private Sub CameraAngleControl_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Width = Me.Parent.Width
        pbxStar.Image = StarOff
        pbxStar.Left = Me.Width - pbxPin.Width - 6
        pbxPin.Image = PinOff
        pbxPin.Left = pbxStar.Left - pbxPin.Width - 2
        lblCameraName.Width = pbxPin.Left - 1
    End Sub

    Private _isPinned As Boolean

    Public Property IsPinned As Boolean
        Get
            Return _isPinned
        End Get
        Set(value As Boolean)
            _isPinned = value
            ' Setting this from code updates the icon but raises no event; only a click raises
            ' PinClicked.
            pbxPin.Image = If(_isPinned, PinOn, PinOff)
        End Set
    End Property

    Private _isFavorited As Boolean

    Public Property IsFavorited As Boolean
        Get
            Return _isFavorited
        End Get
        Set(value As Boolean)
            _isFavorited = value
            pbxStar.Image = If(_isFavorited, StarOn, StarOff)
        End Set
    End Property

    Private _gameCamera As GameCamera

    Public Property GameCamera As GameCamera
        Get
            Return _gameCamera
        End Get
        Set(value As GameCamera)
            _gameCamera = value
            SetupGameCamera()
        End Set
    End Property

    Private _isPlaying As Boolean

    Public Property IsPlaying As Boolean
        Get
            Return _isPlaying
        End Get
        Set(value As Boolean)
            _isPlaying = value
            If _isPlaying Then
                BackColor = PlayingBackGroundColor
            Else
                BackColor = BackGroundColor
            End If
        End Set
    End Property

    Private Sub SetupGameCamera()
        ' If the camera or its source is Nothing, the null-conditional operators leave the label
        ' text and tooltip as Nothing.
        lblCameraName.Text = _gameCamera?.CameraSource?.NameAbbreviated
        tipCameraLongName.SetToolTip(lblCameraName, _gameCamera?.CameraSource?.CameraName)
    End Sub

    Private Sub pbxStar_Click(sender As Object, e As EventArgs) Handles pbxStar.Click
        ' The event carries the state after the toggle.
        Me.IsFavorited = Not Me.IsFavorited
        RaiseEvent StarClicked(Me, New CameraClickedEventArgs(Me.IsFavorited))
    End Sub

    Private Sub pbxPin_Click(sender As Object, e As EventArgs) Handles pbxPin.Click
        Me.IsPinned = Not Me.IsPinned
        RaiseEvent PinClicked(Me, New CameraClickedEventArgs(Me.IsPinned))
    End Sub

    Private Sub lblCameraName_Click(sender As Object, e As EventArgs) Handles lblCameraName.Click
        RaiseEvent PlayClip(Me, New EventArgs)
    End Sub
End Class
End Namespace
