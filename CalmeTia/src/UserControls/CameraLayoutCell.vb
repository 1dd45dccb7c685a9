Namespace UserControls
''' <summary>
''' A cell of the camera-angle layout grid. Column and Row of -1 mean the camera has no cell.
''' </summary>
Friend Class CameraLayoutCell
    Public Property Column As Integer
    Public Property Row As Integer
End Class

Partial Friend Class CameraLayoutCellHelper

    Private Shared cameraLocations As Dictionary(Of String, CameraLayoutCell)

    ''' <summary>
    ''' Looks a camera location description up in the layout table, in the table's own spelling:
    ''' lower case, parts separated by one space. A location the table does not hold has no cell.
    ''' </summary>
    Friend Shared Function CalculateCameraLayoutCell(location As String) As CameraLayoutCell
        Dim key As String = String.Join(" ", If(location, "").ToLowerInvariant().Split({" "c}, StringSplitOptions.RemoveEmptyEntries))
        Dim cell As CameraLayoutCell = Nothing
        If cameraLocations.TryGetValue(key, cell) Then
            Return cell
        End If
        Return New CameraLayoutCell() With {.Column = -1, .Row = -1}
    End Function

End Class
End Namespace
