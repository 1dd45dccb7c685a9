''' <summary>
''' Describes camera angles and keeps one shared, lazily built set of them keyed by angle name.
''' CameraAngle is a plain property holder; CameraAngleCollection is a dictionary whose
''' DefaultCollection fills itself on first read and reuses that set until InvalidateCameraAngles
''' drops it, after which the next read builds a fresh one.
''' </summary>
Public Class CameraAngle
    Private _CameraAngleID As Integer
    Private _AngleName As String
    Private _DisplayName As String

    Private _Position As String
    Private _IsActive As Boolean

    Public Property CameraAngleID() As Integer
        Get
            Return _CameraAngleID
        End Get
        Set(ByVal value As Integer)
            _CameraAngleID = value
        End Set
    End Property

    Public Property AngleName() As String
        Get
            Return _AngleName
        End Get
        Set(ByVal value As String)
            _AngleName = value
        End Set
    End Property

    Public Property DisplayName() As String
        Get
            Return _DisplayName
        End Get
        Set(ByVal value As String)
            _DisplayName = value
        End Set
    End Property

    Public Property Position() As String
        Get
            Return _Position
        End Get
        Set(ByVal value As String)
            _Position = value
        End Set
    End Property

    Public Property IsActive() As Boolean
        Get
            Return _IsActive
        End Get
        Set(ByVal value As Boolean)
            _IsActive = value
        End Set
    End Property
End Class

Public Class CameraAngleCollection
    Inherits System.Collections.Generic.Dictionary(Of String, CameraAngle)


    Private Shared Property mDefaultCollection As CameraAngleCollection = Nothing

    Public Shared ReadOnly Property DefaultCollection() As CameraAngleCollection
        Get
            ' Built on first read only; later reads return the same instance, so changes callers
            ' make to it persist until invalidation.
            If mDefaultCollection Is Nothing Then mDefaultCollection = GetCameraAngles()
            Return mDefaultCollection
        End Get
    End Property

    Private Shared Function GetCameraAngles() As CameraAngleCollection
        Dim MyCamAngleCollection As New CameraAngleCollection
        Dim MyCamAngle = New CameraAngle
        MyCamAngle.AngleName = "TVBroadcast"
        MyCamAngle.DisplayName = "TV Broadcast"
        ' Position is a String, so the number is stored as the text "1". CameraAngleID is never
        ' set here and stays 0.
        MyCamAngle.Position = 1
        MyCamAngle.IsActive = True
        ' Keyed by AngleName; Dictionary.Add throws if the same key is added twice.
        MyCamAngleCollection.Add(MyCamAngle.AngleName, MyCamAngle)
        Return MyCamAngleCollection
    End Function

    Public Shared Function InvalidateCameraAngles() As Boolean
        ' Clearing first also empties the old instance for any caller still holding it.
        If mDefaultCollection IsNot Nothing Then mDefaultCollection.Clear()
        mDefaultCollection = Nothing
        Return True
    End Function

End Class
