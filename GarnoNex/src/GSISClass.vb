' Downloads current-week, scoreboard and body-part XML from the address in the GSIS_URL app
' setting, saves each response to a file one folder above Application.UserAppDataPath, and reads
' those files back when a download fails. Creating a GSISClass runs Load, which first resolves
' season, season type and week (while the season is still empty). It then builds the scores URL
' from those three values and rebuilds Games from the saved scores file. Body parts are shared by
' all instances and loaded on the first read of BodyParts. Play and Game hold the parsed data, and
' Play also converts play-by-play XML into a list.
Imports System.Configuration
Imports System.IO
Imports System.Text
Imports System.Xml
Public Class GSISClass

    'private vars
    Private mXmlDoc As New XmlDocument
    Private mGames As New List(Of Game)

    ''' <summary>
    ''' Because these paths sit one folder above UserAppDataPath, the cache files live in that
    ''' parent folder rather than inside UserAppDataPath itself.
    ''' </summary>
    Private mXmlPathGames As String = String.Format("{0}\scores.xml", Directory.GetParent(Application.UserAppDataPath).ToString)
    Private mXmlPathPlays As String = String.Format("{0}\gsisplaybyplay.xml", Directory.GetParent(Application.UserAppDataPath).ToString)
    Private mXmlPathCurrentWeek As String = String.Format("{0}\currentweek.xml", Directory.GetParent(Application.UserAppDataPath).ToString)
    ''' <summary>
    ''' An empty season means the current week has not been resolved yet. Load checks this, so after
    ''' one successful LoadCurrentWeek the same week is reused for every later Load on this
    ''' instance.
    ''' </summary>
    Private mSeason As String = ""
    Private mSeasonType As String = ""
    Private mWeek As String = ""
    Private mLastPlaysUpdateSuccessful As Boolean
    Private mLastGamesUpdateSuccessful As Boolean
    Private mLastRosterUpdateSuccessful As Boolean
    ''' <summary>
    ''' Shared, so all GSISClass instances see one body-part list and one cache file.
    ''' </summary>
    Private Shared mXmlPathBodyParts As String = String.Format("{0}\bodyparts.xml", Directory.GetParent(Application.UserAppDataPath).ToString)
    Private Shared mBodyParts As List(Of BodyPart)

    'public accessibility
    Public ReadOnly Property LastPlaysUpdateSuccessful As Boolean
        Get
            Return mLastPlaysUpdateSuccessful
        End Get
    End Property
    Public ReadOnly Property LastGamesUpdateSuccessful As Boolean
        Get
            Return mLastGamesUpdateSuccessful
        End Get
    End Property
    Public ReadOnly Property LastRosterUpdateSuccessful As Boolean
        Get
            Return mLastRosterUpdateSuccessful
        End Get
    End Property

    Public ReadOnly Property Games As List(Of Game)
        Get
            Return mGames
        End Get
    End Property
    Public Shared ReadOnly Property BodyParts As List(Of BodyPart)
        Get
            ' The list is loaded on first read. If loading fails before the list is created, this
            ' stays Nothing, the getter returns Nothing, and the next read tries again.
            If mBodyParts Is Nothing Then
                LoadBodyParts()
            End If
            Return mBodyParts
        End Get
    End Property

    ''' <summary>
    ''' Fills mSeason, mSeasonType and mWeek from the CurrentWeek root element, preferring a fresh
    ''' download and falling back to the saved copy.
    ''' </summary>
    Private Sub LoadCurrentWeek()
        Dim sXml As String = ""
        Dim xNode As XmlNode = Nothing

        Try
            sXml = util.HttpGetString(String.Format("{0}/currentweek.xml", ConfigurationManager.AppSettings("GSIS_URL").ToString), Encoding.UTF8, 0)
            util.SaveLocalXML(sXml, mXmlPathCurrentWeek)
        Catch ex As Exception
            ' If the download fails and no saved file exists, sXml stays empty and LoadXml throws.
            ' That exception reaches the inner Try in Load, so the games flag becomes False and
            ' the season stays empty.
            If File.Exists(mXmlPathCurrentWeek) Then
                sXml = File.ReadAllText(mXmlPathCurrentWeek)
            End If
        End Try
        mXmlDoc.LoadXml(sXml)
        ' A document whose root is not CurrentWeek gives Nothing here, and the attribute reads
        ' then throw. Load handles this the same way as a failed download.
        xNode = mXmlDoc.SelectSingleNode("CurrentWeek")
        mSeason = xNode.Attributes("Season").Value
        mSeasonType = xNode.Attributes("SeasonType").Value
        mWeek = xNode.Attributes("Week").Value

    End Sub
    ''' <summary>
    ''' Friend and called from the constructor. Failures are recorded in mLastGamesUpdateSuccessful
    ''' instead of being thrown, and the outer Try swallows any parsing errors from LoadGames.
    ''' </summary>
    Friend Sub Load()
        Try
            Try
                If mSeason = "" Then
                    LoadCurrentWeek()
                End If

                ' The URL takes the form base/Season/SeasonType/Week/scores.xml. The flag is set
                ' True only after both the download and the save succeed.
                util.SaveLocalXML(util.HttpGetString(String.Format("{0}/{1}/{2}/{3}/scores.xml", ConfigurationManager.AppSettings("GSIS_URL").ToString, mSeason, mSeasonType, mWeek), Encoding.UTF8, 0), mXmlPathGames)
                mLastGamesUpdateSuccessful = True
            Catch ex As Exception
                mLastGamesUpdateSuccessful = False

            End Try

            ' Runs even when the download failed, so Games is rebuilt from the previously saved
            ' scores, and LastGamesUpdateSuccessful tells callers the data may be stale.
            If File.Exists(mXmlPathGames) Then LoadGames()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The document is loaded before Clear, so an unreadable file leaves the old Games list intact.
    ''' An error inside the loop, however, leaves a partly rebuilt list.
    ''' </summary>
    Private Sub LoadGames()
        Dim oGame As Game = Nothing
        mXmlDoc.Load(mXmlPathGames)
        mGames.Clear()
        ' Each child of Scoreboard becomes one Game. Season, type and week come from this
        ' instance's fields, not from the scoreboard XML.
        For Each xNode As XmlNode In mXmlDoc.SelectSingleNode("Scoreboard").ChildNodes
            oGame = New Game
            oGame.Season = mSeason
            oGame.SeasonType = mSeasonType
            oGame.Week = mWeek
            SetGameProperties(oGame, xNode)
            mGames.Add(oGame)
        Next

    End Sub
    ''' <summary>
    ''' A missing attribute makes Attributes(...) return Nothing, and .Value then throws. An empty
    ''' GameKey or ScoreQuarter keeps the Game default of 0, and scores are kept as text.
    ''' </summary>
    Private Sub SetGameProperties(ByRef g As Game, ByRef node As XmlNode)
        If Not node.Attributes("GameKey").Value = "" Then
            g.GameKey = Convert.ToInt32(node.Attributes("GameKey").Value)
        End If


        g.HomeClubCode = node.Attributes("HomeClubCode").Value
        g.HomeClubName = node.Attributes("HomeClubName").Value
        g.HomeClubNickName = node.Attributes("HomeClubNickName").Value
        g.HomeTeamScore = node.Attributes("HomeTeamScore").Value

        g.VisitorClubCode = node.Attributes("VisitorClubCode").Value
        g.VisitorClubName = node.Attributes("VisitorClubName").Value
        g.VisitorClubNickName = node.Attributes("VisitorClubNickName").Value
        g.VisitorTeamScore = node.Attributes("VisitorTeamScore").Value

        g.LastPlayDescription = node.Attributes("LastPlayDescription").Value

        g.ScoreClubCode = node.Attributes("ScoreClubCode").Value
        g.ScoreDescription = node.Attributes("ScoreDescription").Value

        If Not node.Attributes("ScoreQuarter").Value = "" Then
            g.ScoreQuarter = Convert.ToInt32(node.Attributes("ScoreQuarter").Value)
        End If
        g.ScoreClockTime = node.Attributes("ScoreClockTime").Value

        g.Phase = node.Attributes("Phase").Value
        g.ClockTime = node.Attributes("ClockTime").Value
        g.GameDate = node.Attributes("GameDate").Value
        g.StartTime = node.Attributes("StartTime").Value
        g.StartTimeET = node.Attributes("StartTimeET").Value

    End Sub 'SetGameProperties

    ''' <summary>
    ''' Asks the shared play updater to refresh, then copies its plays into the game only when it is
    ''' the global current game, matched by GameKey. Any other game keeps the plays it already has.
    ''' </summary>
    Public Sub LoadPlays(ByRef game As Game)
        Try
            If Not game Is Nothing Then
                [Global].gPlayUpdater.RunUpdatePlays()
                If Not [Global].CurrentGame Is Nothing _
                    AndAlso game.GameKey = [Global].CurrentGame.GameKey Then

                    ' An empty or missing PrevPlays leaves the game's existing plays in place
                    ' instead of clearing them.
                    If Not [Global].gPlayUpdater.PrevPlays Is Nothing AndAlso [Global].gPlayUpdater.PrevPlays.Count > 0 Then
                        game.Plays.Clear()
                        game.Plays.AddRange([Global].gPlayUpdater.PrevPlays)
                    End If

                End If
                ' The plays flag reflects the updater's last run. The roster flag is only ever
                ' changed here, and only to False when an exception occurs.
                mLastPlaysUpdateSuccessful = [Global].gPlayUpdater.mLastPlaysUpdateSuccessful
            End If
        Catch ex As Exception
            mLastPlaysUpdateSuccessful = False
            mLastRosterUpdateSuccessful = False
        End Try

    End Sub 'LoadPlays

    ''' <summary>
    ''' Fills the shared body-part list, preferring a fresh download and otherwise using the saved
    ''' file. Every error is swallowed.
    ''' </summary>
    Private Shared Sub LoadBodyParts()
        Dim sXml As String = ""
        Dim bp As BodyPart = Nothing
        Dim oXmlDoc As New XmlDocument
        Dim xNode As XmlNode


        Try
            sXml = util.HttpGetString(String.Format("{0}/IVRS/bodyparts.xml", ConfigurationManager.AppSettings("GSIS_URL").ToString), Encoding.UTF8, 0)
            util.SaveLocalXML(sXml, mXmlPathBodyParts)
        Catch ex As Exception

        End Try

        Try
            ' The saved file is read only when the download produced an empty string. Downloaded
            ' content is used even if saving it failed.
            If sXml = "" AndAlso File.Exists(mXmlPathBodyParts) Then
                sXml = File.ReadAllText(mXmlPathBodyParts)
            End If
            oXmlDoc.LoadXml(sXml)

            If Not oXmlDoc Is Nothing Then
                ' The list is created before parsing, so an error in the loop leaves a partial,
                ' non-Nothing list that the BodyParts getter will not reload. If LoadXml fails
                ' first, the list stays Nothing.
                mBodyParts = New List(Of BodyPart)

                xNode = oXmlDoc.SelectSingleNode("BodyParts")

                ' Each child of the BodyParts element becomes one BodyPart. If that element is
                ' missing, xNode is Nothing, the loop throws, and the list stays empty.
                For Each Node As XmlNode In xNode

                    bp = New BodyPart
                    bp.ID = Node.Attributes("ID").Value
                    bp.Name = Node.Attributes("Name").Value
                    bp.LetterAbbreviation = Node.Attributes("LetterAbbreviation").Value
                    bp.Active = Node.Attributes("Active").Value
                    mBodyParts.Add(bp)
                Next
            End If
        Catch ex As Exception

        End Try

    End Sub 'LoadBodyParts

    ''' <summary>
    ''' Construction does network and file I/O through Load, so Games is already populated, or left
    ''' empty on failure, when New returns.
    ''' </summary>
    Public Sub New()
        Load()
    End Sub

End Class 'GSISClass

Public Class Play
    Friend PlayID As Integer = 0 : Friend StartTime As String = "" : Friend GameDate As String = "" : Friend TimeOfDay As String = "" : Friend PrePlayByPlay As String = "" : Friend PlayDescription As String = ""
    Friend Quarter As Integer = 0
    ''' <summary>
    ''' Combines the date part of GameDate with TimeOfDay and treats any time before 10:00:00 as the
    ''' next day. For example, 01:30:00 on game date D becomes D+1 01:30:00. The result is then
    ''' passed to ToLocalTime, which treats it as UTC.
    ''' </summary>
    Friend ReadOnly Property TimeOfDayLocal() As String
        Get
            Dim sTimeOfDay As String
            If Not String.IsNullOrEmpty(TimeOfDay) Then
                Dim sDateTime As String = String.Format("{0} {1}", CDate(GameDate).ToString("MM/dd/yyyy"), TimeOfDay)
                If TimeValue(TimeOfDay) < TimeValue("10:00:00") Then
                    'the game date is wrong, so fix it here.
                    sDateTime = DateAdd(Microsoft.VisualBasic.DateInterval.Day, 1, CDate(sDateTime)).ToString
                End If
                sTimeOfDay = TimeZone.CurrentTimeZone.ToLocalTime(CDate(sDateTime)).ToString("MM/dd/yyyy HH:mm:ss")
            Else
                sTimeOfDay = String.Empty
            End If


            Return sTimeOfDay
        End Get
    End Property
    ''' <summary>
    ''' Uses the same date and next-day rule as TimeOfDayLocal but skips the time-zone conversion,
    ''' so it returns the combined date and time exactly as built.
    ''' </summary>
    Friend ReadOnly Property TimeOfDayFull() As String
        Get
            Dim sTimeOfDay As String
            If Not String.IsNullOrEmpty(TimeOfDay) Then
                Dim sDateTime As String = String.Format("{0} {1}", CDate(GameDate).ToString("MM/dd/yyyy"), TimeOfDay)
                If TimeValue(TimeOfDay) < TimeValue("10:00:00") Then
                    'the game date is wrong, so fix it here.
                    sDateTime = DateAdd(DateInterval.Day, 1, CDate(sDateTime)).ToString
                End If
                sTimeOfDay = CDate(sDateTime).ToString("MM/dd/yyyy HH:mm:ss")
            Else
                sTimeOfDay = String.Empty
            End If

            Return sTimeOfDay
        End Get
    End Property
    ''' <summary>
    ''' Parses TimeOfDayLocal back and converts it to universal time, which undoes the local
    ''' conversion made there. Like the other two, it returns an empty string when TimeOfDay is
    ''' empty.
    ''' </summary>
    Friend ReadOnly Property TimeOfDayUTC() As String
        Get
            Dim sTimeOfDay As String
            If Not String.IsNullOrEmpty(TimeOfDay) Then
                Dim d As DateTime = CDate(TimeOfDayLocal)
                d = d.ToUniversalTime
                sTimeOfDay = d.ToString("MM/dd/yyyy HH:mm:ss")
            Else
                sTimeOfDay = String.Empty
            End If

            Return sTimeOfDay
        End Get
    End Property

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Returns an empty list for null or empty input and Nothing for XML that fails to parse. A
    ''' missing GSISPlayByPlay root is not caught and throws.
    ''' </summary>
    Friend Shared Function Deserialize(ByVal xml As String) As List(Of Play)
        Dim oNode As XmlNode
        Dim oXmlDoc As New XmlDocument
        Dim oGame As New Game

        If Not String.IsNullOrEmpty(xml) Then
            Try
                oXmlDoc.LoadXml(xml)
            Catch ex As Exception
                Return Nothing
            End Try
            For Each oNode In oXmlDoc.SelectSingleNode("GSISPlayByPlay").ChildNodes
                ' Game_Date from a Game element applies to the Play elements that follow it. Plays
                ' that appear before any Game element get an empty GameDate, which makes the time
                ' properties fail in CDate.
                If oNode.Name = "Game" Then
                    oGame.GameDate = oNode.Attributes("Game_Date").Value
                End If
                If oNode.Name = "Play" Then
                    Dim p As New Play
                    p.PlayID = Convert.ToInt32(oNode.Attributes("PlayID").Value)
                    p.StartTime = oNode.Attributes("StartTime").Value
                    p.GameDate = oGame.GameDate
                    p.TimeOfDay = oNode.Attributes("TimeOfDay").Value
                    p.PrePlayByPlay = oNode.Attributes("PrePlayByPlay").Value
                    p.PlayDescription = oNode.Attributes("PlayDescription").Value
                    p.Quarter = Convert.ToInt32(oNode.Attributes("Quarter").Value)

                    oGame.Plays.Add(p)
                End If
            Next
        End If
        Return oGame.Plays
    End Function
End Class

''' <summary>
''' The XmlAttribute markers make XmlSerializer write each field as an attribute. Plays is marked
''' XmlIgnore and is never serialized.
''' </summary>
Public Class Game
    <Xml.Serialization.XmlAttribute()> Public GameKey As Integer = 0
    <Xml.Serialization.XmlAttribute()> Public Season As String = ""
    <Xml.Serialization.XmlAttribute()> Public SeasonType As String = ""
    <Xml.Serialization.XmlAttribute()> Public Week As String = ""
    <Xml.Serialization.XmlAttribute()> Public HomeClubCode As String = ""
    <Xml.Serialization.XmlAttribute()> Public HomeClubName As String = ""
    <Xml.Serialization.XmlAttribute()> Public HomeClubNickName As String = ""
    <Xml.Serialization.XmlAttribute()> Public HomeClubKey As String = ""
    <Xml.Serialization.XmlAttribute()> Public HomeTeamScore As String = ""
    <Xml.Serialization.XmlAttribute()> Public VisitorClubCode As String = ""
    <Xml.Serialization.XmlAttribute()> Public VisitorClubName As String = ""
    <Xml.Serialization.XmlAttribute()> Public VisitorClubNickName As String = ""
    <Xml.Serialization.XmlAttribute()> Public VisitorClubKey As String = ""
    <Xml.Serialization.XmlAttribute()> Public VisitorTeamScore As String = ""
    <Xml.Serialization.XmlAttribute()> Public LastPlayDescription As String = ""
    <Xml.Serialization.XmlAttribute()> Public ScoreClubCode As String = ""
    <Xml.Serialization.XmlAttribute()> Public ScoreDescription As String = ""
    <Xml.Serialization.XmlAttribute()> Public ScoreQuarter As Integer = 0
    <Xml.Serialization.XmlAttribute()> Public ScoreClockTime As String = ""
    <Xml.Serialization.XmlAttribute()> Public Phase As String = ""
    <Xml.Serialization.XmlAttribute()> Public ClockTime As String = ""
    <Xml.Serialization.XmlAttribute()> Public GameDate As String = ""
    <Xml.Serialization.XmlAttribute()> Public StartTime As String = ""
    <Xml.Serialization.XmlAttribute()> Public StartTimeET As String = ""
    <Xml.Serialization.XmlAttribute()> Public AdjustForDST As Boolean
    <Xml.Serialization.XmlAttribute()> Public GMTOffset As Integer = 0
    <Xml.Serialization.XmlIgnore()> Public Plays As New List(Of Play)
End Class
Public Class Player
    <Xml.Serialization.XmlAttribute()> Public JerseyNumber As String = ""
    <Xml.Serialization.XmlAttribute()> Public Name As String = ""
    <Xml.Serialization.XmlAttribute()> Public Position As String = ""
    <Xml.Serialization.XmlAttribute()> Public Status As String = ""
    <Xml.Serialization.XmlAttribute()> Public GSISPlayer_ID As String = ""
    <Xml.Serialization.XmlAttribute()> Public ClubKey As String = ""
    <Xml.Serialization.XmlAttribute()> Public FirstName As String = ""
    <Xml.Serialization.XmlAttribute()> Public LastName As String = ""
End Class
''' <summary>
''' Filled by LoadBodyParts from attributes of the same names. All values stay strings, including
''' Active.
''' </summary>
Public Class BodyPart
    <Xml.Serialization.XmlAttribute()> Public ID As String = ""
    <Xml.Serialization.XmlAttribute()> Public Name As String = ""
    <Xml.Serialization.XmlAttribute()> Public LetterAbbreviation As String = ""
    <Xml.Serialization.XmlAttribute()> Public Active As String = ""
End Class
