' Links a camera source to its thumbnail control. The selection state lives only in that control,
' and IsSelected reads and writes it there.
Namespace Models
Class CameraAngleThumbnail
    Public CameraSource As CameraSource
    Public CameraSourceControl As CalmeTia.UserControls.CameraSourceControl

    Public Property IsSelected() As Boolean
        Get
            Return CameraSourceControl.IsSelected
        End Get
        Set(value As Boolean)
            CameraSourceControl.IsSelected = value
        End Set
    End Property
End Class
End Namespace
