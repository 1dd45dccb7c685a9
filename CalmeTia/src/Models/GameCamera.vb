' Records one camera for one game as read from a per-game JSON file; CameraSource is filled in
' afterwards by matching MasterId.
Namespace Models
Public Class GameCamera
    Public Property GameKey As Integer
    Public Property GameCameraSourceId As Integer
    Public Property CameraName As String
    Public Property CameraSourceId As Integer
    Public Property CameraSource As CameraSource
    Public Property MasterId As Integer
End Class
End Namespace
