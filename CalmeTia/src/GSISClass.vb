Imports System.Data.SqlClient
Public Class GSISClass
    ''' <summary>
    ''' Reused by every LoadPlays call; LoadXml replaces its contents, so it holds only the most
    ''' recently loaded play-by-play file.
    ''' </summary>
    Private mXmlDoc As New Xml.XmlDocument
    Public ReadOnly Property LastPlaysUpdateSuccessful As Boolean
        Get
            Return mLastPlaysUpdateSuccessful
        End Get
    End Property

    ''' <summary>
    ''' Set True when LoadPlays reaches its end and False when it throws; a call with a Nothing game
    ''' exits early and leaves the previous value.
    ''' </summary>
    Private mLastPlaysUpdateSuccessful As Boolean

    Public Class Team
        Public Sub New(sDivision As String, sConference As String, sClub As String, iClubId As Integer)
            Division = sDivision
            Conference = sConference
            Club = sClub
            ClubId = iClubId
        End Sub
        Public Division As String
        Public Conference As String
        Public Club As String
        Public ClubId As Integer

        ''' <summary>
        ''' Joins the three names with colons, e.g. conference "A", division "B" and club "C" give
        ''' "A:B:C".
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Conference & ":" & Division & ":" & Club
        End Function
    End Class
    ''' <summary>
    ''' XmlSerializer writes each XmlAttribute field as an attribute of the game element; Plays is
    ''' excluded and is filled only by LoadPlays.
    ''' </summary>
    Public Class Game
        <System.Xml.Serialization.XmlAttribute()>
        Public GameKey As Integer = 0

        <System.Xml.Serialization.XmlAttribute()>
        Public Season As String = ""

        <System.Xml.Serialization.XmlAttribute()>
        Public SeasonType As String = ""

        <System.Xml.Serialization.XmlAttribute()>
        Public Week As String = ""

        <System.Xml.Serialization.XmlAttribute()>
        Public HomeClubCode As String = ""

        <System.Xml.Serialization.XmlAttribute()>
        Public HomeClubName As String = ""

        <System.Xml.Serialization.XmlAttribute()>
        Public HomeClubNickName As String = ""

        <System.Xml.Serialization.XmlAttribute()>
        Public HomeTeamScore As String = ""


        <System.Xml.Serialization.XmlAttribute()>
        Public VisitorClubCode As String = ""

        <System.Xml.Serialization.XmlAttribute()>
        Public VisitorClubName As String = ""

        <System.Xml.Serialization.XmlAttribute()>
        Public VisitorClubNickName As String = ""

        <System.Xml.Serialization.XmlAttribute()>
        Public VisitorTeamScore As String = ""

        <System.Xml.Serialization.XmlAttribute()>
        Public LastPlayDescription As String = ""

        <System.Xml.Serialization.XmlAttribute()>
        Public ScoreClubCode As String = ""

        <System.Xml.Serialization.XmlAttribute()>
        Public ScoreDescription As String = ""

        <System.Xml.Serialization.XmlAttribute()>
        Public ScoreQuarter As Integer = 0

        <System.Xml.Serialization.XmlAttribute()>
        Public ScoreClockTime As String = ""

        <System.Xml.Serialization.XmlAttribute()>
        Public Phase As String = ""

        <System.Xml.Serialization.XmlAttribute()>
        Public ClockTime As String = ""

        <System.Xml.Serialization.XmlAttribute()>
        Public GameDate As String = ""

        <System.Xml.Serialization.XmlAttribute()>
        Public StartTime As String = ""

        <System.Xml.Serialization.XmlAttribute()>
        Public StartTimeET As String = ""

        <System.Xml.Serialization.XmlAttribute()>
        Public AdjustForDST As Boolean

        <System.Xml.Serialization.XmlAttribute()>
        Public GMTOffset As Integer = 0

        <System.Xml.Serialization.XmlIgnore()>
        Public Plays As New List(Of Play)


        ''' <summary>
        ''' LoadPlays copies GameDate and GMTOffset from the owning game into each play.
        ''' </summary>
        Public Class Play
            Friend PlayID As Integer = 0
            Friend StartTime As String = ""
            Friend GameDate As String = ""
            Friend TimeOfDay As String = ""
            Friend PrePlayByPlay As String = ""
            Friend PlayDescription As String = ""
            Friend Quarter As Integer = 0
            Friend Down As String = ""
            Friend Distance As String = ""
            Friend YardLine As String = ""
            Friend Sequence As String = ""
            Friend PossessionTeam As String = ""
            Friend GMTOffset As Integer = 0

            ''' <summary>
            ''' Clock times before 10:00:00 are taken as past midnight and moved to the next day
            ''' before GMTOffset hours are added. E.g. TimeOfDay "01:30:00" with GMTOffset -5 gives
            ''' 20:30 on GameDate itself. An empty TimeOfDay gives an empty string.
            ''' </summary>
            Friend ReadOnly Property TimeOfDayLocal As String
                Get
                    Dim dt As String

                    If Not String.IsNullOrEmpty(Me.TimeOfDay) Then
                        dt = String.Format("{0} {1}", Me.GameDate, Me.TimeOfDay)
                        If TimeValue(Me.TimeOfDay) < TimeValue("10:00:00") Then
                            dt = DateAdd(DateInterval.Day, 1, CDate(dt)).ToString
                        End If

                        ' CDate parses with the current culture, and the Date result becomes a
                        ' String through the property's return type.
                        Return CDate(dt).AddHours(Me.GMTOffset)
                    Else
                        Return String.Empty
                    End If
                End Get
            End Property
        End Class
    End Class

    Private mGames As New List(Of Game)
    ''' <summary>
    ''' Returns the live list, so callers' additions and removals change this instance's games.
    ''' </summary>
    Public ReadOnly Property Games As List(Of Game)
        Get
            Return mGames
        End Get
    End Property

    Private mSeason As String = ""
    Private mSeasonType As String = ""
    Private mWeek As String = ""

    ''' <summary>
    ''' Reads the file through a separate XmlDocument and reparses its text into mXmlDoc. It then
    ''' fills the game's time-zone data and key from the Game element and rebuilds Plays from the
    ''' Play children. A missing attribute or bad number throws, and the catch sets
    ''' LastPlaysUpdateSuccessful to False.
    ''' </summary>
    Public Sub LoadPlays(ByRef Game As Game, playByPlayXMLPath As String)
        Dim sXML As String = ""
        Dim oNode As Xml.XmlNode = Nothing
        Dim tmpPlay As Game.Play = Nothing

        Try

            If Game Is Nothing Then Exit Sub
            Dim x As New Xml.XmlDocument
            x.Load(playByPlayXMLPath)
            sXML = x.InnerXml

            If Not String.IsNullOrEmpty(sXML) Then
                mXmlDoc.LoadXml(sXML)

                oNode = mXmlDoc.SelectSingleNode("GSISPlayByPlay/Game")
                ' Time-zone data is taken from the file when DST adjustment is off or the offset
                ' is zero; empty attributes leave the current values.
                If Not Game.AdjustForDST Or Game.GMTOffset = 0 Then
                    If oNode.Attributes("AdjustForDST").Value <> "" Then
                        Game.AdjustForDST = Convert.ToBoolean(oNode.Attributes("AdjustForDST").Value)
                    End If

                    If oNode.Attributes("GMTOffset").Value <> "" Then
                        Game.GMTOffset = Convert.ToInt32(oNode.Attributes("GMTOffset").Value)
                    End If
                End If

                ' A nonzero key already on the game is kept; the attribute text converts to
                ' Integer implicitly.
                If Game.GameKey = 0 Then
                    Game.GameKey = oNode.Attributes("GameKey").Value

                End If

                ' Cleared before parsing, so a failure partway leaves only the plays read before
                ' it.
                Game.Plays.Clear()
                ' Only direct children named Play are used, and other nodes are skipped; oNode is
                ' reused as the loop variable.
                For Each oNode In mXmlDoc.SelectSingleNode("GSISPlayByPlay").ChildNodes
                    If oNode.Name = "Play" Then
                        tmpPlay = New Game.Play()

                        tmpPlay.PlayID = Convert.ToInt32(oNode.Attributes("PlayID").Value)
                        tmpPlay.StartTime = oNode.Attributes("StartTime").Value
                        tmpPlay.GameDate = Game.GameDate
                        tmpPlay.TimeOfDay = oNode.Attributes("TimeOfDay").Value
                        tmpPlay.PrePlayByPlay = oNode.Attributes("PrePlayByPlay").Value
                        tmpPlay.PlayDescription = oNode.Attributes("PlayDescription").Value
                        tmpPlay.Quarter = Convert.ToInt32(oNode.Attributes("Quarter").Value)
                        tmpPlay.Down = oNode.Attributes("Down").Value
                        tmpPlay.Distance = oNode.Attributes("Distance").Value
                        tmpPlay.YardLine = oNode.Attributes("YardLine").Value
                        tmpPlay.Sequence = oNode.Attributes("Sequence").Value

                        ' Possession is the text before the first hyphen, e.g. "ABC-1-10" gives
                        ' "ABC". A value of three or more characters with no hyphen passes -1 to
                        ' Left, which throws and ends the load.
                        If tmpPlay.PrePlayByPlay.Length >= 3 Then
                            tmpPlay.PossessionTeam = Left(tmpPlay.PrePlayByPlay, InStr(tmpPlay.PrePlayByPlay, "-") - 1)
                        Else
                            tmpPlay.PossessionTeam = ""
                        End If


                        tmpPlay.GMTOffset = Game.GMTOffset

                        ' One hour is added when the game's start falls in daylight saving time
                        ' for the "Eastern Standard Time" system zone, e.g. -5 becomes -4. The
                        ' check uses the game's start, so every play of a game gets the same
                        ' offset.
                        If Game.AdjustForDST And TimeZoneInfo.FindSystemTimeZoneById("Eastern Standard Time").IsDaylightSavingTime(CDate(Game.GameDate & " " & Game.StartTime)) Then
                            tmpPlay.GMTOffset += 1
                        End If

                        Game.Plays.Add(tmpPlay)
                    End If
                Next
            End If

            mLastPlaysUpdateSuccessful = True
        Catch ex As Exception
            mLastPlaysUpdateSuccessful = False
        Finally

        End Try
    End Sub
End Class
