Namespace UserControls
''' <summary>
''' Carries the new pinned or favorite state of a camera angle tile.
''' </summary>
Public Class CameraClickedEventArgs
    Inherits EventArgs

    Public Property IsSelected As Boolean

    Public Sub New(isSelected As Boolean)
        Me.IsSelected = isSelected
    End Sub
End Class
End Namespace
