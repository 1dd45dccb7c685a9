' Fetches sports game, play, roster, season and week data from an XML web service and turns it
' into typed lists. Each method on API builds its own HttpClient that sends the current user's
' default credentials, makes one blocking GET request, and reads the response stream. Most list
' methods pass that stream to ConvertXMLStringToObject. That helper calls the model type's
' IAnywhereObject.FromXml, which uses XmlSerializer to read an ArrayOf… wrapper collection and
' return its inner list. GetSeasons and GetWeeks read plain arrays with DataContractSerializer,
' and GetCurrentWeek hands parsing to CurrentWeek. The shared ServiceURL and SeasonUrl must be
' assigned before any call.
Imports System.IO
Imports System.Net.Http
Imports System.Runtime.Serialization.Json
Imports System.Text
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Runtime.Serialization
Imports System.ServiceModel.Channels
Imports CalmeTia.CalmeTiaAnywhere

Namespace CalmeTiaAnywhere
Public Class API

    ''' <summary>
    ''' Base address for every GameVideo request. New Uri throws on Nothing, so callers must set it
    ''' first. Relative paths resolve under it only if it ends with a slash; without one, its last
    ''' path segment is replaced by "GameVideo/...".
    ''' </summary>
    Public Shared Property ServiceURL As String
    ''' <summary>
    ''' Used only by GetCurrentWeek, which requests this address itself with an empty relative path.
    ''' </summary>
    Public Shared Property SeasonUrl As String

    ''' <summary>
    ''' Returns the clubs of a league, or Nothing when the service answers with a non-success status
    ''' or the XML cannot be parsed.
    ''' </summary>
    Public Shared Function GetClubs(league As String) As List(Of Club)
        Dim clubs As List(Of Club) = Nothing
        Dim httpClientHandler = New HttpClientHandler()
        ' With this setting the handler answers authentication challenges with the credentials of
        ' the process's current user.
        httpClientHandler.UseDefaultCredentials = True
        ' Disposing the client at the end of the block also disposes the handler passed to its
        ' constructor.
        Using httpClient As HttpClient = New HttpClient(httpClientHandler)
            ' Asks for XML, because the XmlSerializer-based parsing below cannot read any other
            ' format.
            httpClient.DefaultRequestHeaders.Accept.TryParseAdd("application/xml")
            httpClient.BaseAddress = New Uri(ServiceURL)
            ' The league value is inserted without escaping, so it must already be safe in a query
            ' string.
            Dim task = httpClient.GetAsync(String.Format("GameVideo/GetClubs?league={0}", league))
            ' Blocks the calling thread until the request completes; a network failure surfaces
            ' here as an AggregateException rather than a Nothing result.
            task.Wait()
            Dim response As HttpResponseMessage = task.Result
            ' On a non-success status the body is never read and clubs keeps its initial Nothing.
            If response.IsSuccessStatusCode Then
                Dim readStreamTask = response.Content.ReadAsStreamAsync()
                readStreamTask.Wait()
                ' Parse errors are logged and swallowed inside FromXml, so this also yields
                ' Nothing for malformed XML.
                clubs = ConvertXMLStringToObject(Of Club)(readStreamTask.Result)
            End If
        End Using
        Return clubs
    End Function

    ''' <summary>
    ''' Same request pattern as GetClubs. The integer clubId is formatted into the query, and the
    ''' method returns Nothing on failure.
    ''' </summary>
    Public Shared Function GetGames(league As String, season As String, clubId As Integer) As List(Of Game)
        Dim games As List(Of Game) = Nothing
        Dim httpClientHandler = New HttpClientHandler()
        httpClientHandler.UseDefaultCredentials = True
        Using httpClient As HttpClient = New HttpClient(httpClientHandler)
            httpClient.DefaultRequestHeaders.Accept.TryParseAdd("application/xml")
            httpClient.BaseAddress = New Uri(ServiceURL)
            Dim task = httpClient.GetAsync(String.Format("GameVideo/GetGames?league={0}&season={1}&clubId={2}", league, season, clubId))
            task.Wait()
            Dim response As HttpResponseMessage = task.Result
            If response.IsSuccessStatusCode Then
                Dim readStreamTask = response.Content.ReadAsStreamAsync()
                readStreamTask.Wait()
                games = ConvertXMLStringToObject(Of Game)(readStreamTask.Result)
            End If
        End Using
        Return games
    End Function

    ''' <summary>
    ''' Same request pattern against the GetGameRoster endpoint, keyed by league, game key and play
    ''' id; it returns Nothing on failure.
    ''' </summary>
    Friend Shared Function GetGameRoster(league As String, gamekey As String, playId As String) As List(Of GameRoster)
        Dim roster As List(Of GameRoster) = Nothing
        Dim httpClientHandler = New HttpClientHandler()
        httpClientHandler.UseDefaultCredentials = True
        Using httpClient As HttpClient = New HttpClient(httpClientHandler)
            httpClient.DefaultRequestHeaders.Accept.TryParseAdd("application/xml")
            httpClient.BaseAddress = New Uri(ServiceURL)
            Dim task = httpClient.GetAsync(String.Format("GameVideo/GetGameRoster?league={0}&gameKey={1}&playId={2}", league, gamekey, playId))
            task.Wait()
            Dim response As HttpResponseMessage = task.Result
            If response.IsSuccessStatusCode Then
                Dim readStreamTask = response.Content.ReadAsStreamAsync()
                readStreamTask.Wait()
                roster = ConvertXMLStringToObject(Of GameRoster)(readStreamTask.Result)
            End If
        End Using
        Return roster
    End Function

    ''' <summary>
    ''' Requests plays for one game and play id from SelectPlays and returns Nothing on failure.
    ''' </summary>
    Friend Shared Function GetPlays(league As String, gamekey As String, playId As String) As List(Of Play)
        Dim plays As List(Of Play) = Nothing
        Dim httpClientHandler = New HttpClientHandler()
        httpClientHandler.UseDefaultCredentials = True
        Using httpClient As HttpClient = New HttpClient(httpClientHandler)
            httpClient.DefaultRequestHeaders.Accept.TryParseAdd("application/xml")
            httpClient.BaseAddress = New Uri(ServiceURL)

            ' None of the three values is escaped before insertion.
            Dim task = httpClient.GetAsync(String.Format("GameVideo/SelectPlays?league={0}&gameKey={1}&playId={2}", league, gamekey, playId))

            task.Wait()
            Dim response As HttpResponseMessage = task.Result
            If response.IsSuccessStatusCode Then
                Dim readStreamTask = response.Content.ReadAsStreamAsync()
                readStreamTask.Wait()
                plays = ConvertXMLStringToObject(Of Play)(readStreamTask.Result)
            End If
        End Using
        Return plays
    End Function

    ''' <summary>
    ''' Takes the same parameters as GetPlays but calls SelectPlaysMultipleGames. The parsed result
    ''' also uses the Play model.
    ''' </summary>
    Friend Shared Function GetPlaysMultipleGames(league As String, gamekey As String, playId As String) As List(Of Play)
        Dim plays As List(Of Play) = Nothing
        Dim httpClientHandler = New HttpClientHandler()
        httpClientHandler.UseDefaultCredentials = True
        Using httpClient As HttpClient = New HttpClient(httpClientHandler)
            httpClient.DefaultRequestHeaders.Accept.TryParseAdd("application/xml")
            httpClient.BaseAddress = New Uri(ServiceURL)

            Dim task = httpClient.GetAsync(String.Format("GameVideo/SelectPlaysMultipleGames?league={0}&gameKey={1}&playId={2}", league, gamekey, playId))

            task.Wait()
            Dim response As HttpResponseMessage = task.Result
            If response.IsSuccessStatusCode Then
                Dim readStreamTask = response.Content.ReadAsStreamAsync()
                readStreamTask.Wait()
                plays = ConvertXMLStringToObject(Of Play)(readStreamTask.Result)
            End If
        End Using
        Return plays
    End Function

    ''' <summary>
    ''' Unlike the model methods, this one starts from an empty array, so a non-success status
    ''' returns an empty list instead of Nothing.
    ''' </summary>
    Friend Shared Function GetSeasons(league As String) As List(Of String)
        Dim seasons As String() = {}
        Dim httpClientHandler = New HttpClientHandler()
        httpClientHandler.UseDefaultCredentials = True
        Using httpClient As HttpClient = New HttpClient(httpClientHandler)
            httpClient.DefaultRequestHeaders.Accept.TryParseAdd("application/xml")
            httpClient.BaseAddress = New Uri(ServiceURL)
            Dim task = httpClient.GetAsync(String.Format("GameVideo/GetSeasons?league={0}", league))
            task.Wait()

            Dim response As HttpResponseMessage = task.Result

            If response.IsSuccessStatusCode Then
                ' The body is read as a serialized string array in data-contract form, not as an
                ' ArrayOf… model wrapper. Exceptions from ReadObject are not caught here.
                Dim x = New System.Runtime.Serialization.DataContractSerializer(GetType(String()))
                Dim readStreamTask = response.Content.ReadAsStreamAsync
                readStreamTask.Wait()
                Dim stream As Stream = readStreamTask.Result
                ' ReadObject returns Object, and the conversion to String() happens in this
                ' assignment; a payload of another shape fails at this point.
                seasons = x.ReadObject(stream)
            End If
        End Using

        ' Always returns a list: the deserialized seasons, or empty when the request failed.
        Return seasons.ToList
    End Function
    ''' <summary>
    ''' Looks up players by name. Only the two names are URL-escaped, and a Nothing name is sent as
    ''' an empty parameter.
    ''' </summary>
    Friend Shared Function GetPlayers(league As String, nickname As String, lastname As String) As List(Of Player)
        Dim players As List(Of Player) = Nothing
        Dim httpClientHandler = New HttpClientHandler()
        httpClientHandler.UseDefaultCredentials = True
        Using httpClient As HttpClient = New HttpClient(httpClientHandler)
            httpClient.DefaultRequestHeaders.Accept.TryParseAdd("application/xml")
            httpClient.BaseAddress = New Uri(ServiceURL)
            ' For example, nickname Nothing and lastname "O Neil" produce
            ' "nickname=&lastname=O%20Neil".
            Dim task = httpClient.GetAsync(String.Format("GameVideo/GetPlayerByName?league={0}&nickname={1}&lastname={2}", league, Uri.EscapeDataString(If(nickname, "")), Uri.EscapeDataString(If(lastname, ""))))
            task.Wait()
            Dim response As HttpResponseMessage = task.Result
            If response.IsSuccessStatusCode Then
                Dim readStreamTask = response.Content.ReadAsStreamAsync()
                readStreamTask.Wait()
                players = ConvertXMLStringToObject(Of Player)(readStreamTask.Result)
            End If
        End Using
        Return players
    End Function

    ''' <summary>
    ''' Every filter except league is optional, and a Nothing or empty string leaves that parameter
    ''' out of the query. Non-success status or bad XML returns Nothing.
    ''' </summary>
    Friend Shared Function GetPlaysByPlayer(league As String, Optional season As String = "", Optional seasonType As String = "", Optional week As String = "",
                                            Optional quarter As String = "", Optional playerId As String = "", Optional playerIdPP As String = "",
                                            Optional division As String = "", Optional conference As String = "", Optional clubId As String = "",
                                            Optional videoType As String = "", Optional down As String = "", Optional yardsToGoFrom As String = "",
                                            Optional yardsToGoTo As String = "", Optional yardlineFrom As String = "", Optional yardlineTo As String = "",
                                            Optional statYardsFrom As String = "", Optional statYardsTo As String = "", Optional statId As String = "",
                                            Optional playDescription As String = "", Optional numberOfItems As String = "",
                                            Optional doOrPPSearch As Boolean = False, Optional doNotPPSearch As Boolean = False, Optional timeRemaining As String = "15:00") As List(Of PlaySearchResult)
        Dim plays As List(Of PlaySearchResult) = Nothing
        Dim httpClientHandler = New HttpClientHandler()
        httpClientHandler.UseDefaultCredentials = True
        Using httpClient As HttpClient = New HttpClient(httpClientHandler)
            httpClient.DefaultRequestHeaders.Accept.TryParseAdd("application/xml")
            httpClient.BaseAddress = New Uri(ServiceURL)

            ' Example: league "L", week "3" and the other defaults build
            ' "GameVideo/GetPlaysByPlayer?league=L&week=3&timeRemaining=15:00&doOrPPSearch=False&doNotPPSearch=False".
            Dim urlBuilder As New StringBuilder
            urlBuilder.AppendFormat("GameVideo/GetPlaysByPlayer?league={0}", league)
            ' Parameters are appended in a fixed order after league, so the league parameter is
            ' always the one that follows "?".
            If String.IsNullOrEmpty(season) = False Then urlBuilder.AppendFormat("&season={0}", season)
            If String.IsNullOrEmpty(seasonType) = False Then urlBuilder.AppendFormat("&seasonType={0}", seasonType)
            If String.IsNullOrEmpty(week) = False Then urlBuilder.AppendFormat("&week={0}", week)
            If String.IsNullOrEmpty(quarter) = False Then urlBuilder.AppendFormat("&quarter={0}", quarter)
            If String.IsNullOrEmpty(playerId) = False Then urlBuilder.AppendFormat("&playerId={0}", playerId)
            If String.IsNullOrEmpty(playerIdPP) = False Then urlBuilder.AppendFormat("&playerIdPP={0}", playerIdPP)
            If String.IsNullOrEmpty(division) = False Then urlBuilder.AppendFormat("&division={0}", division)
            If String.IsNullOrEmpty(conference) = False Then urlBuilder.AppendFormat("&conference={0}", conference)
            If String.IsNullOrEmpty(clubId) = False Then urlBuilder.AppendFormat("&clubId={0}", clubId)
            If String.IsNullOrEmpty(videoType) = False Then urlBuilder.AppendFormat("&videoType={0}", videoType)
            If String.IsNullOrEmpty(down) = False Then urlBuilder.AppendFormat("&down={0}", down)
            If String.IsNullOrEmpty(yardsToGoFrom) = False Then urlBuilder.AppendFormat("&yardsToGoFrom={0}", yardsToGoFrom)
            If String.IsNullOrEmpty(yardsToGoTo) = False Then urlBuilder.AppendFormat("&yardsToGoTo={0}", yardsToGoTo)
            If String.IsNullOrEmpty(yardlineFrom) = False Then urlBuilder.AppendFormat("&yardlineFrom={0}", yardlineFrom)
            If String.IsNullOrEmpty(yardlineTo) = False Then urlBuilder.AppendFormat("&yardlineTo={0}", yardlineTo)
            If String.IsNullOrEmpty(statYardsFrom) = False Then urlBuilder.AppendFormat("&statYardsFrom={0}", statYardsFrom)
            If String.IsNullOrEmpty(statYardsTo) = False Then urlBuilder.AppendFormat("&statYardsTo={0}", statYardsTo)
            If String.IsNullOrEmpty(statId) = False Then urlBuilder.AppendFormat("&statId={0}", statId)
            ' Only the free-text description is escaped; the other values go into the query
            ' unchanged.
            If String.IsNullOrEmpty(playDescription) = False Then urlBuilder.AppendFormat("&playDescription={0}", Uri.EscapeDataString(playDescription))
            If String.IsNullOrEmpty(numberOfItems) = False Then urlBuilder.AppendFormat("&numberOfItems={0}", numberOfItems)
            ' The "15:00" default means this parameter is sent on every call unless the caller
            ' passes an empty string or Nothing.
            If String.IsNullOrEmpty(timeRemaining) = False Then urlBuilder.AppendFormat("&timeRemaining={0}", timeRemaining)
            ' The Boolean converts to the string "True" or "False", which is never empty, so both
            ' flags are appended on every call.
            If String.IsNullOrEmpty(doOrPPSearch) = False Then urlBuilder.AppendFormat("&doOrPPSearch={0}", doOrPPSearch)
            If String.IsNullOrEmpty(doNotPPSearch) = False Then urlBuilder.AppendFormat("&doNotPPSearch={0}", doNotPPSearch)

            Dim task = httpClient.GetAsync(urlBuilder.ToString())
            task.Wait()
            Dim response As HttpResponseMessage = task.Result
            If response.IsSuccessStatusCode Then
                Dim readStreamTask = response.Content.ReadAsStreamAsync()
                readStreamTask.Wait()

                plays = ConvertXMLStringToObject(Of PlaySearchResult)(readStreamTask.Result)
            End If
        End Using
        Return plays
    End Function

    ''' <summary>
    ''' Works like GetPlaysByPlayer, but several filters are Integer with a default of -1 and there
    ''' are no search-flag parameters.
    ''' </summary>
    Friend Shared Function GetPlaySearch(league As String, Optional season As String = "", Optional seasonType As String = "", Optional week As String = "",
                                         Optional quarter As String = "", Optional playerId As String = "", Optional playerIdPP As String = "",
                                         Optional division As String = "", Optional conference As String = "", Optional clubId As Integer = -1,
                                         Optional videoType As String = "", Optional down As String = "", Optional yardsToGoFrom As Integer = -1,
                                         Optional yardsToGoTo As Integer = -1, Optional yardlineFrom As Integer = -1, Optional yardlineTo As Integer = -1,
                                         Optional statYardsFrom As Integer = -1, Optional statYardsTo As Integer = -1, Optional statId As String = "",
                                         Optional playDescription As String = "", Optional numberOfItems As Integer = -1, Optional timeRemaining As String = "15:00") As List(Of PlaySearchResult)
        Dim plays As List(Of PlaySearchResult) = Nothing
        Dim httpClientHandler = New HttpClientHandler()
        httpClientHandler.UseDefaultCredentials = True
        Using httpClient As HttpClient = New HttpClient(httpClientHandler)
            httpClient.DefaultRequestHeaders.Accept.TryParseAdd("application/xml")
            httpClient.BaseAddress = New Uri(ServiceURL)

            Dim urlBuilder As New StringBuilder
            urlBuilder.AppendFormat("GameVideo/GetPlaySearch?league={0}", league)
            If String.IsNullOrEmpty(season) = False Then urlBuilder.AppendFormat("&season={0}", season)
            If String.IsNullOrEmpty(seasonType) = False Then urlBuilder.AppendFormat("&seasonType={0}", seasonType)
            If String.IsNullOrEmpty(week) = False Then urlBuilder.AppendFormat("&week={0}", week)
            If String.IsNullOrEmpty(quarter) = False Then urlBuilder.AppendFormat("&quarter={0}", quarter)
            If String.IsNullOrEmpty(playerId) = False Then urlBuilder.AppendFormat("&playerId={0}", playerId)
            If String.IsNullOrEmpty(playerIdPP) = False Then urlBuilder.AppendFormat("&playerIdPP={0}", playerIdPP)
            If String.IsNullOrEmpty(division) = False Then urlBuilder.AppendFormat("&division={0}", division)
            If String.IsNullOrEmpty(conference) = False Then urlBuilder.AppendFormat("&conference={0}", conference)
            ' An Integer converts to a non-empty string such as "-1", so every integer filter is
            ' appended even at its default. For example, the defaults send
            ' "&clubId=-1&yardsToGoFrom=-1&yardsToGoTo=-1" and so on.
            If String.IsNullOrEmpty(clubId) = False Then urlBuilder.AppendFormat("&clubId={0}", clubId)
            If String.IsNullOrEmpty(videoType) = False Then urlBuilder.AppendFormat("&videoType={0}", videoType)
            If String.IsNullOrEmpty(down) = False Then urlBuilder.AppendFormat("&down={0}", down)
            If String.IsNullOrEmpty(yardsToGoFrom) = False Then urlBuilder.AppendFormat("&yardsToGoFrom={0}", yardsToGoFrom)
            If String.IsNullOrEmpty(yardsToGoTo) = False Then urlBuilder.AppendFormat("&yardsToGoTo={0}", yardsToGoTo)
            If String.IsNullOrEmpty(yardlineFrom) = False Then urlBuilder.AppendFormat("&yardlineFrom={0}", yardlineFrom)
            If String.IsNullOrEmpty(yardlineTo) = False Then urlBuilder.AppendFormat("&yardlineTo={0}", yardlineTo)
            If String.IsNullOrEmpty(statYardsFrom) = False Then urlBuilder.AppendFormat("&statYardsFrom={0}", statYardsFrom)
            If String.IsNullOrEmpty(statYardsTo) = False Then urlBuilder.AppendFormat("&statYardsTo={0}", statYardsTo)
            If String.IsNullOrEmpty(statId) = False Then urlBuilder.AppendFormat("&statId={0}", statId)
            If String.IsNullOrEmpty(playDescription) = False Then urlBuilder.AppendFormat("&playDescription={0}", Uri.EscapeDataString(playDescription))
            ' numberOfItems follows the same rule and is sent as "-1" when left at its default.
            If String.IsNullOrEmpty(numberOfItems) = False Then urlBuilder.AppendFormat("&numberOfItems={0}", numberOfItems)
            If String.IsNullOrEmpty(timeRemaining) = False Then urlBuilder.AppendFormat("&timeRemaining={0}", timeRemaining)

            Dim task = httpClient.GetAsync(urlBuilder.ToString())
            task.Wait()
            Dim response As HttpResponseMessage = task.Result
            If response.IsSuccessStatusCode Then
                Dim readStreamTask = response.Content.ReadAsStreamAsync()
                readStreamTask.Wait()

                plays = ConvertXMLStringToObject(Of PlaySearchResult)(readStreamTask.Result)
            End If
        End Using
        Return plays
    End Function

    ''' <summary>
    ''' Returns the weeks of a season as two-digit strings. A failed request yields an empty list.
    ''' </summary>
    Friend Shared Function GetWeeks(league As String, season As String, seasonType As String) As List(Of String)
        Dim weeks As Integer() = {}
        Dim httpClientHandler = New HttpClientHandler()
        httpClientHandler.UseDefaultCredentials = True
        Using httpClient As HttpClient = New HttpClient(httpClientHandler)
            httpClient.DefaultRequestHeaders.Accept.TryParseAdd("application/xml")
            httpClient.BaseAddress = New Uri(ServiceURL)
            Dim task = httpClient.GetAsync(String.Format("GameVideo/GetWeeks?league={0}&season={1}&seasonType={2}", league, season, seasonType))
            task.Wait()

            Dim response As HttpResponseMessage = task.Result

            If response.IsSuccessStatusCode Then
                ' The payload is read as an integer array in data-contract form; exceptions are
                ' not caught.
                Dim x = New System.Runtime.Serialization.DataContractSerializer(GetType(Integer()))
                Dim readStreamTask = response.Content.ReadAsStreamAsync
                readStreamTask.Wait()
                Dim stream As Stream = readStreamTask.Result
                weeks = x.ReadObject(stream)
            End If
        End Using

        ' Converts each week number to text so the result matches the string week values used by
        ' the query methods.
        Dim ws As New List(Of String)
        For Each w In weeks.ToList()
            ' The "00" format pads to two digits: 3 becomes "03" and 17 stays "17".
            ws.Add(w.ToString("00"))
        Next

        Return ws
    End Function

    ''' <summary>
    ''' Reads the current week from SeasonUrl rather than ServiceURL.
    ''' </summary>
    Friend Shared Function GetCurrentWeek() As CurrentWeek
        Dim w As CurrentWeek = Nothing
        Dim httpClientHandler = New HttpClientHandler()
        httpClientHandler.UseDefaultCredentials = True
        Using httpClient As HttpClient = New HttpClient(httpClientHandler)
            ' Asks for "text/xml", where the other methods ask for "application/xml".
            httpClient.DefaultRequestHeaders.Accept.TryParseAdd("text/xml")
            httpClient.BaseAddress = New Uri(SeasonUrl)
            ' An empty relative path resolves to the base address itself.
            Dim task = httpClient.GetAsync("")
            task.Wait()
            Dim response As HttpResponseMessage = task.Result
            ' No status check is made here, so the body is read and handed to CurrentWeek.FromXml
            ' whatever the response code.
            Dim content = response.Content.ReadAsStreamAsync()

            content.Wait()
            w = CurrentWeek.FromXml(content.Result)

        End Using
        Return w
    End Function

    ''' <summary>
    ''' Generic bridge to the per-type parsers. The constraints let it create a T with New and call
    ''' the interface's FromXml on it.
    ''' </summary>
    Private Shared Function ConvertXMLStringToObject(Of T As {IAnywhereObject(Of T), New})(rawXml As Stream) As List(Of T)
        ' The instance exists only to reach the interface method, because interface members need
        ' an instance; its own fields are never used.
        Dim x As New T
        Return x.FromXml(rawXml)
    End Function

End Class

''' <summary>
''' One club record from the service, used both as the element type inside ClubCollection and as the
''' entry point for parsing a club list.
''' </summary>
<Serializable>
<System.Xml.Serialization.XmlRoot(ElementName:="Club", Namespace:="http://schemas.datacontract.org/2004/07/CalmeTiaAnywhereAPI.Models")>
Public Class Club
    Implements IAnywhereObject(Of Club)
    <XmlElement("Club_Id")>
    Public Club_Id As Integer
    <XmlElement("Club_Name")>
    Public Club_Name As String
    <XmlElement("Conference")>
    Public Conference As String
    <XmlElement("Division")>
    Public Division As String

    ''' <summary>
    ''' Builds an XmlSerializer for the ArrayOfClub wrapper and returns the repeated Club elements
    ''' as a list.
    ''' </summary>
    Private Shared Function FromXml(xmlStream As Stream) As List(Of Club)
        Dim collection As ClubCollection = Nothing
        Dim s As New XmlSerializer(GetType(ClubCollection))
        Try
            ' Deserialize returns Object and is cast to ClubCollection in this assignment.
            collection = s.Deserialize(xmlStream)
        Catch ex As Exception
            ' Any parse failure is written to the trace listeners and swallowed, leaving
            ' collection as Nothing.
            Trace.WriteLine(ex)
        End Try
        ' Both a failed parse and a missing root lead to Nothing, so callers cannot tell these
        ' cases apart.
        If collection Is Nothing Then
            Return Nothing
        Else
            Return collection.Clubs
        End If
    End Function

    ''' <summary>
    ''' Interface implementation that forwards to the shared parser, so ConvertXMLStringToObject can
    ''' reach it through IAnywhereObject.
    ''' </summary>
    Public Function IAnywhereObject_FromXml(xmlStream As Stream) As List(Of Club) Implements IAnywhereObject(Of Club).FromXml
        Return FromXml(xmlStream)
    End Function
End Class

''' <summary>
''' Matches the ArrayOfClub root. The XmlElement attribute on Clubs maps each Club child straight
''' into the list, with no extra container element between them.
''' </summary>
<Serializable>
<System.Xml.Serialization.XmlRoot(ElementName:="ArrayOfClub", Namespace:="http://schemas.datacontract.org/2004/07/CalmeTiaAnywhereAPI.Models")>
Public Class ClubCollection
    Private _Clubs As List(Of Club)

    <System.Xml.Serialization.XmlElement(ElementName:="Club", Namespace:="http://schemas.datacontract.org/2004/07/CalmeTiaAnywhereAPI.Models")>
    Public Property Clubs() As List(Of Club)
        Get
            Return _Clubs
        End Get
        Set(ByVal value As List(Of Club))
            _Clubs = value
        End Set
    End Property
End Class

''' <summary>
''' One game record. Scores and times stay as strings, and only Game_Date and Gamekey are typed.
''' </summary>
<Serializable>
<XmlRoot(ElementName:="Game", Namespace:="http://schemas.datacontract.org/2004/07/CalmeTiaAnywhereAPI.Models")>
Public Class Game
    Implements IAnywhereObject(Of Game)
    <XmlElement("Gamekey")>
    Public Gamekey As Integer
    <XmlElement("Season")>
    Public Season As String
    <XmlElement("Season_Type")>
    Public Season_Type As String
    <XmlElement("Week")>
    Public Week As String
    ''' <summary>
    ''' The value must parse as an XML date-time. If it does not, the whole deserialization fails
    ''' and FromXml returns Nothing for the entire list.
    ''' </summary>
    <XmlElement("Game_Date")>
    Public Game_Date As Date
    <XmlElement("HomeClubCityName")>
    Public HomeClubCityName As String
    <XmlElement("VisitClubCityName")>
    Public VisitClubCityName As String
    <XmlElement("HomeClubName")>
    Public HomeClubName As String
    <XmlElement("VisitClubName")>
    Public VisitClubName As String
    <XmlElement("HomeClubCode")>
    Public HomeClubCode As String
    <XmlElement("VisitClubCode")>
    Public VisitClubCode As String
    <XmlElement("HomeScore")>
    Public HomeScore As String
    <XmlElement("VisitScore")>
    Public VisitScore As String
    <XmlElement("StartTime")>
    Public StartTime As String
    <XmlElement("StartTimeET")>
    Public StartTimeET As String

    ''' <summary>
    ''' Same pattern as Club.FromXml, applied to the nested GameCollection wrapper.
    ''' </summary>
    Private Shared Function FromXml(xmlStream As Stream) As List(Of Game)
        Dim collection As GameCollection = Nothing
        Dim s As New XmlSerializer(GetType(GameCollection))
        Try
            collection = s.Deserialize(xmlStream)
        Catch ex As Exception
            Trace.WriteLine(ex)
        End Try
        If collection Is Nothing Then
            Return Nothing
        Else
            Return collection.Games
        End If
    End Function

    Public Function IAnywhereObject_FromXml(xmlStream As Stream) As List(Of Game) Implements IAnywhereObject(Of Game).FromXml
        Return FromXml(xmlStream)
    End Function

    ''' <summary>
    ''' Nested inside Game, so outside code refers to it as Game.GameCollection. It maps the
    ''' ArrayOfGame root and its repeated Game elements.
    ''' </summary>
    <Serializable>
    <System.Xml.Serialization.XmlRoot(ElementName:="ArrayOfGame", Namespace:="http://schemas.datacontract.org/2004/07/CalmeTiaAnywhereAPI.Models")>
    Public Class GameCollection
        Private _Games As List(Of Game)

        <System.Xml.Serialization.XmlElement(ElementName:="Game", Namespace:="http://schemas.datacontract.org/2004/07/CalmeTiaAnywhereAPI.Models")>
        Public Property Games() As List(Of Game)
            Get
                Return _Games
            End Get
            Set(ByVal value As List(Of Game))
                _Games = value
            End Set
        End Property
    End Class

End Class

''' <summary>
''' One play record. It has no XmlRoot of its own; its element name and namespace come from the
''' XmlElement attribute on PlayCollection.Plays.
''' </summary>
Public Class Play
    Implements IAnywhereObject(Of Play)

    ''' <summary>
    ''' A bare XmlElement attribute maps each field to a child element with the same name as the
    ''' field.
    ''' </summary>
    <XmlElement>
    Public GameKey As Integer
    <XmlElement>
    Public Season As String
    <XmlElement>
    Public Season_Type As String
    <XmlElement>
    Public Week As String
    <XmlElement>
    Public PlayId As String
    ''' <summary>
    ''' Stored as Double, so the element must hold a numeric value or the whole list fails to parse.
    ''' </summary>
    <XmlElement>
    Public Sequence As Double
    <XmlElement>
    Public ClockTime As String
    <XmlElement>
    Public PrePlayByPlay As String
    <XmlElement>
    Public PossessionTeam As String
    <XmlElement>
    Public Down As String
    <XmlElement>
    Public YardsToGo As String
    <XmlElement>
    Public YardLine As String
    <XmlElement>
    Public Quarter As String
    <XmlElement>
    Public PlayDescription As String
    <XmlElement>
    Public HomeClub As String
    <XmlElement>
    Public VisitClub As String
    <XmlElement>
    Public HomeClubName As String
    <XmlElement>
    Public VisitClubName As String
    <XmlElement>
    Public TimeOfDay As String
    <XmlElement>
    Public GameStartTime As String
    <XmlElement>
    Public GameStartTimeET As String
    <XmlElement>
    Public GameDate As String


    ''' <summary>
    ''' Parses an ArrayOfPlay document into its list of plays, returning Nothing after logging any
    ''' exception.
    ''' </summary>
    Private Shared Function FromXml(xmlStream As Stream) As List(Of Play)
        Dim collection As PlayCollection = Nothing
        Dim s As New XmlSerializer(GetType(PlayCollection))
        Try
            collection = s.Deserialize(xmlStream)
        Catch ex As Exception
            Trace.WriteLine(ex)
        End Try
        If collection Is Nothing Then
            Return Nothing
        Else
            Return collection.Plays
        End If
    End Function

    ''' <summary>
    ''' Declared Private, so this method is reachable only through IAnywhereObject(Of Play); that is
    ''' how ConvertXMLStringToObject calls it.
    ''' </summary>
    Private Function IAnywhereObject_FromXml(ByVal xmlStream As Stream) As List(Of Play) Implements IAnywhereObject(Of Play).FromXml
        Return FromXml(xmlStream)
    End Function
End Class

''' <summary>
''' Wrapper matching the ArrayOfPlay root. Its repeated Play children fill the Plays list.
''' </summary>
<XmlRoot(ElementName:="ArrayOfPlay", Namespace:="http://schemas.datacontract.org/2004/07/CalmeTiaAnywhereAPI.Models")>
Public Class PlayCollection
    Private _Plays As List(Of Play)

    <System.Xml.Serialization.XmlElement(ElementName:="Play", Namespace:="http://schemas.datacontract.org/2004/07/CalmeTiaAnywhereAPI.Models")>
    Public Property Plays() As List(Of Play)
        Get
            Return _Plays
        End Get
        Set(ByVal value As List(Of Play))
            _Plays = value
        End Set
    End Property
End Class

End Namespace
