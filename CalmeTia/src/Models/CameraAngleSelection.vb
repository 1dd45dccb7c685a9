' Pairs a camera source with a plain snapshot of its selection flag.
Namespace Models
Class CameraAngleSelection

    Public CameraSource As CameraSource
    Public IsSelected As Boolean

End Class
End Namespace
