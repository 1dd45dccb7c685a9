''' <summary>
''' Records where a game's media lives and finds the media files on disk. LocatorGames keeps
''' LocatorGame records keyed by game key, each with its own media item and camera source
''' collections, search flags and XML path. LocatorMediaItems keeps LocatorMediaItem records keyed
''' by ID, and its LocateMedia asks each item to search the base paths in [Global].gArrVideoBasePath
''' for a file named after it, filling FullPath and MediaExists. Both collections use get-or-add, so
''' adding an existing key returns the stored record unchanged.
''' </summary>
Public Class LocatorGame

    Private mGamekey As Long
    Private mLocatorMediaItems As LocatorMediaItems
    Private mLocatorCameraSources As LocatorCameraSources
    ''' <summary>
    ''' The search flags are plain stored values; this class changes them only through their
    ''' property setters.
    ''' </summary>
    Private mSearchedForIndividualClips As Boolean
    Private mIndividualClipsExist As Boolean
    Private mSearchedForNetworkIndividualClips As Boolean
    Private mNetworkIndividualClipsExist As Boolean
    Private mXMLPath As String

    Public Sub New(Gamekey As Long)

        mGamekey = Gamekey
        ' Each game starts with empty media and camera collections, so those properties are not
        ' Nothing unless a setter replaces them.
        mLocatorMediaItems = New LocatorMediaItems
        mLocatorCameraSources = New LocatorCameraSources

    End Sub

    Public Property Gamekey As Long
        Get
            Return mGamekey
        End Get
        Set(value As Long)
            mGamekey = value
        End Set
    End Property


    Public Property LocatorMediaItems As LocatorMediaItems
        Get
            Return mLocatorMediaItems
        End Get
        Set(value As LocatorMediaItems)
            mLocatorMediaItems = value
        End Set
    End Property

    Public Property LocatorCameraSources As LocatorCameraSources
        Get
            Return mLocatorCameraSources
        End Get
        Set(value As LocatorCameraSources)
            mLocatorCameraSources = value
        End Set
    End Property

    Public Property IndividualClipExists As Boolean
        Get
            Return mIndividualClipsExist
        End Get
        Set(value As Boolean)
            mIndividualClipsExist = value
        End Set
    End Property

    Public Property SearchedForIndividualClips As Boolean
        Get
            Return mSearchedForIndividualClips
        End Get
        Set(value As Boolean)
            mSearchedForIndividualClips = value
        End Set
    End Property

    Public Property NetworkIndividualClipsExist As Boolean
        Get
            Return mNetworkIndividualClipsExist
        End Get
        Set(value As Boolean)
            mNetworkIndividualClipsExist = value
        End Set
    End Property

    Public Property SearchedForNetworkIndividualClips As Boolean
        Get
            Return mSearchedForNetworkIndividualClips
        End Get
        Set(value As Boolean)
            mSearchedForNetworkIndividualClips = value
        End Set
    End Property

    Public Property XMLPath As String
        Get
            Return mXMLPath
        End Get
        Set(value As String)
            mXMLPath = value
        End Set
    End Property

End Class

Public Class LocatorGames

    ''' <summary>
    ''' A linear list in which game keys stay unique only when records are added through AddGame.
    ''' </summary>
    Private mItems As List(Of LocatorGame)

    Public Sub New()
        mItems = New List(Of LocatorGame)
    End Sub

    Public ReadOnly Property Items As List(Of LocatorGame)
        Get
            Return mItems
        End Get
    End Property

    Public Function AddGame(Gamekey As Long) As LocatorGame
        ' Get-or-add: a key already present is not added again, and the stored instance is
        ' returned either way.
        If (GetGame(Gamekey) Is Nothing) Then
            mItems.Add(New LocatorGame(Gamekey))
        End If
        Return GetGame(Gamekey)
    End Function

    ''' <summary>
    ''' Linear search returning the first match or Nothing.
    ''' </summary>
    Public Function GetGame(Gamekey As Long) As LocatorGame
        For Each oGame As LocatorGame In mItems
            If (oGame.Gamekey = Gamekey) Then
                Return oGame
            End If
        Next
        Return Nothing
    End Function

    Public Sub Clear()
        mItems.Clear()
    End Sub

End Class

Public Class LocatorMediaItem

    Private mID As String
    Private mFileName As String
    Private mRelativePath As String
    ''' <summary>
    ''' A second relative location that LocateMedia tries when RelativePath gives no match; an empty
    ''' string turns it off.
    ''' </summary>
    Private mRelativePathWeek As String
    ''' <summary>
    ''' Set only by GetFile after a match, and Nothing until then.
    ''' </summary>
    Private mFullPath As String
    Private mMediaExists As Boolean
    Private mFramerate As Double

    ''' <summary>
    ''' The frame rate defaults to 29.97, and FullPath and MediaExists stay unset until LocateMedia
    ''' runs.
    ''' </summary>
    Public Sub New(ID As String, FileName As String, RelativePath As String,
                   Optional RelativePathWeek As String = "", Optional FrameRate As Double = 29.97)

        mID = ID
        mFileName = FileName
        mRelativePath = RelativePath
        mRelativePathWeek = RelativePathWeek
        mFramerate = FrameRate

    End Sub

    Public Property ID As String
        Get
            Return mID
        End Get
        Set(value As String)
            mID = value
        End Set
    End Property

    Public Property FileName As String
        Get
            Return mFileName
        End Get
        Set(value As String)
            mFileName = value
        End Set
    End Property

    Public Property RelativePath As String
        Get
            Return mRelativePath
        End Get
        Set(value As String)
            mRelativePath = value
        End Set
    End Property

    Public Property RelativePathWeek As String
        Get
            Return mRelativePathWeek
        End Get
        Set(value As String)
            mRelativePathWeek = value
        End Set
    End Property

    Public ReadOnly Property FullPath As String
        Get
            Return mFullPath
        End Get

    End Property

    Public ReadOnly Property MediaExists As Boolean
        Get
            Return mMediaExists
        End Get

    End Property

    Public Property Framerate As Double
        Get
            Return mFramerate
        End Get
        Set(value As Double)
            mFramerate = value
        End Set
    End Property

    Public Sub LocateMedia()

        Try


            ' Base paths are tried in list order, and the first one holding a match ends the
            ' search.
            For Each oVideoPath As [Global].VideoPath In [Global].gArrVideoBasePath

                ' Offline and disabled base paths are skipped.
                If (oVideoPath.State = [Global].VideoPathState.Offline Or oVideoPath.State = [Global].VideoPathState.Disabled) Then Continue For

                ' For each base path the main relative path is tried before the week path.
                If (GetFile(oVideoPath, RelativePath)) Then Exit For

                If (RelativePathWeek <> "" AndAlso GetFile(oVideoPath, RelativePathWeek)) Then
                    ' A match on the week path replaces RelativePath, so later calls search there
                    ' first.
                    RelativePath = RelativePathWeek
                    Exit For
                End If

            Next


        Catch ex As Exception

        End Try

    End Sub

    Private Function GetFile(oVideoPath As [Global].VideoPath, RelativePath As String) As Boolean

        ' GetDirectoryName drops the last segment of the relative path, and the search runs in
        ' that folder for any extension of mFileName. With relative path Week1\Game\Clip and file
        ' name A12, it lists A12.* inside Week1\Game under the base path.
        Dim MediaPath As String = System.IO.Path.Combine(oVideoPath.Path, RelativePath)
        If (IO.Directory.Exists(System.IO.Path.GetDirectoryName(MediaPath))) Then

            ' [Global].returnMediaFilePath picks from the matched files, and an empty result
            ' counts as not found.
            MediaPath = [Global].returnMediaFilePath(IO.Directory.GetFiles(New IO.DirectoryInfo(System.IO.Path.GetDirectoryName(MediaPath)).FullName, mFileName & ".*"))
            If (MediaPath <> "") Then
                mFullPath = MediaPath
                mMediaExists = True
                Return True
            Else
                mMediaExists = False
            End If

        End If
        ' When the folder itself is missing, MediaExists keeps its previous value.
        Return False
    End Function

End Class

Public Class LocatorMediaItems

    Private mItems As List(Of LocatorMediaItem)

    Public Sub New()
        mItems = New List(Of LocatorMediaItem)
    End Sub

    Public ReadOnly Property Items As List(Of LocatorMediaItem)
        Get
            Return mItems
        End Get
    End Property

    ''' <summary>
    ''' Returns the first item whose ID matches as a string, or Nothing.
    ''' </summary>
    Public Function GetMediaItem(ID As String) As LocatorMediaItem

        For Each oItem As LocatorMediaItem In mItems
            If (oItem.ID = ID) Then
                Return oItem
            End If
        Next
        Return Nothing

    End Function

    Public Function AddMediaItem(ID As String, FileName As String, RelativePath As String,
                   Optional RelativePathWeek As String = "", Optional FrameRate As Double = 29.97) As LocatorMediaItem

        ' Get-or-add by ID: for an existing ID the other arguments are ignored and the stored item
        ' is returned.
        If (GetMediaItem(ID) Is Nothing) Then
            mItems.Add(New LocatorMediaItem(ID, FileName, RelativePath, RelativePathWeek, FrameRate))
        End If
        Return GetMediaItem(ID)

    End Function

    Public Sub LocateMedia()

        ' Each item searches on its own, and exceptions are caught inside each item's LocateMedia,
        ' so one failure does not stop the rest.
        For Each oItem As LocatorMediaItem In mItems

            oItem.LocateMedia()

        Next

    End Sub

End Class
