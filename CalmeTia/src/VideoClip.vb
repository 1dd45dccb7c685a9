' Data holders for video clips. A VideoClip carries clip metadata, mark-in and mark-out, a Chunks
' collection and a list of telestration overlays. Each Chunk holds UTC start and end times and its
' own MediaFiles collection. Chunks, Chunk.MediaFiles and VideoClips are typed wrappers over
' CollectionBase that store references and cast on read. They differ at bad indexes: Chunks and
' MediaFiles show a message box on a bad Remove and return Nothing only for -1, while VideoClips
' ignores or returns Nothing for any out-of-range index.
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports JalnoTra

#Region "Chunks"
Public Class Chunk
    Friend ID As String = ""
    Friend StartTimeUTC As String
    Friend EndTimeUTC As String
    Friend AccurateTimes As Boolean

    Public Class MediaFiles
        Inherits CollectionBase

        Public Sub Add(ByVal oMediaFile As MediaFile)
            List.Add(oMediaFile)
        End Sub


        Public Sub Insert(ByVal index As Integer, ByVal oMediaFile As MediaFile)
            List.Insert(index, oMediaFile)
        End Sub


        Public Sub Remove(ByVal index As Integer)
            ' Valid removals are 0 to Count - 1; with three files, index 3 or -1 shows the message
            ' and removes nothing.
            If index > Count - 1 Or index < 0 Then
                MessageBox.Show("Index not valid!")
            Else
                List.RemoveAt(index)
            End If
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As MediaFile
            Get
                ' Only -1 yields Nothing; any other out-of-range index reaches List.Item, which
                ' throws.
                If index = -1 Then
                    Return Nothing
                Else
                    Return CType(List.Item(index), MediaFile)
                End If
            End Get
        End Property

    End Class
    ''' <summary>
    ''' Created with each Chunk, so a new chunk starts with an empty, non-null file collection.
    ''' </summary>
    Friend collMediaFiles As New MediaFiles
    Friend cameraSourceID As String

    Public Class MediaFile
        Friend FileName As String
        Friend Type As String
        Friend Bitrate As String
        Friend FramesPerSecond As Double
        Friend MarkInFrame As Long
        Friend MarkOutFrame As Long
        Friend RelativePath As String
        Friend RelativePathCameraSource As String
        Friend FullPath As String
    End Class
End Class
#End Region

Public Class VideoClip

#Region "Declaration"
    Friend ID As String = ""
    Friend Name As String
    Friend Description As String
    Friend Source As String
    Friend Orientation As String
    Friend Location As String
    Friend FileName As String
    Friend RelativePath As String
    Friend RelativePathCameraSource As String
    Friend FullPath As String
    Friend MarkIn As Long
    Friend MarkOut As Long
    Friend Annotations As String
    Friend LocationMediaItemID As String
    Friend LocationCameraSourceID As String
    Friend PlaylistIndex As Integer = -1

    Friend oMPLParent As MediaPlayList
    Friend oMediaItem As MediaItem

    ''' <summary>
    ''' Created with each clip, as is telestrationOverlays, so neither is Nothing on a new
    ''' VideoClip.
    ''' </summary>
    Friend collChunks As New Chunks

    ''' <summary>
    ''' Pairs a bitmap with a start frame and a duration, plus two display flags that start False.
    ''' </summary>
    Friend Class TelestrationOverlay
        Public mFrame As Integer
        Public mDuration As Integer
        Public mImage As Bitmap
        Public mTelestrationShown As Boolean = False
        Public mTelestrationPaused As Boolean = False

        Public Sub New(frame As Integer, duration As Integer, image As Bitmap)
            mFrame = frame
            mDuration = duration
            mImage = image
        End Sub
    End Class


    Friend telestrationOverlays As New List(Of TelestrationOverlay)
#End Region

End Class


Public Class Chunks
    Inherits CollectionBase

    Public Sub Add(ByVal oChunk As Chunk)
        List.Add(oChunk)
    End Sub


    Public Sub Insert(ByVal index As Integer, ByVal oChunk As Chunk)
        List.Insert(index, oChunk)
    End Sub


    Public Sub Remove(ByVal index As Integer)
        If index > Count - 1 Or index < 0 Then
            MessageBox.Show("Index not valid!")
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As Chunk
        Get
            If index = -1 Then
                Return Nothing
            Else
                Return CType(List.Item(index), Chunk)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Chunk does not override Equals, so only the same instance is found; Nothing returns -1
    ''' without searching.
    ''' </summary>
    Friend Overloads Function IndexOf(ByVal chunk As Chunk) As Integer
        If chunk Is Nothing Then
            Return -1
        End If

        For i As Integer = 0 To List.Count - 1
            If List.Item(i).Equals(chunk) Then
                Return i
            End If
        Next

        Return -1
    End Function

End Class
Public Class VideoClips
    Inherits CollectionBase
    Implements IEnumerable(Of VideoClip)

    Public Sub Add(ByVal oVideoClip As VideoClip)
        List.Add(oVideoClip)
    End Sub


    Public Sub Insert(ByVal index As Integer, ByVal oVideoClip As VideoClip)
        List.Insert(index, oVideoClip)
    End Sub


    Public Sub Remove(ByVal index As Integer)
        ' Out-of-range indexes are ignored silently, unlike Chunks.Remove.
        If index >= 0 AndAlso index < Count Then
            List.RemoveAt(index)
        End If
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As VideoClip
        Get
            ' Any index outside 0 to Count - 1 gives Nothing, e.g. index 5 in a list of five
            ' clips.
            If index >= 0 AndAlso index < Count Then
                Return CType(List(index), VideoClip)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Friend Overloads Function IndexOf(ByVal videoClip As VideoClip) As Integer
        If videoClip Is Nothing Then
            Return -1
        End If

        For i As Integer = 0 To List.Count - 1
            ' VideoClip does not override Equals, so only the exact instance matches.
            If List.Item(i).Equals(videoClip) Then
                Return i
            End If
        Next

        Return -1
    End Function

    ''' <summary>
    ''' Bound to IEnumerable(Of VideoClip) although private, so LINQ and other typed callers get the
    ''' clips in list order.
    ''' </summary>
    Private Iterator Function GetEnumerator() As IEnumerator(Of VideoClip) Implements IEnumerable(Of VideoClip).GetEnumerator
        For Each oVideoClip As VideoClip In List
            Yield oVideoClip
        Next
    End Function
End Class
