' Loads the camera-source list from a JSON file once and caches it. It also translates between
' CameraSourceId values, text names and JalnoTra.VideoSource values. The two GetCameraSource
' overloads work in opposite directions, and each of the six listed ids survives a round trip
' through them.
Imports Newtonsoft.Json

Namespace Models
Public Class CameraSourceHelpers
    ''' <summary>
    ''' Relative path, resolved against the process's current directory, not the executable's
    ''' folder.
    ''' </summary>
    Private Const CameraSourcePath As String = "..\..\..\Data Files\Camera Sources.json"
    Private Shared cameraSources As List(Of CameraSource) = Nothing

    Public Shared Function GetCameraSources() As List(Of CameraSource)
        ' The file is read only on the first call, and each later call returns the same list
        ' instance. Changes a caller makes to that list are therefore seen by every other caller.
        If cameraSources Is Nothing Then
            cameraSources = JsonConvert.DeserializeObject(Of List(Of CameraSource))(System.IO.File.ReadAllText(CameraSourcePath))
        End If

        Return cameraSources
    End Function

    Public Shared Function GetCameraSource(cameraSourceName As String) As CameraSourceId
        ' Stays -1 for a null, empty or unrecognised name, so callers must check for it before
        ' using the result.
        Dim camSource As CameraSourceId = -1

        If Not String.IsNullOrEmpty(cameraSourceName) Then
            ' The "Coach" forms are compared case-sensitively, while the plain forms go through
            ' ToUpper. For example, "sideline" maps to Sideline, but "coachsideline" matches
            ' nothing and yields -1.
            If cameraSourceName = "CoachScoreboard" Or cameraSourceName.ToUpper = "SCOREBOARD" Then
                camSource = CameraSourceId.Scoreboard
            ElseIf cameraSourceName = "CoachSideline" Or cameraSourceName.ToUpper = "SIDELINE" Then
                camSource = CameraSourceId.Sideline
            ElseIf cameraSourceName = "CoachEndzone" Or cameraSourceName.ToUpper = "ENDZONE" Then
                camSource = CameraSourceId.EndZone
            ElseIf cameraSourceName = "CoachEndzone2" Or cameraSourceName.ToUpper = "ENDZONE2" Then
                camSource = CameraSourceId.EndZone2
            ElseIf cameraSourceName.ToUpper = "NETWORK" Then
                camSource = CameraSourceId.Truck
            ElseIf cameraSourceName.ToUpper = "ALL29" Then
                camSource = CameraSourceId.All29
            End If
        End If

        Return camSource
    End Function

    ''' <summary>
    ''' Returns an empty string for any unlisted id. For each listed id, feeding the returned name
    ''' back into the string overload gives the same id, e.g. Truck to "Network" to "NETWORK" to
    ''' Truck.
    ''' </summary>
    Public Shared Function GetCameraSource(cameraSourceId As CameraSourceId) As String
        Dim name As String

        Select Case cameraSourceId
            Case CameraSourceId.Truck
                name = "Network"
            Case CameraSourceId.All29
                name = "All29"
            Case CameraSourceId.Sideline
                name = "Sideline"
            Case CameraSourceId.EndZone
                name = "EndZone"
            Case CameraSourceId.Scoreboard
                name = "Scoreboard"
            Case CameraSourceId.EndZone2
                name = "EndZone2"
            Case Else
                name = ""
        End Select

        Return name
    End Function

    <CLSCompliant(False)>
    Public Shared Function MediaOrganizerCameraSourceToCameraSourceId(mediaOrganizerSourceId As JalnoTra.VideoSource) As CameraSourceId
        ' For a VideoSource value not listed below, vSource is never assigned, so the default
        ' value of CameraSourceId is returned.
        Dim vSource As CameraSourceId

        Select Case mediaOrganizerSourceId
            Case JalnoTra.VideoSource.All29
                vSource = CameraSourceId.All29
            Case JalnoTra.VideoSource.EndZone
                vSource = CameraSourceId.EndZone
            Case JalnoTra.VideoSource.EndZone2
                vSource = CameraSourceId.EndZone2
            Case JalnoTra.VideoSource.Network
                vSource = CameraSourceId.Truck
            Case JalnoTra.VideoSource.Scoreboard
                vSource = CameraSourceId.Scoreboard
            Case JalnoTra.VideoSource.Sideline
                vSource = CameraSourceId.Sideline
        End Select

        Return vSource
    End Function

End Class
End Namespace
