Namespace Models
Public Class Game
    ' XML File Fields HeaderType
    Public Property GameFileName As String

    ' XML File Fields HeaderType
    Friend Property XmlVersion As [Global].eXMLVersion

    ' XML File Fields HeaderType
    Public Property League As String

    ' XML File Fields GameInfoType
    Public Property GameKey As Integer

    ' XML File Fields GameInfoType
    Public Property Season As Integer

    ' XML File Fields GameInfoType
    Public Property SeasonType As String

    ' XML File Fields GameInfoType
    Public Property Week As String

    ' XML File Fields GameInfoType
    Public Property HomeClubCode As String

    ' XML File Fields GameInfoType
    Public Property VisitClubCode As String

    ' XML File Fields GameInfoType
    Public Property HomeScore As Integer

    ' XML File Fields GameInfoType
    Public Property VisitScore As Integer

    ' XML File Fields GameInfoType
    Public Property GameDescription As String

    ' XML File Fields SiteType
    Public Property HomeClubName As String

    ' XML File Fields SiteType
    Public Property HomeClubCityName As String

    ' XML File Fields SiteType
    Public Property HomeClubId As Integer

    ' XML File Fields SiteType
    Public Property VisitClubName As String

    ' XML File Fields SiteType
    Public Property VisitClubCityName As String

    ' XML File Fields SiteType
    Public Property VisitClubId As Integer

    ' XML File Fields GameInfoType
    Public Property GameStartTime As String

    ' XML File Fields GameInfoType
    Public Property GameStartTimeET As DateTime

    ' XML File Fields GameInfoType
    Public Property GameDate() As DateTime

    ' XML File Fields GameInfoType
    Public Property SiteId() As Integer

    ' XML File Fields GameInfoType
    Public Property SiteCity() As String

    ' XML File Fields GameInfoType
    Public Property SiteState() As String

    ' XML File Fields GameInfoType
    Public Property SiteRoofType() As String

    ' Plays contained in the game
    Public Property Plays As List(Of Play)

    ''' <summary>
    ''' This is initialised so a new Game never has Nothing for Cameras.
    ''' </summary>
    Public Property Cameras As CameraSources = New CameraSources

    Public ReadOnly Property GameFileRelativePath As String
        Get
            ' Week text is used as is here, while the media path helpers convert it with CInt and
            ' throw on non-numeric weeks. For example, Week "3" with Matchup "A vs B" ends the
            ' path in "\3\A vs B".
            Return Me.League & "\" & Me.Season & "\" & Me.SeasonType & "\" & Me.Week & "\" & Me.Matchup
        End Get
    End Property

    Public ReadOnly Property Matchup As String
        Get
            ' The home club comes first. The result is used as a folder name in both the game and
            ' media paths, so club names must be valid in a path.
            Return Me.HomeClubName + " vs " + Me.VisitClubName
        End Get
    End Property
End Class
End Namespace
