' Handles microphone level monitoring, a few controls on the main form, and locating the video
' clips for plays. Starting the microphone recreates a player and a recorder with one shared wave
' format and enables a timer, and each tick takes the oldest entry from the `_audio_levels` list
' under `_mutex` and shows it on `panProgress`. `FindVideoClass` works through the list items
' queued in `arrPlayItems`, resolves the clips of each item's `Play`, and raises
' `FinishedFindVideo` with the item's index. `bWorking` stops two runs from overlapping, and
' `bAbortFindVideo` stops a run between items. `GetMediaSourcesForPlayFromV2XML` builds clip
' records from a per-game XML file, and `GetFullPaths` turns their relative paths into files on
' enabled base paths.
Imports System.Threading
Imports WaveLib
Imports System.IO
Imports System.Xml
Imports JalnoTra.NFLMedia

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Tears monitoring down in a fixed order: first the timer, then both devices, then the
    ''' buffered data. Any exception is swallowed, so `StartListenToMicrophone` can always call this
    ''' first.
    ''' </summary>
    Private Sub StopListenToMicrophone()
        Try
            ' Disable timer
            timerListenToMicrophone.Enabled = False

            ' Stop and deallocate recorder and player

            If m_Player IsNot Nothing Then
                ' Each inner `Finally` clears the field even if `Dispose` throws, so no disposed
                ' device is left referenced and the second device is still released.
                Try
                    m_Player.Dispose()
                Finally
                    m_Player = Nothing
                End Try
            End If

            If m_Recorder IsNot Nothing Then
                Try
                    m_Recorder.Dispose()
                Finally
                    m_Recorder = Nothing
                End Try
            End If

            ' Empty fifo
            m_Fifo.Flush()

            ' The level bar is made visible and reset to 0 even when monitoring stops, so it shows
            ' an empty "Mic" reading rather than the last level.
            If Not panProgress.Visible Then
                panProgress.Visible = True
                panProgressLbl.Text = "Mic"
                panProgressLbl.Visible = True
            End If
            panProgress.Value = 0
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Always stops any earlier session first, so calling this twice leaves only one player and one
    ''' recorder.
    ''' </summary>
    Private Sub StartListenToMicrophone()
        Try
            StopListenToMicrophone()

            Try
                ' Create wave format information
                Dim fmt As WaveFormat = New WaveFormat(_sample_rate, _bits_per_sample, _channels)

                ' The player and the recorder share the format built above, with 4096 and 3 as
                ' their buffer arguments. `Filler` and `DataArrived` are passed as their
                ' callbacks.
                m_Player = New WaveOutPlayer(-1, fmt, 4096, 3, AddressOf Filler)
                m_Recorder = New WaveInRecorder(-1, fmt, 4096, 3, AddressOf DataArrived)

                ' Start recorder
                timerListenToMicrophone.Enabled = True
                ' Clears old levels under the same mutex that the tick uses, so the first tick
                ' after a restart shows no stale reading.
                _mutex.WaitOne()
                _audio_levels.Clear()
                _mutex.ReleaseMutex()
            Catch
                ' If creating either device fails, whatever was created is released before the
                ' exception is rethrown to the caller.
                StopListenToMicrophone()
                Throw
            End Try
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Shows at most one queued level per tick, taking the oldest first, so a backlog drains one
    ''' entry per tick rather than jumping to the newest.
    ''' </summary>
    Private Sub timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timerListenToMicrophone.Tick
        Try
            ' -1 means nothing was dequeued this tick, and the bar keeps its current value.
            Dim lLevel As Integer = -1

            ' Display audio level
            _mutex.WaitOne()
            If _audio_levels.Count > 0 Then
                lLevel = Math.Abs(_audio_levels(0))
                _audio_levels.RemoveAt(0)
            End If
            _mutex.ReleaseMutex()

            If lLevel > -1 Then

                If panProgress.Visible = False Then
                    panProgress.Visible = True
                    panProgressLbl.Text = "Mic"
                    panProgressLbl.Visible = True
                End If

                ' Scales the level to a percentage of `_max_audio_value` and truncates it. For
                ' example, a level of half the maximum gives 50, and 0 gives 0.
                panProgress.Value = Fix(100 * Math.Abs(lLevel) / _max_audio_value)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Resizes the last column each time the plays list gets focus.
    ''' </summary>
    Private Sub lvwPlays_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwPlays.GotFocus
        ResizeLastColumn()
    End Sub

    Private Sub cboLeagueTeam_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLeagueTeam.SelectedIndexChanged
        ' Runs only when the text really changes. The shared connection is disposed and cleared
        ' before the team and advanced search tabs are rebuilt for the new league.
        If cboLeagueTeam.Text <> gLeagueSearch Then
            If Not gOSqlConn Is Nothing Then
                gOSqlConn.Dispose()
                gOSqlConn = Nothing
            End If
            gLeagueSearch = cboLeagueTeam.Text
            ' Saves the choice to User.config so that it carries over to later sessions.
            InsertConfigValue("LeagueSearch", cboLeagueTeam.Text, "User.config", "")
            InitTeamTab()
            InitAdvancedSearchTab()
        End If
    End Sub

    ''' <summary>
    ''' The border appears only while `VideoFull` runs, because that call completes before the
    ''' border is removed.
    ''' </summary>
    Private Sub picFullScreen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picFullScreen.Click
        picFullScreen.BorderStyle = BorderStyle.FixedSingle
        VideoFull()
        picFullScreen.BorderStyle = BorderStyle.None
    End Sub

    ''' <summary>
    ''' Clears the search text and its status, then returns focus for a new search.
    ''' </summary>
    Private Sub btnClearFind_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClearFind.Click
        txtMenuFind.Clear()
        lblFindStatus.Text = ""
        txtMenuFind.Focus()
    End Sub

    ''' <summary>
    ''' Turns loose digits into a "MM:SS" text when the user leaves the field. "1230" becomes
    ''' "12:30", "530" becomes "05:30", "12" becomes "12:00" and "5" becomes "05:00".
    ''' </summary>
    Private Sub txtTimeRemainingGSIS_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTimeRemainingGSIS.Leave
        Dim sTime As String = txtTimeRemainingGSIS.Text

        If Not sTime.Contains(":") Then
            If sTime.Length > 3 Then
                sTime = sTime.Insert(2, ":")
            ElseIf sTime.Length = 3 Then
                ' With three digits the first is taken as minutes. "530" gets a colon after the
                ' "5" and a leading zero.
                sTime = "0" & sTime.Insert(1, ":")
            ElseIf sTime.Length = 2 Then
                sTime += ":00"
            Else
                ' This branch handles lengths 0 and 1. An empty box gives "0:00", which is shown
                ' as "00:00".
                sTime = "0" & sTime & ":00"
            End If
        End If

        Dim ts As TimeSpan
        ' `TimeSpan` reads "12:30" as hours:minutes, so `Hours` holds the minute part and
        ' `Minutes` holds the seconds. Values above 15, such as "16:45", and unparsable text, such
        ' as "12:345" or "10:75", fall back to "15:00".
        If TimeSpan.TryParse(sTime, ts) Then
            If ts.Hours > 15 Then
                txtTimeRemainingGSIS.Text = "15:00"
            Else
                txtTimeRemainingGSIS.Text = ts.Hours.ToString("D2") & ":" & ts.Minutes.ToString("D2")
            End If
        Else
            txtTimeRemainingGSIS.Text = "15:00"
        End If
    End Sub

    Partial Friend Class FindVideoClass
        ''' <summary>
        ''' Holds the list items to process. Each item's `Tag` must be a `Play`, and both run
        ''' methods clear the list when they finish.
        ''' </summary>
        Friend arrPlayItems As ArrayList
        ''' <summary>
        ''' Set while a run is active. A second call waits on it, pumping messages, until the first
        ''' run ends.
        ''' </summary>
        Friend bWorking As Boolean
        ''' <summary>
        ''' Set from outside to stop a run before its next item. Both run methods reset it when they
        ''' end.
        ''' </summary>
        Friend bAbortFindVideo As Boolean
        Friend bFindVideoForSearch As Boolean

        Friend Event FinishedFindVideo As FinishedFindVideoEventHandler

        ''' <summary>
        ''' For each queued item, resolves the full paths of its clips through `GetFullPaths` and
        ''' then raises `FinishedFindVideo`. Exceptions end the run silently.
        ''' </summary>
        Friend Sub FindFullPathsForPlays()
            Dim item As ListViewItem
            Try
                ' Keeps the UI responsive while waiting for another run to clear `bWorking`.
                ' Events handled here can still change `arrPlayItems` before this run starts.
                While bWorking
                    Application.DoEvents()
                End While
                bWorking = True
                If arrPlayItems.Count > 0 Then
                    For Each item In arrPlayItems
                        ' An abort is only checked between items, so the play being processed
                        ' always finishes first.
                        If bAbortFindVideo = True Then
                            bAbortFindVideo = False
                            bWorking = False
                            Exit Sub
                        End If
                        GetFullPaths(item.Tag)

                        ' The reported index is the item's position in arrPlayItems, which holds the
                        ' plays list's rows in order, so the handler finds the same row.
                        RaiseEvent FinishedFindVideo(arrPlayItems.IndexOf(item), item)
                    Next
                End If
            Catch ex As Exception

            Finally
                ' `Finally` also runs after the early `Exit Sub` and after exceptions. The flags
                ' are always reset and the queue emptied, so the next run starts clean.
                bWorking = False
                bAbortFindVideo = False
                arrPlayItems.Clear()
            End Try
        End Sub

        ''' <summary>
        ''' For each clip that has a relative path, tries each base path that is not Offline or
        ''' Disabled. The first directory whose matching files yield a media path from
        ''' `returnMediaFilePath` sets `FullPath` and marks the play as found.
        ''' </summary>
        Friend Sub GetFullPaths(ByVal oPlay As Play)
            Dim sBanner As String
            Dim oVideoClip As VideoClip

            Dim oVideoClips As VideoClips
            oVideoClips = oPlay.VideoClips
            'First check for existance of full path in each valid base path
            For Each oVideoClip In oVideoClips
                For Each sfBasePath As VideoPath In gArrVideoBasePath

                    If sfBasePath.State = VideoPathState.Offline Or sfBasePath.State = VideoPathState.Disabled Then
                        Continue For
                    End If
                    If oVideoClip.RelativePath = "" Then
                        Continue For
                    End If

                    ' Only the directory part of the relative path is joined to the base path. The
                    ' file itself is matched by a wildcard below.
                    sBanner = IO.Path.Combine(sfBasePath.Path, IO.Path.GetDirectoryName(oVideoClip.RelativePath))
                    If System.IO.Directory.Exists(sBanner) = True Then
                        Dim sFullPath As String
                        Dim sFiles As String()
                        ' `GetExtension` includes the dot, so a length of 3 means a two-letter
                        ' extension. "A\clip.mp" searches "clip.*", "A\clip.mpg" searches
                        ' "clip.mpg.*" and "A\clip" searches "clip.*".
                        If IO.Path.GetExtension(oVideoClip.RelativePath).Length = 3 Then
                            sFiles = Directory.GetFiles(sBanner, Path.GetFileNameWithoutExtension(oVideoClip.RelativePath) & ".*")
                        Else
                            sFiles = Directory.GetFiles(sBanner, Path.GetFileName(oVideoClip.RelativePath) & ".*")
                        End If
                        sFullPath = returnMediaFilePath(sFiles)

                        If sFullPath <> "" Then
                            oVideoClip.FullPath = sFullPath
                            oPlay.IsVideoFound = True
                            ' Leaves only the base-path loop, so the search moves on to the play's
                            ' next clip.
                            Exit For
                        End If
                    End If
                Next
            Next
        End Sub

        ''' <summary>
        ''' Same queue walk as `FindFullPathsForPlays`, with the same waiting, abort and cleanup
        ''' rules. Each item's `Play` and its tooltip text, or an empty string, go to
        ''' `FindVideoForPlay`.
        ''' </summary>
        Friend Sub FindVideoForPlays()
            Dim item As ListViewItem
            Try
                While bWorking
                    Application.DoEvents()
                End While
                bWorking = True
                If arrPlayItems.Count > 0 Then
                    For Each item In arrPlayItems
                        If bAbortFindVideo = True Then
                            bAbortFindVideo = False
                            bWorking = False
                            Exit Sub
                        End If
                        If Not String.IsNullOrEmpty(item.ToolTipText) Then
                            FindVideoForPlay(item.Tag, item.ToolTipText)
                        Else
                            FindVideoForPlay(item.Tag, "")
                        End If

                        RaiseEvent FinishedFindVideo(arrPlayItems.IndexOf(item), item)
                    Next
                End If
            Catch ex As Exception

            Finally
                bWorking = False
                bAbortFindVideo = False
                arrPlayItems.Clear()
            End Try
        End Sub

        ''' <summary>
        ''' Fills `oPlay.VideoClips` from the game's XML file and registers the game's media
        ''' locations once per gamekey. Returns True on success. It returns False when no file is
        ''' found or any step throws, because the return value is set to False first and the `Catch`
        ''' leaves it unchanged.
        ''' </summary>
        Private Function GetMediaSourcesForPlayFromV2XML(ByVal oPlay As Play) As Boolean
            Dim ANFLDocument As XmlDocument
            Dim VideoNode As XmlNode
            Dim ChildVideoNode As XmlNode
            Dim sVideoFiles() As String
            Dim sSubbedRelPath As String
            Dim LoadedGameFile As Boolean
            Dim FPS As Double
            Dim VideoClips As VideoClips
            Dim VideoClip As VideoClip
            Dim MarkIn, MarkOut As Long

            Dim sVideoFileName As String
            Dim sLocatorRelPath As String
            Dim sLocatorFullPath As String

            Dim sLocatorGameRelPath As String
            Dim oLocatorGame As LocatorGame
            Dim LocatorNodes As XmlNodeList

            Dim sBanner As String
            Dim sBannerLocator As String

            GetMediaSourcesForPlayFromV2XML = False
            sVideoFileName = ""
            ANFLDocument = Nothing
            FPS = 29.97
            LoadedGameFile = False

            Try
                ' Builds the game folder, "League\Season\SeasonType\Week\Home vs Visit". The next
                ' line builds its parent week folder, which is searched if the game folder has no
                ' file.
                sSubbedRelPath = oPlay.League & "\" & oPlay.Season & "\" & oPlay.SeasonType & "\" & oPlay.Week & "\" & oPlay.HomeClubName & " vs " & oPlay.VisitClubName
                sLocatorGameRelPath = oPlay.League & "\" & oPlay.Season & "\" & oPlay.SeasonType & "\" & oPlay.Week

                If Not gLoadedXMLv2 Is Nothing Then
                    ' Reuses the cached document when its URI contains "G" plus the gamekey, so
                    ' consecutive plays of one game load the file only once.
                    If InStr(gLoadedXMLv2.BaseURI, "G" & oPlay.Gamekey) Then
                        'Good do nothing - same as what previously was loaded
                        ANFLDocument = gLoadedXMLv2
                        LoadedGameFile = True
                    End If
                End If

                If LoadedGameFile = False Then
                    'Find gamekey XML file
                    For Each sfBasePath As VideoPath In gArrVideoBasePath
                        If sfBasePath.State = VideoPathState.Offline Or sfBasePath.State = VideoPathState.Disabled Then
                            Continue For
                        End If
                        sBanner = IO.Path.Combine(sfBasePath.Path, sSubbedRelPath)
                        If System.IO.Directory.Exists(sBanner) = True Then
                            ' Takes the first file matching "G<gamekey>*_v2.xml" on the first
                            ' enabled base path that has one.
                            sVideoFiles = System.IO.Directory.GetFiles(sBanner, "G" & oPlay.Gamekey & "*_v2.xml")
                            If sVideoFiles.Length > 0 Then
                                sVideoFileName = sVideoFiles(0)
                                Exit For
                            End If
                        End If
                    Next
                    If sVideoFileName = "" Then
                        For Each sfBasePath As VideoPath In gArrVideoBasePath
                            If sfBasePath.State = VideoPathState.Offline Or sfBasePath.State = VideoPathState.Disabled Then
                                Continue For
                            End If
                            sBanner = IO.Path.Combine(sfBasePath.Path, sLocatorGameRelPath)
                            If System.IO.Directory.Exists(sBanner) = True Then
                                sVideoFiles = System.IO.Directory.GetFiles(sBanner, "G" & oPlay.Gamekey & "*_v2.xml")
                                If sVideoFiles.Length > 0 Then
                                    sVideoFileName = sVideoFiles(0)
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                    If sVideoFileName = "" Then
                        Return False
                    End If

                    'Load the XML file
                    ANFLDocument = New XmlDocument
                    ' With no resolver, loading does not fetch any external resources the file
                    ' refers to.
                    ANFLDocument.XmlResolver = Nothing
                    ANFLDocument.Load(sVideoFileName)
                    ' The cache is kept for the next call's gamekey check.
                    gLoadedXMLv2 = ANFLDocument

                End If

                'Get FPS by looking in ID="TVBroadcast"
                Dim MediaNode As XmlNode = ANFLDocument.SelectNodes("NFLGameVideo/Game/Media[contains(@ID, 'TVBroadcast')]").Item(0)
                If Not MediaNode Is Nothing Then
                    If MediaNode.Attributes("FramesPerSecond").Value <> "" Then
                        ' Parsed with the invariant culture, so "59.94" reads the same whatever
                        ' the machine's locale. Without a `TVBroadcast` media node, FPS stays
                        ' 29.97.
                        FPS = Double.Parse(MediaNode.Attributes("FramesPerSecond").Value, System.Globalization.CultureInfo.InvariantCulture)
                    End If
                End If

                'Get Locator Media File references from XML file
                sLocatorRelPath = ""

                LocatorNodes = ANFLDocument.SelectNodes("NFLGameVideo/Game/Media")

                ' Registers a game's media items only the first time its gamekey is seen. All
                ' items are gathered first, then added to the new locator game and located
                ' together.
                If gLocatorGames.GetGame(oPlay.Gamekey) Is Nothing Then
                    'Lookup location of each Media ID
                    'Each gamekey needs to be located only once and path is stored in locator
                    Dim oMediaItems As New System.Collections.Generic.List(Of String())
                    sSubbedRelPath = oPlay.League & "\" & oPlay.Season & "\" & oPlay.SeasonType & "\" & oPlay.Week & "\" & oPlay.HomeClubName & " vs " & oPlay.VisitClubName
                    For Each MediaNode In LocatorNodes
                        ' Each Media node's file name comes from its first child. A name with a
                        ' folder keeps that folder in the locator path, and a bare name is placed
                        ' under the game folder.
                        sLocatorFullPath = MediaNode.ChildNodes(0).Attributes.GetNamedItem("FileName").Value
                        sVideoFileName = System.IO.Path.GetFileNameWithoutExtension(sLocatorFullPath)
                        If System.IO.Path.GetDirectoryName(sLocatorFullPath) <> "" Then
                            sBannerLocator = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(sLocatorFullPath), sVideoFileName)
                        Else
                            sBannerLocator = System.IO.Path.Combine(sSubbedRelPath, sVideoFileName)
                            sLocatorRelPath = System.IO.Path.Combine(oPlay.League & "\" & oPlay.Season & "\" & oPlay.SeasonType & "\" & oPlay.Week, sVideoFileName)
                        End If
                        oMediaItems.Add(New String() {MediaNode.Attributes.GetNamedItem("ID").Value, sVideoFileName, sBannerLocator, sLocatorRelPath})
                    Next
                    oLocatorGame = gLocatorGames.AddGame(oPlay.Gamekey)
                    For Each sItem As String() In oMediaItems
                        oLocatorGame.LocatorMediaItems.AddMediaItem(sItem(0), sItem(1), sItem(2), sItem(3))
                    Next
                    oLocatorGame.LocatorMediaItems.LocateMedia()
                End If
                'use ID and LocatorMediaItems to get path to Media file
                ChildVideoNode = ANFLDocument.SelectSingleNode("NFLGameVideo/Game/Plays/Play[@PlayId='" & oPlay.PlayId & "']")

                VideoClips = oPlay.VideoClips
                For Each VideoNode In ChildVideoNode.ChildNodes
                    If VideoNode.Attributes("MarkInFrame").Value = "" Or VideoNode.Attributes("MarkOutFrame").Value = "" Then
                        Continue For
                    End If
                    ' Skips a child whose marks equal those of the clip taken just before it, so
                    ' back-to-back duplicates are not added.
                    If CDbl(VideoNode.Attributes("MarkInFrame").Value) = MarkIn And CDbl(VideoNode.Attributes("MarkOutFrame").Value) = MarkOut Then
                        Continue For
                    End If
                    VideoClip = New VideoClip

                    VideoClip.Source = VideoNode.Attributes("Source").Value
                    VideoClip.Orientation = VideoNode.Attributes("Location").Value

                    If InStr(VideoNode.Attributes("ID").Value, "TVBroadcast") <> 0 Then
                        If VideoClip.Source = "" Then
                            VideoClip.Source = "Network"
                        End If
                        ' Broadcast marks move back by `gSecondsBeforeBallsnap` seconds of frames.
                        ' With mark-in 9000, 2 seconds and 29.97 fps, the result is 9000 − 59.94 =
                        ' 8940.06.
                        VideoClip.MarkIn = CDbl(VideoNode.Attributes("MarkInFrame").Value) - (gSecondsBeforeBallsnap * FPS)
                        VideoClip.MarkOut = CDbl(VideoNode.Attributes("MarkOutFrame").Value) - (gSecondsBeforeBallsnap * FPS)
                    Else
                        VideoClip.MarkIn = CLng(VideoNode.Attributes("MarkInFrame").Value)
                        VideoClip.MarkOut = CLng(VideoNode.Attributes("MarkOutFrame").Value)
                    End If

                    ' Remembers these marks for the duplicate check on the next child.
                    MarkIn = CLng(VideoNode.Attributes("MarkInFrame").Value)
                    MarkOut = CLng(VideoNode.Attributes("MarkOutFrame").Value)
                    ' The file name comes from the locator entry for this media ID, which was
                    ' registered above or on an earlier call.
                    VideoClip.FileName = gLocatorGames.GetGame(oPlay.Gamekey).LocatorMediaItems.GetMediaItem(VideoNode.Attributes("ID").Value).FileName
                    VideoClip.LocationMediaItemID = VideoNode.Attributes("ID").Value
                    VideoClip.Name = oPlay.PossessionTeam & " " & oPlay.Down & "-" & oPlay.YardsToGo & " " & oPlay.YardLine
                    VideoClip.Description = oPlay.PlayDescription
                    'Find relative path of file and set full path if clip exists
                    If Path.GetDirectoryName(VideoClip.FileName) <> "" Then
                        VideoClip.RelativePath = VideoClip.FileName
                        VideoClip.FileName = Path.GetFileName(VideoClip.FileName)
                    Else
                        VideoClip.RelativePath = System.IO.Path.Combine(sSubbedRelPath, VideoClip.FileName)
                    End If

                    ' Left empty here, because `GetFullPaths` fills it in once the file is found
                    ' on a base path.
                    VideoClip.FullPath = ""
                    VideoClips.Add(VideoClip)
                Next
                ANFLDocument = Nothing
                ChildVideoNode = Nothing

                MediaNode = Nothing
                VideoNode = Nothing
                Return True
            Catch ex As Exception
            End Try
        End Function
    End Class

End Class
