''' <summary>
''' Keeps a list of TaggingShortcut entries. AddTaggingShortcut searches first and appends only when
''' no entry matches all three values, then returns the matching entry.
''' </summary>
Public Class TaggingShortcuts

    Public Sub New()
        mItems = New List(Of TaggingShortcut)
    End Sub

    Dim mItems As List(Of TaggingShortcut)
    Public ReadOnly Property Items() As List(Of TaggingShortcut)
        Get
            Return mItems
        End Get
    End Property

    Public Function GetTaggingShortcut(shortcut As String, name As String, mediaItemID As Integer) As TaggingShortcut
        For Each taggingShortcut As TaggingShortcut In mItems
            ' All three values must be equal, so a different name alone counts as a separate
            ' entry.
            If taggingShortcut.Shortcut = shortcut And taggingShortcut.Name = name And taggingShortcut.MediaItemID = mediaItemID Then
                Return taggingShortcut
            End If
        Next
        Return Nothing
    End Function

    Public Function AddTaggingShortcut(shortcut As String, name As String, mediaItemID As Integer) As TaggingShortcut
        If GetTaggingShortcut(shortcut, name, mediaItemID) Is Nothing Then
            mItems.Add(New TaggingShortcut(shortcut, name, mediaItemID))
        End If

        ' The second lookup returns the stored entry, so an existing match comes back rather than
        ' a new object.
        Return GetTaggingShortcut(shortcut, name, mediaItemID)
    End Function

End Class
