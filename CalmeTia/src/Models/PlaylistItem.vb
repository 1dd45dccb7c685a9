Namespace Models
    ''' <summary>
    ''' A plain data holder for one playlist entry and the play it refers to. It contains no
    ''' validation.
    ''' </summary>
    Friend Class PlaylistItem

        ''' <summary>
        ''' Until set, the string fields and _Play are Nothing, _MediaItemCount is 0, and the two
        ''' type fields hold the enum value 0.
        ''' </summary>
        Private _ItemType As PlaylistItemType
        Private _MediaItemType As MediaItemType
        Private _PlaylistName As String
        Private _Description As String
        Private _Play As Play
        Private _MediaItemCount As Integer

        Public Property ItemType As PlaylistItemType
            Get
                Return Me._ItemType
            End Get
            Set
                Me._ItemType = Value
            End Set
        End Property

        Public Property MediaItemType As MediaItemType
            Get
                Return Me._MediaItemType
            End Get
            Set
                Me._MediaItemType = Value
            End Set
        End Property

        Public Property PlaylistName As String
            Get
                Return Me._PlaylistName
            End Get
            Set
                Me._PlaylistName = Value
            End Set
        End Property

        Public Property Description As String
            Get
                Return Me._Description
            End Get
            Set
                Me._Description = Value
            End Set
        End Property

        ''' <summary>
        ''' The same Play instance is stored and returned, so changes made through this property
        ''' also show on the caller's Play.
        ''' </summary>
        Public Property Play As Play
            Get
                Return Me._Play
            End Get
            Set
                Me._Play = Value
            End Set
        End Property

        Public Property MediaItemCount As Integer
            Get
                Return Me._MediaItemCount
            End Get
            Set
                Me._MediaItemCount = Value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Carries the play and its video clip when an entry in a playlist is selected.
    ''' </summary>
    Public Class PlaylistPlaySelectedEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' These properties are Friend on a Public class, so code outside this assembly can receive
        ''' the event args but cannot read Play or VideoClip.
        ''' </summary>
        Friend Property Play As Play
        Friend Property VideoClip As VideoClip

        ''' <summary>
        ''' The constructor is Friend as well, so only this assembly can create these args. It
        ''' stores both arguments as given, including Nothing.
        ''' </summary>
        Friend Sub New(Play As Play, VideoClip As VideoClip)
            Me.Play = Play
            Me.VideoClip = VideoClip
        End Sub
    End Class
End Namespace
