''' <summary>
''' Keeps an ordered list of camera source descriptions, each identified by an ID string.
''' GetCameraSource finds an entry by a linear scan of the list. AddCameraSource uses that scan to
''' avoid adding a second entry with an ID already present, then returns whichever entry holds that
''' ID. LocatorCameraSource is a plain holder whose constructor takes the same arguments, with the
''' same defaults, as AddCameraSource.
''' </summary>
Public Class LocatorCameraSources

    Private mItems As New System.Collections.Generic.List(Of LocatorCameraSource)
    ''' <summary>
    ''' Returns the list itself rather than a copy, so items added or removed through it are what
    ''' GetCameraSource searches.
    ''' </summary>
    Public ReadOnly Property Items As System.Collections.Generic.List(Of LocatorCameraSource)
        Get
            Return mItems
        End Get
    End Property

    Public Function GetCameraSource(ID As String) As LocatorCameraSource

        Dim MyItem As LocatorCameraSource
        For Each MyItem In mItems
            ' The first item in list order with an equal ID wins; the loop ends with Nothing when
            ' no item matches, including on an empty list.
            If MyItem.ID = ID Then
                Return MyItem
            End If
        Next

        Return Nothing

    End Function

    Public Function AddCameraSource(ID As String, Name As String, Description As String, Optional SortOrder As Int32 = -1, Optional CardinalDirection As String = "", Optional GPSCoordinates As String = "", Optional RelativeCoordinates As String = "", Optional NativeBitrate As String = "15000", Optional FramesPerSecond As Double = 29.97) As LocatorCameraSource

        ' If the ID is already present, nothing is added and all other arguments are ignored, so
        ' the existing entry keeps its old name, order and other values. The CardinalDirection
        ' argument is stored as the new item's Orientation.
        If GetCameraSource(ID) Is Nothing Then mItems.Add(New LocatorCameraSource(ID, Name, Description, SortOrder, CardinalDirection, GPSCoordinates, RelativeCoordinates, NativeBitrate, FramesPerSecond))

        ' Looked up again so both paths return the stored entry: AddCameraSource("A", "x", "d")
        ' followed by AddCameraSource("A", "y", "e") returns the item named "x" both times.
        Return GetCameraSource(ID)

    End Function


End Class

Public Class LocatorCameraSource
    Private mID As String
    Private mName As String
    Private mDescription As String
    Private mSortOrder As Int32
    Private mOrientation As String
    Private mGPSCoordinates As String
    Private mRelativeCoordinates As String
    Private mNativeBitrate As String
    Private mFramesPerSecond As Double

    ''' <summary>
    ''' Stores each argument unchanged; nothing is validated, so empty or Nothing strings are kept
    ''' as given.
    ''' </summary>
    Public Sub New(ID As String, Name As String, Description As String, Optional SortOrder As Int32 = -1, Optional Orientation As String = "", Optional GPSCoordinates As String = "", Optional RelativeCoordinates As String = "", Optional NativeBitrate As String = "15000", Optional FramesPerSecond As Double = 29.97)
        mID = ID
        mName = Name
        mDescription = Description
        mSortOrder = SortOrder
        mOrientation = Orientation
        mGPSCoordinates = GPSCoordinates
        mRelativeCoordinates = RelativeCoordinates
        mNativeBitrate = NativeBitrate
        mFramesPerSecond = FramesPerSecond
    End Sub

    Public Property ID As String
        Get
            Return mID
        End Get
        Set(value As String)
            mID = value
        End Set
    End Property

    Public Property Name As String
        Get
            Return mName
        End Get
        Set(value As String)
            mName = value
        End Set
    End Property

    Public Property Description As String
        Get
            Return mDescription
        End Get
        Set(value As String)
            mDescription = value
        End Set
    End Property

    Public Property SortOrder As Int32
        Get
            Return mSortOrder
        End Get
        Set(value As Int32)
            mSortOrder = value
        End Set
    End Property

    Public Property Orientation As String
        Get
            Return mOrientation
        End Get
        Set(value As String)
            mOrientation = value
        End Set
    End Property

    Public Property GPSCoordinates As String
        Get
            Return mGPSCoordinates
        End Get
        Set(value As String)
            mGPSCoordinates = value
        End Set
    End Property

    Public Property RelativeCoordinates As String
        Get
            Return mRelativeCoordinates
        End Get
        Set(value As String)
            mRelativeCoordinates = value
        End Set
    End Property

    Public Property NativeBitrate As String
        Get
            Return mNativeBitrate
        End Get
        Set(value As String)
            mNativeBitrate = value
        End Set
    End Property

    Public Property FramesPerSecond As Double
        Get
            Return mFramesPerSecond
        End Get
        Set(value As Double)
            mFramesPerSecond = value
        End Set
    End Property

End Class
