' Keeps camera sources ordered by SortOrder and supports iteration in that order, lookup by source
' id, and stepping to neighbouring cameras. Position is always found through the camera's
' SortOrder key, not by object identity.
Imports System.Collections
Imports System.Collections.Generic

Namespace Models
Public Class CameraSources
    Implements IEnumerable(Of CameraSource)
    Private cameraList As SortedList(Of Integer, CameraSource)

    Public Sub New()
        cameraList = New SortedList(Of Integer, CameraSource)
    End Sub

    Public Sub Add(cameraSource As CameraSource)
        ' Throws ArgumentException if another source already has the same SortOrder.
        cameraList.Add(cameraSource.SortOrder, cameraSource)
    End Sub

    Default Public ReadOnly Property Item(cameraSourceId As Integer) As CameraSource
        Get
            ' Scans every entry comparing CameraSourceId to the integer. SingleOrDefault gives
            ' Nothing when none match and throws if two entries share the id.
            Return (From c As CameraSource In cameraList.Select(Function(c) c.Value) Where c.CameraSourceId = cameraSourceId).SingleOrDefault
        End Get
    End Property

    Public ReadOnly Property First As CameraSource
        Get
            ' Throws if the collection is empty; the same holds for Last.
            Return cameraList.ElementAt(0).Value
        End Get
    End Property

    Public ReadOnly Property Last As CameraSource
        Get
            Return cameraList.ElementAt(cameraList.Count - 1).Value
        End Get
    End Property

    Public Function NextCamera(currentCamera As CameraSource) As CameraSource
        ' With SortOrders 1, 3 and 5, the camera with 3 is at index 1 and gets 5. The camera with
        ' 5 is at index 2, which equals Count-1, so it gets Nothing. An absent SortOrder gives
        ' index -1, so the first camera is returned.
        Dim index As Integer = cameraList.IndexOfKey(currentCamera.SortOrder)

        If index = cameraList.Count - 1 Then
            Return Nothing
        End If

        Return cameraList.ElementAt(index + 1).Value
    End Function

    Public Function PrevCamera(currentCamera As CameraSource) As CameraSource
        ' An absent SortOrder gives index -1, and ElementAt(-2) then throws.
        Dim index As Integer = cameraList.IndexOfKey(currentCamera.SortOrder)

        If index = 0 Then
            Return Nothing
        End If

        Return cameraList.ElementAt(index - 1).Value
    End Function

    Public Function GetEnumerator() As IEnumerator(Of CameraSource) Implements IEnumerable(Of CameraSource).GetEnumerator
        ' Iterates over a fresh list copy, so adding a camera during a loop does not disturb it.
        Return (From c As CameraSource In cameraList.Select(Function(c) c.Value) Select c).ToList.GetEnumerator
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return (From c As CameraSource In cameraList.Select(Function(c) c.Value) Select c).ToList.GetEnumerator
    End Function
End Class
End Namespace
