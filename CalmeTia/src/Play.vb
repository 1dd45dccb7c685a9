' Models football plays loaded from the CalmeTia Anywhere API and turns them into JalnoTra
' playlist items. PlayCollection's shared loaders copy each API row that has a possession team
' into a Play and give it a new VideoClips. From there a collection either runs one VideoFinder
' over every play, or submits the plays into a new child MediaPlayList, where each usable clip
' becomes its own JalnoTra.Play. Setting IsVideoFound or IsCloudVideo to True raises the shared
' VideoFound event. Results for each play are collected into one semicolon-separated response
' string.
Imports System.Data.SqlClient
Imports NFL.MediaServices.DataAccess.dbGameVideo
Imports System.Timers
Imports CalmeTia.InsiteDatabase
Imports CalmeTia.IniFile
Imports System.ComponentModel
Imports JalnoTra
Imports CalmeTia.My
Imports System.Web
Imports CalmeTia.CalmeTiaAnywhere
Imports System.Security


''' <summary>
''' Holds one play as plain properties plus the clips found for it; dates, times and the week stay
''' as text, so any code needing real values parses them itself, as SetDateTimeText does.
''' </summary>
Public Class Play
    Private mLeague As String
    Private mGamekey As Integer
    Private mSeason As Integer
    Private mSeasonType As String
    Private mWeek As String
    Private mHomeClubCode As String
    Private mVisitClubCode As String
    Private mHomeClubName As String
    Private mVisitClubName As String
    Private mHomeClubNickname As String
    Private mVisitClubNickname As String
    Private mGameStartTime As String
    Private mGameStartTimeET As String
    Private mGameDate As String
    Private mSiteId As String
    Private mSiteCity As String
    Private mSiteState As String
    Private mSiteRoofType As String
    Private mPlayId As Integer
    ''' <summary>
    ''' The loaders assign a padded string such as "000012.500000"; implicit conversion stores it as
    ''' 12.5, so the padding is not kept here.
    ''' </summary>
    Private mSequence As Double
    Private mQuarter As Short
    Private mDown As Short
    Private mYardsToGo As Short
    Private mYardline As String
    Private mTimeOfDay As String
    Private mTimeOfDayLocal As String
    Private mPossessionTeam As String
    Private mClocktime As String
    Private mPrePlayByPlay As String
    Private mPlayDescription As String
    ''' <summary>
    ''' The loaders in this file never set either play type, so a loaded play keeps the first enum
    ''' value, Pregame, unless other code sets it.
    ''' </summary>
    Private mPlayTypeHome As enumPlayType
    Private mPlayTypeVisit As enumPlayType
    Private mComment As String
    Private mVideoClips As VideoClips
    Private mVideoFound As Boolean
    ''' <summary>
    ''' Starts as an empty list so callers can Add to it straight away; the setter can swap in a
    ''' different list.
    ''' </summary>
    Private mVideoMissingAngles As New List(Of String)
    Private bCloudVideo As Boolean

    ''' <summary>
    ''' Every Play reports the Play media type unless a caller overrides it.
    ''' </summary>
    Friend Property MediaItemType As CalmeTia.Models.MediaItemType = CalmeTia.Models.MediaItemType.Play

    Public Enum enumPlayType
        Pregame
        Offense
        Defense
        Kickoff
        KickoffReturn
        Punt
        PuntReturn
        PAT
        PATRush
        FieldGoal
        FieldGoalRush
    End Enum


    Public Property League() As String
        Get
            Return mLeague
        End Get
        Set(ByVal Value As String)
            mLeague = Value
        End Set
    End Property

    Public Property Gamekey() As Integer
        Get
            Return mGamekey
        End Get
        Set(ByVal Value As Integer)
            mGamekey = Value
        End Set
    End Property

    Public Property Season() As Integer
        Get
            Return Me.mSeason
        End Get
        Set(ByVal Value As Integer)
            Me.mSeason = Value
        End Set
    End Property

    Public Property SeasonType() As String
        Get
            Return Me.mSeasonType
        End Get
        Set(ByVal Value As String)
            Me.mSeasonType = Value
        End Set
    End Property

    Public Property Week() As String
        Get
            Return Me.mWeek
        End Get
        Set(ByVal Value As String)
            Me.mWeek = Value
        End Set
    End Property

    Public Property HomeClubName() As String
        Get
            Return Me.mHomeClubName
        End Get
        Set(ByVal Value As String)
            Me.mHomeClubName = Value
        End Set
    End Property

    Public Property VisitClubName() As String
        Get
            Return Me.mVisitClubName
        End Get
        Set(ByVal Value As String)
            Me.mVisitClubName = Value
        End Set
    End Property

    Public Property HomeclubCode() As String
        Get
            Return Me.mHomeClubCode
        End Get
        Set(ByVal Value As String)
            Me.mHomeClubCode = Value
        End Set
    End Property

    Public Property VisitClubCode() As String
        Get
            Return Me.mVisitClubCode
        End Get
        Set(ByVal Value As String)
            Me.mVisitClubCode = Value
        End Set
    End Property

    Public Property PlayId() As Integer
        Get
            Return Me.mPlayId
        End Get
        Set(ByVal Value As Integer)
            Me.mPlayId = Value
        End Set
    End Property

    Public Property Sequence() As Double
        Get
            Return Me.mSequence
        End Get
        Set(ByVal Value As Double)
            Me.mSequence = Value
        End Set
    End Property

    Public Property Quarter() As Short
        Get
            Return Me.mQuarter
        End Get
        Set(ByVal Value As Short)
            Me.mQuarter = Value
        End Set
    End Property

    Public Property Down() As Short
        Get
            Return Me.mDown
        End Get
        Set(ByVal Value As Short)
            Me.mDown = Value
        End Set
    End Property

    Public Property YardsToGo() As Short
        Get
            Return Me.mYardsToGo
        End Get
        Set(ByVal Value As Short)
            Me.mYardsToGo = Value
        End Set
    End Property

    Public Property YardLine() As String
        Get
            Return Me.mYardline
        End Get
        Set(ByVal Value As String)
            Me.mYardline = Value
        End Set
    End Property

    Public Property TimeOfDay() As String
        Get
            Return Me.mTimeOfDay
        End Get
        Set(ByVal Value As String)
            Me.mTimeOfDay = Value
        End Set
    End Property

    Public Property TimeOfDayLocal() As String
        Get
            Return Me.mTimeOfDayLocal
        End Get
        Set(ByVal Value As String)
            Me.mTimeOfDayLocal = Value
        End Set
    End Property

    Public Property GameStartTimeET() As String
        Get
            Return Me.mGameStartTimeET
        End Get
        Set(ByVal Value As String)
            Me.mGameStartTimeET = Value
        End Set
    End Property

    Public Property GameStartTime() As String
        Get
            Return mGameStartTime
        End Get
        Set(ByVal Value As String)
            mGameStartTime = Value
        End Set
    End Property

    Public Property GameDate() As String
        Get
            Return Me.mGameDate
        End Get
        Set(ByVal Value As String)
            Me.mGameDate = Value
        End Set
    End Property

    Public Property SiteId() As String
        Get
            Return Me.mSiteId
        End Get
        Set(ByVal Value As String)
            Me.mSiteId = Value
        End Set
    End Property

    Public Property SiteCity() As String
        Get
            Return Me.mSiteCity
        End Get
        Set(ByVal Value As String)
            Me.mSiteCity = Value
        End Set
    End Property

    Public Property SiteState() As String
        Get
            Return Me.mSiteState
        End Get
        Set(ByVal Value As String)
            Me.mSiteState = Value
        End Set
    End Property

    Public Property SiteRoofType() As String
        Get
            Return Me.mSiteRoofType
        End Get
        Set(ByVal Value As String)
            Me.mSiteRoofType = Value
        End Set
    End Property

    Public Property PossessionTeam() As String
        Get
            Return Me.mPossessionTeam
        End Get
        Set(ByVal Value As String)
            Me.mPossessionTeam = Value
        End Set
    End Property

    Public Property ClockTime() As String
        Get
            Return Me.mClocktime
        End Get
        Set(ByVal Value As String)
            Me.mClocktime = Value
        End Set
    End Property

    Public Property PrePlayByPlay() As String
        Get
            Return Me.mPrePlayByPlay
        End Get
        Set(ByVal Value As String)
            Me.mPrePlayByPlay = Value
        End Set
    End Property

    Public Property PlayDescription() As String
        Get
            Return Me.mPlayDescription
        End Get
        Set(ByVal Value As String)
            Me.mPlayDescription = Value
        End Set
    End Property

    Public Property PlayTypeHome() As Play.enumPlayType
        Get
            Return Me.mPlayTypeHome
        End Get
        Set(ByVal Value As Play.enumPlayType)
            Me.mPlayTypeHome = Value
        End Set
    End Property

    Public Property PlayTypeVisit() As Play.enumPlayType
        Get
            Return Me.mPlayTypeVisit
        End Get
        Set(ByVal Value As Play.enumPlayType)
            Me.mPlayTypeVisit = Value
        End Set
    End Property

    Public Property VideoClips() As VideoClips
        Get
            Return Me.mVideoClips
        End Get
        Set(ByVal Value As VideoClips)
            Me.mVideoClips = Value
        End Set
    End Property


    ''' <summary>
    ''' Raised by both the IsVideoFound and IsCloudVideo setters, so a handler has to read those
    ''' properties to tell which one fired.
    ''' </summary>
    Public Event VideoFound As EventHandler
    ''' <summary>
    ''' Raises VideoFound on every assignment of True, even when the value is already True;
    ''' assigning False raises nothing.
    ''' </summary>
    Public Property IsVideoFound() As Boolean
        Get
            Return mVideoFound
        End Get
        Set(ByVal Value As Boolean)
            mVideoFound = Value
            If Value = True Then
                RaiseEvent VideoFound(Me, EventArgs.Empty)
            End If
        End Set
    End Property
    Public Property IsCloudVideo() As Boolean
        Get
            Return bCloudVideo
        End Get
        Set(ByVal Value As Boolean)
            bCloudVideo = Value
            If Value = True Then
                RaiseEvent VideoFound(Me, EventArgs.Empty)
            End If
        End Set
    End Property

    Public Property Comment() As String
        Get
            Return Me.mComment
        End Get
        Set(ByVal Value As String)
            Me.mComment = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the live list rather than a copy, so changes made through it alter this play.
    ''' </summary>
    Public Property VideoMissingAngles() As List(Of String)
        Get
            Return mVideoMissingAngles
        End Get
        Set(value As List(Of String))
            mVideoMissingAngles = value
        End Set
    End Property


    ''' <summary>
    ''' AddPlayToPlaylist treats a play that lacks either club name as not existing and reports it
    ''' as a failure.
    ''' </summary>
    Public ReadOnly Property IsValid As Boolean
        Get
            Return Not String.IsNullOrEmpty(HomeClubName) And Not String.IsNullOrEmpty(VisitClubName)
        End Get
    End Property

    ''' <summary>
    ''' Keeps the last two digits of the season. For example, Season 2016, SeasonType "REG", Week
    ''' "03", visitor "NE" and home "PIT" give "16-REG-03 NE@PIT".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Strings.Right(Season, 2) & "-" & SeasonType & "-" & Week & " " & VisitClubCode & "@" & HomeclubCode
    End Function

    ''' <summary>
    ''' Joins the parts with fixed backslashes. Club names contain spaces, giving a folder such as
    ''' "...\03\Home vs Visit\" followed by the file name.
    ''' </summary>
    Public Function GetCloudRelativePath(angleName As String) As String
        Return League & "\" & Season & "\" & SeasonType & "\" & Week & "\" & HomeClubName & " vs " & VisitClubName & "\" & GetCloudFileName(angleName)
    End Function

    ''' <summary>
    ''' Pads PlayId to six digits, so Gamekey 57000, PlayId 42 and angle "Sideline" give
    ''' "57000_000042_Sideline".
    ''' </summary>
    Public Function GetCloudFileName(angleName As String) As String
        Return Gamekey & "_" & PlayId.ToString("000000") & "_" & angleName
    End Function

    ''' <summary>
    ''' MemberwiseClone copies field references, so the copy shares its VideoClips and
    ''' VideoMissingAngles objects and its VideoFound handlers with the original.
    ''' </summary>
    Public Function ShallowCopy() As Play
        Return TryCast(Me.MemberwiseClone(), Play)
    End Function

    ''' <summary>
    ''' Each part is added only when its value is set. For PlayId 42, Q2, "05:12", "NE", 3rd and 7
    ''' at "NE 35", the result is "(42) - Q2 05:12 NE3 - 7 NE 35"; no space is inserted between the
    ''' team and the down.
    ''' </summary>
    Public ReadOnly Property PlayDisplayText As String
        Get
            Dim sDisplayText As String = ""
            If PlayId <> 0 Then sDisplayText = $"({PlayId}) - "
            If Quarter <> 0 Then sDisplayText += $"Q{Quarter} {ClockTime} {PossessionTeam}"
            ' Down and distance appear only when both are nonzero.
            If Down <> 0 And YardsToGo <> 0 Then sDisplayText += $"{Down} - {YardsToGo}"
            ' A purely numeric yard line such as "50" is left out; a text one such as "NE 35" is
            ' appended. A Nothing value compares equal to "" in VB, so it is skipped as well.
            If YardLine <> "" And Not IsNumeric(YardLine) Then sDisplayText += $" {YardLine}"
            Return sDisplayText
        End Get
    End Property


    ''' <summary>
    ''' Sets TimeOfDayLocal from TimeOfDay and GameDate. It takes the calendar date from GameDate
    ''' and the clock time from TimeOfDay, treats that value as UTC, and converts it to Eastern
    ''' time, daylight saving included. For example, "17:30:00" becomes "13:30:00" on a summer date
    ''' and "12:30:00" on a winter date.
    ''' </summary>
    Friend Sub SetDateTimeText()
        Try
            ' GameDate is not checked here. If it is empty, the Parse below throws and the Catch
            ' blanks the result.
            If TimeOfDay = "" Or GameStartTimeET = "" Or GameStartTime = "" Then
                TimeOfDayLocal = ""
            Else
                Dim pTime As Date = DateTime.Parse(TimeOfDay)
                Dim pDate As Date = DateTime.Parse(GameDate)
                Dim dtGameStartTimeET As Date = DateTime.Parse(GameStartTimeET)
                Dim offsetHours As Integer = (DateTime.Parse(GameStartTime) - dtGameStartTimeET).Hours
                ' The date is rebuilt because parsing a time-only string yields today's date. The
                ' new value has Unspecified kind, which ConvertTimeFromUtc accepts as UTC.
                pTime = New Date(pDate.Year, pDate.Month, pDate.Day, pTime.Hour, pTime.Minute, pTime.Second)
                Dim adjustedTime As Date = TimeZoneInfo.ConvertTimeFromUtc(pTime, TimeZoneInfo.FindSystemTimeZoneById("Eastern Standard Time"))
                TimeOfDayLocal = adjustedTime.TimeOfDay.ToString
            End If
        Catch ex As Exception
            TimeOfDayLocal = ""
        End Try
    End Sub


End Class

''' <summary>
''' Inherits List(Of Play), so the loaders return it directly and the instance methods loop over Me.
''' </summary>
Public Class PlayCollection
    Inherits List(Of Play)

    ''' <summary>
    ''' Passes the game key and play id lists to the API unchanged. Unlike GetPlays, it takes
    ''' Gamekey from each returned row, so one collection can hold plays from several games.
    ''' </summary>
    Public Shared Function GetPlaysMultipleGames(league As String, gameKeys As String, playids As String) As PlayCollection
        Dim playList As New PlayCollection
        For Each apiPlay As CalmeTiaAnywhere.Play In API.GetPlaysMultipleGames(league, gameKeys, playids)
            ' Rows without a possession team are dropped, so the result can be shorter than the
            ' API list.
            If Not String.IsNullOrEmpty(apiPlay.PossessionTeam) Then
                ' CInt on Week throws for a non-numeric week; otherwise week 3 is stored as "03".
                ' IIf evaluates both branches before choosing. The raw time fields are copied
                ' without calling SetDateTimeText, so TimeOfDayLocal stays empty until something
                ' calls it.
                Dim newPlay As New Play With {
                        .League = league,
                        .Gamekey = apiPlay.GameKey,
                        .PlayId = apiPlay.PlayId,
                        .Season = apiPlay.Season,
                        .SeasonType = apiPlay.Season_Type,
                        .Week = Format(CInt(apiPlay.Week), "00"),
                        .HomeclubCode = apiPlay.HomeClub,
                        .VisitClubCode = apiPlay.VisitClub,
                        .HomeClubName = apiPlay.HomeClubName,
                        .VisitClubName = apiPlay.VisitClubName,
                        .Quarter = IIf(Not IsDBNull(apiPlay.Quarter), apiPlay.Quarter, ""),
                        .ClockTime = IIf(Not IsDBNull(apiPlay.ClockTime), apiPlay.ClockTime, ""),
                        .PossessionTeam = IIf(Not IsDBNull(apiPlay.PossessionTeam), apiPlay.PossessionTeam, ""),
                        .Down = IIf(Not IsDBNull(apiPlay.Down), apiPlay.Down, ""),
                        .YardsToGo = IIf(Not IsDBNull(apiPlay.YardsToGo), apiPlay.YardsToGo, 0),
                        .YardLine = IIf(Not IsDBNull(apiPlay.YardLine), apiPlay.YardLine, ""),
                        .PlayDescription = IIf(Not IsDBNull(apiPlay.PlayDescription), apiPlay.PlayDescription, ""),
                        .Sequence = Format(CDbl(IIf(Not IsDBNull(apiPlay.Sequence), apiPlay.Sequence, 0)), "000000.000000"),
                        .TimeOfDay = apiPlay.TimeOfDay,
                        .GameStartTime = apiPlay.GameStartTime,
                        .GameStartTimeET = apiPlay.GameStartTimeET,
                        .GameDate = apiPlay.GameDate
                    }
                ' Gives each play its own clip collection, so it is not Nothing when
                ' AddPlayToPlaylist reads Count or a VideoFinder fills it.
                newPlay.VideoClips = New VideoClips()
                playList.Add(newPlay)
            End If
        Next
        Return playList
    End Function

    ''' <summary>
    ''' The default playId of -1 is passed to API.GetPlays as is. Every play gets Gamekey from the
    ''' argument, not from the row.
    ''' </summary>
    Public Shared Function GetPlays(league As String, gameKey As Integer, Optional playId As Integer = -1) As PlayCollection
        Dim playList As New PlayCollection
        For Each apiPlay As CalmeTiaAnywhere.Play In API.GetPlays(league, gameKey, playId)
            If Not String.IsNullOrEmpty(apiPlay.PossessionTeam) Then
                ' Same field mapping as GetPlaysMultipleGames, with the same Week conversion and
                ' IIf behaviour.
                Dim newPlay As New Play With {
                        .League = league,
                        .Gamekey = gameKey,
                        .PlayId = apiPlay.PlayId,
                        .Season = apiPlay.Season,
                        .SeasonType = apiPlay.Season_Type,
                        .Week = Format(CInt(apiPlay.Week), "00"),
                        .HomeclubCode = apiPlay.HomeClub,
                        .VisitClubCode = apiPlay.VisitClub,
                        .HomeClubName = apiPlay.HomeClubName,
                        .VisitClubName = apiPlay.VisitClubName,
                        .Quarter = IIf(Not IsDBNull(apiPlay.Quarter), apiPlay.Quarter, ""),
                        .ClockTime = IIf(Not IsDBNull(apiPlay.ClockTime), apiPlay.ClockTime, ""),
                        .PossessionTeam = IIf(Not IsDBNull(apiPlay.PossessionTeam), apiPlay.PossessionTeam, ""),
                        .Down = IIf(Not IsDBNull(apiPlay.Down), apiPlay.Down, ""),
                        .YardsToGo = IIf(Not IsDBNull(apiPlay.YardsToGo), apiPlay.YardsToGo, 0),
                        .YardLine = IIf(Not IsDBNull(apiPlay.YardLine), apiPlay.YardLine, ""),
                        .PlayDescription = IIf(Not IsDBNull(apiPlay.PlayDescription), apiPlay.PlayDescription, ""),
                        .Sequence = Format(CDbl(IIf(Not IsDBNull(apiPlay.Sequence), apiPlay.Sequence, 0)), "000000.000000"),
                        .TimeOfDay = apiPlay.TimeOfDay,
                        .GameStartTime = apiPlay.GameStartTime,
                        .GameStartTimeET = apiPlay.GameStartTimeET,
                        .GameDate = apiPlay.GameDate
                    }
                ' Same reason as in GetPlaysMultipleGames: each play gets its own empty clip
                ' holder before it is added.
                newPlay.VideoClips = New VideoClips()
                playList.Add(newPlay)
            End If
        Next
        Return playList
    End Function

    ''' <summary>
    ''' Creates one child playlist under parentPlaylist and adds every play in this collection to
    ''' it. Returns True only when every play adds at least one clip. The response reads like
    ''' "Gamekey: 57000 PlayID: 42 Status: SUCCESS;" for each play, in collection order.
    ''' </summary>
    Public Function SubmitPlaysToPlaylist(playlistName As String, parentPlaylist As MediaPlayList, ByRef response As String) As Boolean
        SubmitPlaysToPlaylist = True 'set to False if there are any records not imported
        response = ""
        Try
            Dim targetPlaylist As New MediaPlayList() With {
                    .InheritPermissions = True
                }
            targetPlaylist.Name = playlistName
            targetPlaylist.Description = ""
            ' The child is attached to the parent before any play is tried, so it stays there,
            ' possibly empty, even when every play fails.
            parentPlaylist.MediaItems.Add(targetPlaylist)
            For Each targetPlay In Me
                Dim sHeader As String = "Gamekey: " & targetPlay.Gamekey & " PlayID: " & targetPlay.PlayId
                Dim sResponse As String = ""
                If Not AddPlayToPlaylist(targetPlay, targetPlaylist, sResponse) Then
                    response += sHeader & " Status: FAILURE - " & sResponse
                    SubmitPlaysToPlaylist = False
                Else
                    response += sHeader & " Status: SUCCESS"
                End If
                ' Every entry ends with ";", including the last one.
                response += ";"
            Next
        Catch ex As Exception
            ' An exception stops the loop. Entries already written are kept, and the remaining
            ' plays get no entry.
            response += "Fatal Error: " & ex.Message
            SubmitPlaysToPlaylist = False
        End Try

    End Function

    ''' <summary>
    ''' Adds one JalnoTra.Play for each clip that has a relative path and a known source, so a play
    ''' with three such angles yields three playlist items. Returns True if at least one item was
    ''' added; otherwise resultText explains why.
    ''' </summary>
    Private Function AddPlayToPlaylist(targetPlay As Play, targetPlaylist As MediaPlayList, ByRef resultText As String) As Boolean
        Dim jalnoTraPlay As JalnoTra.Play = Nothing

        Dim bResult As Boolean = False

        If Not targetPlay.IsValid Then 'invalid Gamekey
            resultText = "Gamekey/PlayID does not exist"
            Return bResult 'bowling out and not adding play
        End If

        ' Video is looked up only when the play has no clips yet, so clips loaded earlier by
        ' LoadVideoForPlays are reused.
        If targetPlay.VideoClips.Count = 0 Then
            Dim videoFinder As New VideoFinder()
            videoFinder.FindVideoForPlay(targetPlay, "")
        End If

        For Each targetVideoClip As VideoClip In targetPlay.VideoClips
            If targetVideoClip.RelativePath <> "" Then
                ' -1 is checked as the "no id" value for both Gamekey and PlayId.
                If targetPlay.League <> "" And targetPlay.Gamekey <> -1 And targetPlay.PlayId <> -1 Then
                    jalnoTraPlay = New JalnoTra.Play
                    ' The league is looked up again for each clip.
                    Dim jalnoTraLeague As JalnoTra.League = gMPLManager.GetLeague(targetPlay.League)
                    If jalnoTraLeague Is Nothing Then
                        Telerik.WinControls.RadMessageBox.Show($"League '{targetPlay.League}' was not found in the 'GameVideoUser' database. The plays can't be added to the selected Playlist.",
                                           gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
                        ' Exit Function returns the default False and leaves resultText unchanged,
                        ' so the caller logs "FAILURE - " with no reason. Items already added for
                        ' this play's earlier clips stay in the playlist.
                        Exit Function
                    End If
                    jalnoTraPlay.League = jalnoTraLeague
                    jalnoTraPlay.GameKey = targetPlay.Gamekey
                    jalnoTraPlay.PlayID = targetPlay.PlayId
                    'set the name to the play (old/now name) for databases that don't contain a name
                    If targetPlay.Down = 0 Or targetPlay.YardsToGo = 0 Then
                        jalnoTraPlay.Name = "" 'short name OLD Name
                    Else
                        jalnoTraPlay.Name = targetPlay.PossessionTeam & " " & targetPlay.Down & "-" & targetPlay.YardsToGo & " " & targetPlay.YardLine 'short name OLD Name
                    End If
                    jalnoTraPlay.Description = targetPlay.PlayDescription 'short name NEW Name
                    ' The match is exact and case-sensitive. Any other value leaves Orientation at
                    ' whatever the new JalnoTra.Play starts with.
                    Select Case targetVideoClip.Orientation
                        Case "North" : jalnoTraPlay.Orientation = JalnoTra.Orientation.North
                        Case "South" : jalnoTraPlay.Orientation = JalnoTra.Orientation.South
                        Case "East" : jalnoTraPlay.Orientation = JalnoTra.Orientation.East
                        Case "West" : jalnoTraPlay.Orientation = JalnoTra.Orientation.West
                    End Select
                    'make sure the video source is one of our four known types; there was one play in 2016 labeled as 'Other'
                    Dim bVideoSourceFound As Boolean = False

                    ' The "Coach..." forms must match case exactly, while the plain names match in
                    ' any case through UCase. So "sideline" maps to Sideline, but "coachsideline"
                    ' is not recognised.
                    If targetVideoClip.Source = "CoachScoreboard" Or UCase(targetVideoClip.Source) = "SCOREBOARD" Then
                        jalnoTraPlay.VideoSource = JalnoTra.VideoSource.Scoreboard
                        bVideoSourceFound = True
                    ElseIf targetVideoClip.Source = "CoachSideline" Or UCase(targetVideoClip.Source) = "SIDELINE" Then
                        jalnoTraPlay.VideoSource = JalnoTra.VideoSource.Sideline
                        bVideoSourceFound = True
                    ElseIf targetVideoClip.Source = "CoachEndzone" Or UCase(targetVideoClip.Source) = "ENDZONE" Then
                        jalnoTraPlay.VideoSource = JalnoTra.VideoSource.Endzone
                        bVideoSourceFound = True
                    ElseIf UCase(targetVideoClip.Source) = "NETWORK" Then
                        jalnoTraPlay.VideoSource = JalnoTra.VideoSource.Network
                        bVideoSourceFound = True
                    Else
                        'the 4 video source codes were created in the 'rctlVideoMode' control
                        Debug.Print($"Invalid Video Source '{targetVideoClip.Source}'")
                    End If

                    'the four video source values can be placed in a video clip
                    If bVideoSourceFound Then
                        ' The mark points and path are copied only for a recognised source, so
                        ' such a clip is always complete before it is added.
                        jalnoTraPlay.MarkIn = targetVideoClip.MarkIn
                        jalnoTraPlay.MarkOut = targetVideoClip.MarkOut
                        jalnoTraPlay.RelativePath = targetVideoClip.RelativePath
                        targetPlaylist.MediaItems.Add(jalnoTraPlay)
                        bResult = True
                    End If
                End If
            End If
        Next

        ' This is reached only when no clip was added: all clips lacked a path or a known source,
        ' or the play had no clips.
        If Not bResult Then
            resultText = "Unable to find valid video clip"
        End If

        Return bResult
    End Function

    ''' <summary>
    ''' Sets findVideoForSearch on the caller's finder before the loop and leaves it set afterwards.
    ''' The same finder is then reused for every play in order.
    ''' </summary>
    Friend Sub LoadVideoForPlays(findVideoClass As VideoFinder)

        findVideoClass.findVideoForSearch = True
        For Each targetPlay In Me
            findVideoClass.FindVideoForPlay(targetPlay, "")
        Next
    End Sub

End Class
