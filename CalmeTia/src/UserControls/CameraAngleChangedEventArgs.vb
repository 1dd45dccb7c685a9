' Event data holding one status message, set through the constructor.
Namespace UserControls
Public Class CameraAngleChangedEventArgs
    Inherits EventArgs

    Public Property StatusMessage As String

    Public Sub New(message As String)
        StatusMessage = message
    End Sub
End Class
End Namespace
