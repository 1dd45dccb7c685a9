' Holds one camera source as deserialized from the camera-sources JSON file, plus two read-only
' properties derived from its CameraSourceId: a thumbnail image and a display name. The other
' fields are plain data with no logic here.
Namespace Models
Public Class CameraSource
    Public Property CardinalDirection As String
    Public Property GPSCoordinates As String
    Public Property RelativeCoordinates As String

    Public Property NativeBitrate As String

    ''' <summary>
    ''' Used as the key in CameraSources, so it must be unique within one collection or
    ''' SortedList.Add throws.
    ''' </summary>
    Public Property SortOrder As Integer
    Public Property FramesPerSecond As Double

    Public Property Description As String
    Public Property CameraName As String

    Public Property CameraSourceId As CameraSourceId

    ''' <summary>
    ''' GameCameraHelpers matches this against GameCamera.MasterId to link a game's cameras to their
    ''' source, and uses it as the camera part of the media folder path.
    ''' </summary>
    Public Property MasterId As Integer

    Public Property CameraLocation As String

    Public Property NameAbbreviated As String

    Public ReadOnly Property CameraSourceImage() As Image
        Get
            Dim imageName As String
            ' Any id not listed, including the -1 that GetCameraSource returns for an unknown
            ' name, falls back to the broadcast thumbnail that Truck uses.
            Select Case Me.CameraSourceId
                Case CameraSourceId.Truck
                    imageName = "Broadcast-thumb.png"
                Case CameraSourceId.All29
                    imageName = "All29-thumb.png"
                Case CameraSourceId.Sideline
                    imageName = "Sideline-thumb.png"
                Case CameraSourceId.EndZone
                    imageName = "Endzone1-thumb.png"
                Case CameraSourceId.Scoreboard
                    imageName = "Scoreboard-thumb.png"
                Case CameraSourceId.EndZone2
                    imageName = "Endzone2-thumb.png"
                Case Else
                    imageName = "Broadcast-thumb.png"
            End Select

            Return Helpers.GetImageResource(imageName)
        End Get
    End Property

    Public ReadOnly Property CameraSourceName As String
        Get
            Return Me.CameraSourceId.Description
        End Get
    End Property

End Class
End Namespace
