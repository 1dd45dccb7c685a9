' Holds camera-angle thumbnails in a SortedList keyed by each source's SortOrder, so enumeration
' and First, Last, Next and Prev follow sort order. Selection is never stored here: every check
' reads the thumbnail controls, so counts and navigation follow what the user has toggled. Lookups
' scan the values for a camera id, and helpers turn the selection into a label, a list of
' snapshots or a per-clip yes/no.
Namespace Models
Class CameraAngleThumbnails
    Implements IEnumerable

    Private thumbnails As SortedList(Of Integer, CameraAngleThumbnail)

    Public Sub New()
        thumbnails = New SortedList(Of Integer, CameraAngleThumbnail)
    End Sub

    Public ReadOnly Property SelectedCount As Integer
        Get
            ' Recounted from the controls on every call.
            Return (From c In thumbnails
                    Select c.Value).Where(Function(c) c.IsSelected).Count
        End Get
    End Property


    Public Sub Add(cameraSource As CameraSource, cameraSourceControl As CalmeTia.UserControls.CameraSourceControl, isSelected As Boolean)
        ' Add throws on a duplicate SortOrder. The initializer sets CameraSourceControl before
        ' IsSelected, and IsSelected's setter writes to that control.
        thumbnails.Add(cameraSource.SortOrder, New CameraAngleThumbnail With {.CameraSource = cameraSource, .CameraSourceControl = cameraSourceControl, .IsSelected = isSelected})
    End Sub

    Public Function GetCameraAngle(cameraId As CameraSourceId) As CameraAngleThumbnail
        ' Returns Nothing if no thumbnail has the id, and throws if several do.
        Return (From c In thumbnails
                Select c.Value).SingleOrDefault(Function(c) c.CameraSource.CameraSourceId = cameraId)
    End Function

    Public Function GetCameraAngle(cameraName As String) As CameraAngleThumbnail
        Dim sourceId As CameraSourceId = CameraSourceHelpers.GetCameraSource(cameraName)
        Return (From c In thumbnails
                Select c.Value).SingleOrDefault(Function(c) c.CameraSource.CameraSourceId = sourceId)
    End Function


    Public Function IsCameraAngleSelected(cameraId As CameraSourceId) As Boolean
        Dim thumbnail As CameraAngleThumbnail = (From c In thumbnails
                                                 Select c.Value).SingleOrDefault(Function(c) c.CameraSource.CameraSourceId = cameraId)

        ' An angle that was never added counts as not selected.
        If thumbnail Is Nothing Then
            Return False
        Else
            Return thumbnail.IsSelected
        End If
    End Function


    Friend Function IsVideoClipSelected(oVideoClip As VideoClip) As Boolean
        ' Starts True, so a Source that matches no case below counts as selected.
        Dim bResult As Boolean = True

        Select Case oVideoClip.Source

            Case "CoachSideline"
                bResult = IsCameraAngleSelected(CameraSourceId.Sideline)
            Case "CoachEndzone"
                bResult = IsCameraAngleSelected(CameraSourceId.EndZone)
            Case "CoachEndzone2"
                bResult = IsCameraAngleSelected(CameraSourceId.EndZone2)
            Case "CoachScoreboard"
                bResult = IsCameraAngleSelected(CameraSourceId.Scoreboard)
            Case "Network"
                bResult = IsCameraAngleSelected(CameraSourceId.Truck)
            Case "All29"
                bResult = IsCameraAngleSelected(CameraSourceId.All29)

        End Select

        Return bResult

    End Function


    Public Function Exists(cameraId As CameraSourceId) As Boolean
        Return (From c In thumbnails
                Select c.Value).Any(Function(c) c.CameraSource.CameraSourceId = cameraId)
    End Function

    Public Function First() As CameraAngleThumbnail
        ' Passing Nothing starts the scan before position 0, which gives the lowest-sorted
        ' selected thumbnail. Last mirrors this from the end.
        Return [Next](Nothing)
    End Function

    Public Function Last() As CameraAngleThumbnail
        Return Prev(Nothing)
    End Function

    Public Function [Next](currentCameraSource As CameraSource) As CameraAngleThumbnail
        Dim result As CameraAngleThumbnail = Nothing
        Dim index As Integer

        If currentCameraSource Is Nothing Then
            index = -1
        Else
            ' IndexOfKey gives -1 for an absent SortOrder, so the scan then starts at the
            ' beginning.
            index = thumbnails.IndexOfKey(currentCameraSource.SortOrder)
        End If
        Do
            ' Rechecked on each pass, so when nothing is selected the method returns Nothing at
            ' once.
            If Me.SelectedCount = 0 Then
                Return Nothing
            End If
            index += 1
            ' There is no wraparound. With SortOrders 1, 2 and 3, where 1 and 3 are selected, Next
            ' from 1 skips 2 and returns 3, while Next from 3 returns Nothing.
            If index < thumbnails.Count Then
                If thumbnails.ElementAt(index).Value.IsSelected Then
                    result = thumbnails.ElementAt(index).Value
                    Exit Do
                End If
            End If
        Loop While index < thumbnails.Count

        Return result
    End Function

    Public Function Prev(currentCameraSource As CameraSource) As CameraAngleThumbnail
        Dim result As CameraAngleThumbnail = Nothing
        Dim index As Integer

        If currentCameraSource Is Nothing Then
            index = thumbnails.Count
        Else
            ' For an absent SortOrder this is -1. The first step makes it -2, and the method
            ' returns Nothing.
            index = thumbnails.IndexOfKey(currentCameraSource.SortOrder)
        End If
        Do
            If Me.SelectedCount = 0 Then
                Return Nothing
            End If
            ' Position 0 is still checked before the loop condition stops the scan.
            index -= 1
            If index >= 0 Then
                If thumbnails.ElementAt(index).Value.IsSelected Then
                    result = thumbnails.ElementAt(index).Value
                    Exit Do
                End If
            End If
        Loop While index > 0

        Return result
    End Function

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return thumbnails.Values.GetEnumerator()
    End Function


    Friend Function GetSelectedCameraAnglesString() As String
        Dim strList As String = ""

        For Each thumbnail As CameraAngleThumbnail In thumbnails.Values
            If thumbnail.IsSelected Then
                strList &= thumbnail.CameraSource.CameraSourceName & ", "
            End If
        Next

        If strList.Length > 0 Then
            ' Trims the trailing ", " so that selected A and B give "A, B".
            Return strList.Substring(0, strList.Length - 2)
        End If

        Return ""
    End Function

    Friend Function GetCameraAnglesList() As List(Of CameraAngleSelection)
        Dim cameraAngleList As List(Of CameraAngleSelection) = New List(Of CameraAngleSelection)

        For Each thumbnail As CameraAngleThumbnail In thumbnails.Values
            ' The flags are copied now, so later toggles do not change this list.
            cameraAngleList.Add(New CameraAngleSelection() With {.CameraSource = thumbnail.CameraSource,
                                                                 .IsSelected = thumbnail.IsSelected})
        Next

        Return cameraAngleList
    End Function

    Friend Function IndexOf(cameraSourceId As CameraSourceId) As Integer
        ' Single throws unless exactly one thumbnail has this id. The method returns the position
        ' of that thumbnail's key.
        Return thumbnails.IndexOfKey((From c In thumbnails
                                      Where c.Value.CameraSource.CameraSourceId = cameraSourceId).Single.Key)
    End Function
End Class
End Namespace
