''' <summary>
''' Holds one tagging shortcut: a shortcut string, a name and a media item ID, set by the
''' constructor and changeable through the properties. TaggingShortcuts matches entries on all three
''' values together.
''' </summary>
Public Class TaggingShortcut

    Sub New(shortcut As String, name As String, mediaItemID As Integer)
        mShortcut = shortcut
        mName = name
        mMediaItemID = mediaItemID
    End Sub

    Dim mShortcut As String
    Public Property Shortcut() As String
        Get
            Return mShortcut
        End Get
        Set(value As String)
            mShortcut = value
        End Set
    End Property

    Dim mName As String
    Public Property Name() As String
        Get
            Return mName
        End Get
        Set(value As String)
            mName = value
        End Set
    End Property

    Dim mMediaItemID As Integer
    Public Property MediaItemID() As Integer
        Get
            Return mMediaItemID
        End Get
        Set(value As Integer)
            mMediaItemID = value
        End Set
    End Property

End Class
