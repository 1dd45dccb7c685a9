Namespace UserControls
''' <summary>
''' Carries a status message text from the camera angle selector to the status bar.
''' </summary>
Public Class CameraAngleSelectorStatusChangedEventArgs
    Inherits EventArgs

    Public Property StatusMessage As String

    Public Sub New(message As String)
        StatusMessage = message
    End Sub
End Class
End Namespace
