Imports System.IO
Imports System.Threading
Imports System.Xml
Imports System.Text
Imports System.Configuration

''' <summary>
''' NewPlays is the same list instance that PrevPlays returns after the update.
''' </summary>
Public Class PlaysChangedEventArgs
    Inherits EventArgs

    Public NewPlays As List(Of Play)

    Public Sub New(newPlays As List(Of Play))
        Me.NewPlays = newPlays
    End Sub
End Class


''' <summary>
''' Keeps the current game's plays and roster up to date on its own thread. It polls about every 30
''' seconds and also refreshes at once when the game key changes.
''' </summary>
Public Class PlayUpdater

    Public mThread As Thread                          ' The thread the update game info downloads occur in
    Public mLastPlaysUpdateSuccessful As Boolean = True   ' True if last refresh was good, false otherwise

    ' Event used to indicate list of Plays has changed
    Public Event PlaysChanged(ByVal sender As Object, ByVal e As PlaysChangedEventArgs)

    ' Plays details
    Private mPrevPlays As New List(Of Play)       ' List of game plays - most recent update
    Private mPrevPlaysLockObject As New Object

    ''' <summary>
    ''' The lock only guards reading the reference. The list is replaced whole, never changed in
    ''' place, so a list a caller already holds stays as it was.
    ''' </summary>
    Public ReadOnly Property PrevPlays As List(Of Play)
        Get
            SyncLock mPrevPlaysLockObject
                Return mPrevPlays
            End SyncLock
        End Get
    End Property

    ' Terminate flag, true when signalled to terminate
    Private mTerminate As New ManualResetEventSlim

    ' Current info, to be used to detect change in game
    Private mCurrentGameKey As Integer
    Private mUpdateLockObject As New Object

    ' Previous play info to be used to detect change in plays
    Private mPrevPlaysRaw As String             ' Raw play-by-play data as xml, to detect a change

    ' Roster data
    Private mGameRosterRaw As String            ' Raw roster data as xml
    Private mGameRoster As New List(Of Player)
    Private mGameRosterLockObject As New Object

    ''' <summary>
    ''' Unlike PrevPlays, this list is cleared and refilled in place, so a reference a caller holds
    ''' changes with each roster update.
    ''' </summary>
    Public ReadOnly Property GameRoster As List(Of Player)
        Get
            SyncLock mGameRosterLockObject
                Return mGameRoster
            End SyncLock
        End Get
    End Property

    ' Constructor - connect to event, start thread
    Public Sub New()

        ' Connect to game changed event
        AddHandler Global.GarnoNex.Global.GameChanged, AddressOf GameChangedEventHandler

        ' Start play updater thread
        Start()
    End Sub

    ' Start
    Public Sub Start()

        ' Create thread to run update methods and start it
        mThread = New Thread(AddressOf ExecuteUpdatePlays)
        ' A new Thread is foreground by default, so the process keeps running until StopUpdater
        ' lets the loop exit.
        mThread.Start()

    End Sub

    ' Stop updater
    Public Sub StopUpdater()

        ' Signal the play updater to stop
        mTerminate.Set()

    End Sub

    ' Game Changed event handler
    Public Sub GameChangedEventHandler(ByVal sender As Object, ByVal e As GameChangedEventArgs)

        ' This runs synchronously on the thread raising GameChanged, separately from the worker
        ' loop.
        Dim gameChanged As Boolean = False
        SyncLock mUpdateLockObject
            If mCurrentGameKey <> e.GameKey Then
                mCurrentGameKey = e.GameKey
                gameChanged = True
            End If
        End SyncLock

        ' Game is changing, execute an update immediately
        If gameChanged Then RunUpdatePlays()

    End Sub

    ' Execute update plays asynchronously
    Private Sub ExecuteUpdatePlays()

        ' Run periodically to check for current play-by-play data available
        Dim lastTime As DateTime = DateTime.MinValue
        Do
            ' lastTime starts at MinValue, so the first pass updates at once. With 4 second waits
            ' the real period is 30 to 34 seconds. Abs also forces an update if the clock moves
            ' back more than 30 seconds.
            If Math.Abs(DateTime.Now.Subtract(lastTime).TotalSeconds) > 30 Then
                RunUpdatePlays()
                lastTime = DateTime.Now

            ' Wait for 4 second for signal to terminate the thread
            ElseIf mTerminate.Wait(1000 * 4) = True Then
                Exit Do
            End If
        Loop

    End Sub

    ' Run update plays
    Friend Sub RunUpdatePlays()
        Dim playsChangedArgs As PlaysChangedEventArgs = Nothing

        SyncLock mUpdateLockObject

        ' Any exception that reaches here is only logged and skips the roster update for this
        ' pass.
        Try

            ' Get play data. First try to download it from the web, then use last available data if web is not accessible
            Dim playByPlayRaw As String = ""

            ' The flag is set True even when CurrentGame is Nothing and nothing was downloaded.
            Try

                ' Download data to string if current game is defined
                If CurrentGame IsNot Nothing Then

                    ' Get play-by-play data from web
                    playByPlayRaw = util.HttpGetString(String.Format("{0}/{1}/{2}/{3}/{4}/gsisplaybyplay.xml",
                                                     ConfigurationManager.AppSettings("GSIS_URL").ToString(),
                                                     CurrentGame.Season, CurrentGame.SeasonType, CurrentGame.Week, mCurrentGameKey),
                                                     Encoding.UTF8, 0)

                End If

                ' Set control param depending if we got data or error occurred
                mLastPlaysUpdateSuccessful = True

            Catch ex As Exception

                ' Set control param to indicate error occurred
                mLastPlaysUpdateSuccessful = False

            End Try

            ' If download did not work, use last saved local file if available
            If String.IsNullOrEmpty(playByPlayRaw) AndAlso File.Exists(gXmlPathPlays) Then

                ' Load play data from local file
                Dim xmlDoc As New XmlDocument
                Try
                    xmlDoc.Load(gXmlPathPlays)
                    ' InnerXml is the document serialized again, not the file's text. The change
                    ' test below compares this form against the previous raw text.
                    playByPlayRaw = xmlDoc.InnerXml()
                    xmlDoc = Nothing
                Catch ex As Exception
                    Console.WriteLine("RunUpdatePlays:" & ex.Message)
                End Try

                ' Verify xml is for current game
                Dim xmlDoc2 As New XmlDocument
                Try
                    xmlDoc2.LoadXml(playByPlayRaw)
                    Dim node As XmlNode = xmlDoc2.SelectSingleNode("GSISPlayByPlay/Game")
                    ' The key is compared as text, e.g. "55370" against mCurrentGameKey.ToString.
                    If node.Attributes("GameKey").Value <> mCurrentGameKey.ToString Then
                        ' Not for current game, set xml to empty to indicate no data available
                        playByPlayRaw = ""
                    End If
                    xmlDoc2 = Nothing
                Catch ex As Exception
                    Console.WriteLine("RunUpdatePlays:" & ex.Message)
                End Try

            End If

            ' Now parse any data
            If Not String.IsNullOrEmpty(playByPlayRaw) Then

                ' Check if play data changed from previous time
                If mPrevPlaysRaw <> playByPlayRaw Then

                    ' Parse and test file to verify it's a valid play-by-play xml file
                    Dim gameUpdate As List(Of Play) = Play.Deserialize(playByPlayRaw)
                    ' Nothing means the data is not valid play-by-play. mPrevPlaysRaw is left
                    ' unchanged, so the same data is tried again next cycle.
                    If gameUpdate IsNot Nothing Then

                        ' Valid play-by-play update - save it to local file and
                        ' set prev to updated data
                        util.SaveLocalXML(playByPlayRaw, gXmlPathPlays)

                        ' Update the list of plays
                        SyncLock mPrevPlaysLockObject
                            ' The raw text and the parsed list are swapped together so that they
                            ' always match.
                            mPrevPlaysRaw = playByPlayRaw
                            mPrevPlays = gameUpdate
                        End SyncLock

                        ' Raise Plays changed event, below, once the lock is released
                        playsChangedArgs = New PlaysChangedEventArgs(PrevPlays)

                    End If

                End If

            End If

            ' Update the game roster info
            UpdateGameRoster()

        Catch ex As Exception
            Console.WriteLine(ex.Message & vbCrLf & ex.StackTrace)
        End Try
        End SyncLock

        ' A handler may wait on the UI thread, which can itself be waiting for the lock.
        If playsChangedArgs IsNot Nothing Then
            Try
                RaiseEvent PlaysChanged(Me, playsChangedArgs)
            Catch ex As Exception
                Console.WriteLine(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Returns False when the download or the XML parse fails, and True when there is no current
    ''' game.
    ''' </summary>
    Private Function UpdateGameRoster() As Boolean

        ' Get roster info. File format
        ' <?xml version="1.0" encoding="utf-8" ?> 
        ' <RosterFile GameKey="55370" >
        '       <GameKey GameKey="55370" HomeClubKey="sj" VisitClubKey="sea" />
        '       <Rosters ClubKey="sea">
        '           <Player .../>
        '       </Rosters>
        '       <Rosters ClubKey="sj">
        '           <Player .../>
        '       </Rosters>
        ' </RosterFile>

        Dim gameRosterDoc As New XmlDocument
        Dim ok As Boolean = True

        ' Execute only if game is specified
        If CurrentGame Is Nothing Then
            Return ok
        End If

        ' Get roster data from web or locally
        Dim gameRosterRaw As String = ""
        Dim xmlNode As XmlNode = Nothing

        Try

            ' Get roster from web
            gameRosterRaw = util.HttpGetString(String.Format("{0}/{1}/{2}/{3}/{4}/roster.xml",
                                             ConfigurationManager.AppSettings("GSIS_URL").ToString(),
                                             CurrentGame.Season, CurrentGame.SeasonType, CurrentGame.Week, mCurrentGameKey),
                                             Encoding.UTF8, 0)
            ' An empty download is not saved, so the cached file keeps the last good roster.
            If Not String.IsNullOrEmpty(gameRosterRaw) Then

                ' Save to local file
                util.SaveLocalXML(gameRosterRaw, gXmlPathRoster)

            End If

        Catch ex As Exception

            ok = False

        End Try

        ' If download did not work, use last saved local file if available
        If String.IsNullOrEmpty(gameRosterRaw) AndAlso File.Exists(gXmlPathRoster) Then

            ' Load roster from local file
            Dim xmlDoc As New XmlDocument
            Try
                xmlDoc.Load(gXmlPathRoster)
                gameRosterRaw = xmlDoc.InnerXml()
                xmlDoc = Nothing
            Catch ex As Exception
                Console.WriteLine("RunUpdateRoster:" & ex.Message)
            End Try

            ' Verify xml is for current game
            Dim xmlDoc2 As New XmlDocument
            Try
                xmlDoc2.LoadXml(gameRosterRaw)
                xmlNode = xmlDoc2.SelectSingleNode("RosterFile/GameKey")
                If xmlNode.Attributes("GameKey").Value <> mCurrentGameKey.ToString Then
                    ' Not for current game, set xml to empty to indicate no data available
                    gameRosterRaw = ""
                End If

                xmlDoc2 = Nothing
                xmlNode = Nothing
            Catch ex As Exception
                Console.WriteLine("RunUpdateRoster:" & ex.Message)
            End Try

        End If

        ' Now parse any data
        If Not String.IsNullOrEmpty(gameRosterRaw) Then

            ' Check if roster changed from previous time
            If mGameRosterRaw <> gameRosterRaw Then

                ' Try loading as xml file to verify it's a valid roster file
                Try
                    gameRosterDoc.LoadXml(gameRosterRaw)
                Catch ex As Exception
                    ok = False
                    ' This exits before mGameRosterRaw is set, so the same data is tried again
                    ' next cycle.
                    Return ok
                End Try

                ' Update the list of Players for the Game
                Dim newPlayerRoster As New List(Of Player)
                ' The loop reuses the xmlNode variable declared above.
                For Each xmlNode In gameRosterDoc.SelectNodes("RosterFile/* | RosterFile/Rosters/Player")

                    If xmlNode.Name = "Player" Then

                        ' Add new player to the list
                        Dim p As New Player
                        ' A missing attribute throws NullReferenceException. That escapes to
                        ' RunUpdatePlays and leaves the old roster in place.
                        p.JerseyNumber = xmlNode.Attributes("JerseyNumber").Value
                        p.Name = xmlNode.Attributes("Name").Value
                        p.Position = xmlNode.Attributes("Position").Value
                        p.Status = xmlNode.Attributes("Status").Value
                        p.GSISPlayer_ID = xmlNode.Attributes("GSISPlayer_ID").Value
                        p.ClubKey = xmlNode.Attributes("ClubKey").Value
                        p.FirstName = xmlNode.Attributes("FirstName").Value
                        p.LastName = xmlNode.Attributes("LastName").Value
                        newPlayerRoster.Add(p)

                    ElseIf xmlNode.Name = "GameKey" Then

                        ' Set home/away clubs for the game

                        CurrentGame.HomeClubKey = xmlNode.Attributes("HomeClubKey").Value
                        CurrentGame.VisitorClubKey = xmlNode.Attributes("VisitClubKey").Value

                    End If
                Next

                ' Save string and game roster list
                SyncLock mGameRosterLockObject
                    mGameRosterRaw = gameRosterRaw
                    ' The list is cleared and refilled under the lock so that the raw text and the
                    ' list change together.
                    mGameRoster.Clear()
                    mGameRoster.AddRange(newPlayerRoster)
                End SyncLock

            End If
        Else
            ok = True
        End If

        Return ok

    End Function

End Class
