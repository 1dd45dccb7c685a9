' Finds video files for football plays under the configured base folders and loads play details
' from a database stored procedure, with background-worker helpers for queries and scans.
' FindVideoForPlay first uses media items already marked on the play's LocatorGame. Failing that,
' it seeds coach clip placeholders and scans each online base path's game folder for scoreboard,
' sideline and endzone files, then lets FindIndividualNetworkFile append a network clip. Both
' record what they learned on the LocatorGame, so later plays of the same game can skip scans.
' GetPlayGSISDataClass fills each listed Play from p_selectPlays over the shared worker connection
' and reports through events, while SQLWorker runs a reader on a BackgroundWorker for callers to
' poll.
Imports System.IO
Imports System.Net.Mail
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Window
Imports Microsoft.Office.Interop
Imports LorleNia
Imports CalroMex
Imports AxInterop
Imports System.Web.UI
Imports System.Management

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Partial Friend Class FindVideoClass
        ''' <summary>
        ''' Fills in FullPath, RelativePath and FileName for each clip of the play from the
        ''' configured base folders, adds scoreboard and network clips when their files exist, and
        ''' sets oPlay.IsVideoFound; per-game search results are cached on the LocatorGame.
        ''' </summary>
        Friend Sub FindVideoForPlay(ByRef oPlay As Play, Optional ByVal sComment As String = "")
            ' bFoundAFile has two uses: first it records whether any marked, non-broadcast media
            ' item exists, then it is reset for each clip during the folder scan.
            Dim bFoundAFile As Boolean
            Dim oVideoClipFound As VideoClip
            ' IsVideoFound also serves as "already handled", so a play is never scanned twice; a
            ' pending abort stops work before anything is touched.
            If bAbortFindVideo = True Or oPlay.IsVideoFound = True Then
                Exit Sub
            End If
            ' Only in search mode is GetMediaSourcesForPlayFromV2XML run on the play, before its
            ' clip list is read below.
            If bFindVideoForSearch = True Then
                GetMediaSourcesForPlayFromV2XML(oPlay)
            End If
            Dim sgamekey As String = oPlay.Gamekey
            ' PlayId is padded to six digits, e.g. 1234 becomes "001234", which is the file-name
            ' prefix GetPlayViewPath matches.
            Dim sPlayId As String = Format(oPlay.PlayId, "000000")
            Dim oVideoClips As VideoClips
            Dim sDirPath As String
            ' Game folder relative to each base path: League\Season\SeasonType\Week\Home vs Visit.
            ' Week is already two digits when it was filled by GetPlayGSISData.
            Dim sRelPathGameFolder As String = oPlay.League & "\" & oPlay.Season & "\" & oPlay.SeasonType & "\" & oPlay.Week & "\" & oPlay.HomeClubName & " vs " & oPlay.VisitClubName

            oVideoClips = oPlay.VideoClips
            '----------------------------------------------------------------------------
            'Determine whether to look for individual or network clips 
            Dim oLocatorGame As LocatorGame
            ' oLocatorGame is Nothing when gLocatorGames has no entry for the game; the
            ' marked-media loop and the later flag updates check for that.
            oLocatorGame = gLocatorGames.GetGame(oPlay.Gamekey)
            'First check if the media is already marked on a server. 
            For Each oVideoClip As VideoClip In oVideoClips
                ' A clip uses marked media only when it has a LocationMediaItemID that resolves to
                ' a media item on this game.
                Dim oLocatorMediaItem As LocatorMediaItem
                'See if there is a locatorMediaItemId
                If oVideoClip.LocationMediaItemID Is Nothing OrElse oLocatorGame Is Nothing Then
                Else
                    'find locatorMediaItem Object ... and the full path if it exists. 
                    oLocatorMediaItem = oLocatorGame.LocatorMediaItems.GetMediaItem(oVideoClip.LocationMediaItemID)

                    If oLocatorMediaItem Is Nothing Then
                    Else
                        ' RelativePath is copied even when the media item does not exist, so the
                        ' clip keeps its expected location while FullPath stays unchanged.
                        oVideoClip.RelativePath = oLocatorMediaItem.RelativePath
                        If oLocatorMediaItem.MediaExists = True Then
                            oVideoClip.Annotations = sComment
                            oVideoClip.FullPath = oLocatorMediaItem.FullPath
                            ' Media whose ID contains "TVBroadcast" gets a path but does not count
                            ' as found, so a play with only broadcast media still goes on to the
                            ' folder scan.
                            If InStr(oVideoClip.LocationMediaItemID, "TVBroadcast") = 0 Then
                                bFoundAFile = True
                            End If
                        End If
                    End If


                End If

            Next
            ' With marked media present, no folder scan is done; only the network clip search may
            ' still run.
            If bFoundAFile = True Then
                oPlay.IsVideoFound = True
                ' The network search is skipped only when an earlier search for this game proved
                ' no network individual clips exist.
                If oLocatorGame.SearchedForNetworkIndividualClips = False Or (oLocatorGame.SearchedForNetworkIndividualClips = True And oLocatorGame.NetworkIndividualClipsExist = True) Then
                    FindIndividualNetworkFile(oVideoClips, oPlay, sRelPathGameFolder, sPlayId) 'See is there is a network individual play.
                End If

                Exit Sub
            Else
                'Not Marked any media items
                If oVideoClips.Count = 0 Then
                    oVideoClipFound = New VideoClip
                    oVideoClipFound.Source = "CoachSideline"
                    oVideoClipFound.FileName = ""
                    oVideoClipFound.Annotations = sComment
                    oVideoClips.Add(oVideoClipFound)
                    oVideoClipFound = New VideoClip
                    oVideoClipFound.Source = "CoachEndzone"
                    oVideoClipFound.FileName = ""
                    oVideoClipFound.Annotations = sComment
                    oVideoClips.Add(oVideoClipFound)

                ElseIf oVideoClips.Count = 1 AndAlso oVideoClips(0).Source = "Network" Then
                    oVideoClipFound = New VideoClip
                    oVideoClipFound.Source = "CoachSideline"
                    oVideoClipFound.FileName = ""
                    oVideoClipFound.Annotations = sComment
                    oVideoClips.Insert(0, oVideoClipFound)
                    oVideoClipFound = New VideoClip
                    oVideoClipFound.Source = "CoachEndzone"
                    oVideoClipFound.FileName = ""
                    oVideoClipFound.Annotations = sComment
                    oVideoClips.Insert(1, oVideoClipFound)

                End If

                'Look for individual Plays
                If Not oLocatorGame Is Nothing Then
                    ' If an earlier play of this game found no individual clips, the play is
                    ' marked handled without scanning folders, and its clips keep whatever paths
                    ' they had.
                    If oLocatorGame.SearchedForIndividualClips = True And oLocatorGame.IndividualClipExists = False Then
                        'We know there are no individual clips for this game. 
                        oPlay.IsVideoFound = True
                        Exit Sub
                    End If
                End If
                Dim bScoreboardFound As Boolean = False
                '================================================================================
                'Check for the Scoreboard
                If oVideoClips(0).Source <> "CoachScoreboard" And UCase(oVideoClips(0).Source) <> "SCOREBOARD" Then

                    'there is no scoreboard in the list. 
                    For Each oVideoBasePath As VideoPath In gArrVideoBasePath

                        If bAbortFindVideo = True Then
                            Exit Sub
                        ElseIf oVideoBasePath.State = VideoPathState.Offline Or oVideoBasePath.State = VideoPathState.Disabled Then

                        Else
                            sDirPath = System.IO.Path.Combine(oVideoBasePath.Path, sRelPathGameFolder)
                            If IO.Directory.Exists(sDirPath) Then
                                Dim sfileFound1 As String = GetPlayViewPath(sDirPath, sPlayId, "Scoreboard")
                                If sfileFound1 <> "" Then

                                    oVideoClipFound = New VideoClip
                                    oVideoClipFound.Source = "CoachScoreboard"
                                    oVideoClipFound.Name = oPlay.PossessionTeam & " " & oPlay.Down & "-" & oPlay.YardsToGo & " " & oPlay.YardLine
                                    oVideoClipFound.Description = oPlay.PlayDescription
                                    oVideoClipFound.FileName = System.IO.Path.GetFileNameWithoutExtension(sfileFound1)

                                    oVideoClipFound.MarkIn = 0
                                    oVideoClipFound.MarkOut = -1
                                    oVideoClipFound.RelativePath = System.IO.Path.Combine(sRelPathGameFolder, oVideoClipFound.FileName)
                                    oVideoClipFound.FullPath = sfileFound1
                                    oVideoClipFound.Annotations = sComment

                                    ' Inserting at index 0 and setting bScoreboardFound keeps the
                                    ' clip loop below from searching the scoreboard view again.
                                    oVideoClips.Insert(0, oVideoClipFound)
                                    bScoreboardFound = True
                                    Exit For
                                End If

                            End If
                        End If
                    Next

                End If
                '============================================================
                'look for videos
                'Find File Path for each video clip if it exists on local drive
                'Check for individual videos if individual video clips have not been searched for. 
                For Each oVideoClipFound In oVideoClips
                    Dim sfileFound As String
                    If bAbortFindVideo = True Then
                        Exit Sub
                    End If
                    ' Reset for each clip, so one clip's hit does not count for the next.
                    bFoundAFile = False
                    For Each oVideoBasePath As VideoPath In gArrVideoBasePath
                        If bAbortFindVideo = True Then
                            Exit Sub
                        ElseIf oVideoBasePath.State = VideoPathState.Offline Or oVideoBasePath.State = VideoPathState.Disabled Then

                        Else
                            ' Without a PlayId, Season, SeasonType and Week no game folder can be
                            ' built, so Exit For gives up on every base path for this clip.
                            If oPlay.PlayId <> 0 And oPlay.Season <> 0 And oPlay.SeasonType <> "" And oPlay.Week <> "" Then
                                'This is NOT from a webcast
                                'Search gArrVideoBasePath(j) for files in the sRelpath
                                sDirPath = System.IO.Path.Combine(oVideoBasePath.Path, sRelPathGameFolder)
                                If (IO.Directory.Exists(sDirPath)) Then
                                    ' When the scoreboard was already inserted above, its clip
                                    ' matches no branch here. Its FullPath survives because the
                                    ' clearing after this loop is skipped while bScoreboardFound
                                    ' is True.
                                    If bScoreboardFound = False And (oVideoClipFound.Source = "CoachScoreboard" Or UCase(oVideoClipFound.Source) = "SCOREBOARD") Then
                                        sfileFound = GetPlayViewPath(sDirPath, sPlayId, "Scoreboard")
                                        If sfileFound <> "" Then

                                            oVideoClipFound.FileName = System.IO.Path.GetFileNameWithoutExtension(sfileFound)
                                            oVideoClipFound.MarkIn = 0
                                            oVideoClipFound.MarkOut = -1
                                            oVideoClipFound.RelativePath = System.IO.Path.Combine(sRelPathGameFolder, oVideoClipFound.FileName)
                                            oVideoClipFound.FullPath = sfileFound
                                            bFoundAFile = True

                                        End If

                                    ElseIf (oVideoClipFound.Source = "CoachSideline" Or UCase(oVideoClipFound.Source) = "SIDELINE") Then
                                        ' Each view accepts either the exact "Coach..." source or
                                        ' the bare view name in any letter case, e.g. "sideline".
                                        sfileFound = GetPlayViewPath(sDirPath, sPlayId, "Sideline")
                                        If sfileFound <> "" Then

                                            oVideoClipFound.FileName = System.IO.Path.GetFileNameWithoutExtension(sfileFound)
                                            oVideoClipFound.MarkIn = 0
                                            oVideoClipFound.MarkOut = -1
                                            oVideoClipFound.RelativePath = System.IO.Path.Combine(sRelPathGameFolder, oVideoClipFound.FileName)
                                            oVideoClipFound.FullPath = sfileFound
                                            bFoundAFile = True

                                        End If

                                    ElseIf (oVideoClipFound.Source = "CoachEndzone" Or UCase(oVideoClipFound.Source) = "ENDZONE") Then
                                        sfileFound = GetPlayViewPath(sDirPath, sPlayId, "Endzone")
                                        If sfileFound <> "" Then

                                            oVideoClipFound.FileName = System.IO.Path.GetFileNameWithoutExtension(sfileFound)
                                            oVideoClipFound.MarkIn = 0
                                            oVideoClipFound.MarkOut = -1
                                            oVideoClipFound.RelativePath = System.IO.Path.Combine(sRelPathGameFolder, oVideoClipFound.FileName)
                                            oVideoClipFound.FullPath = sfileFound
                                            bFoundAFile = True
                                        End If
                                    End If
                                    ' The first file found settles the game as having individual
                                    ' clips, and only if no earlier search had decided it.
                                    If bFoundAFile = True Then
                                        If oLocatorGame Is Nothing Then
                                        Else
                                            If oLocatorGame.SearchedForIndividualClips = False Then
                                                oLocatorGame.SearchedForIndividualClips = True
                                                oLocatorGame.IndividualClipExists = True
                                            End If
                                        End If


                                        Exit For
                                    End If
                                End If
                            Else
                                Exit For
                            End If
                        End If
                    Next
                    'If no coach media object from this site has any media, set the value to blank
                    'But only one of the BaseFilePath objects has to have a video for the coachmedia object to be set. 
                    If bFoundAFile = False And oVideoClipFound.Source <> "Network" Then
                        If bScoreboardFound = False Then
                            oVideoClipFound.FullPath = ""
                        End If
                    End If
                    ' The play counts as found if any clip ends with a non-empty path, including
                    ' paths set before this call.
                    If oVideoClipFound.FullPath <> "" Then
                        oPlay.IsVideoFound = True
                    End If

                Next

                ' A scan that found nothing marks the game as searched with no individual clips,
                ' so the shortcut above skips scans for later plays of this game.
                If Not oLocatorGame Is Nothing Then
                    'If It wasn't possible to search for the individual clip. 
                    If oLocatorGame.IndividualClipExists = False AndAlso oLocatorGame.SearchedForIndividualClips = False Then
                        oLocatorGame.SearchedForIndividualClips = True
                        oLocatorGame.IndividualClipExists = False

                    End If
                End If

                '==============================================================
                If Not oLocatorGame Is Nothing Then
                    ' Same rule as in the marked-media branch: the search is skipped only when the
                    ' game is known to lack network individual clips.
                    If oLocatorGame.SearchedForNetworkIndividualClips = False Or (oLocatorGame.SearchedForNetworkIndividualClips = True And oLocatorGame.NetworkIndividualClipsExist = True) Then
                        FindIndividualNetworkFile(oVideoClips, oPlay, sRelPathGameFolder, sPlayId) 'See is there is a network individual play.
                    End If
                End If


                ' The Try block is empty, so nothing here runs or is caught.
                Try


                Catch oe As Exception
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Adds a Network clip from the first online base path whose game folder holds
        ''' "&lt;PlayId&gt;_Network*" and records the outcome on the LocatorGame. oVideoClips must
        ''' not be empty, because its last item is read.
        ''' </summary>
        Private Sub FindIndividualNetworkFile(ByVal oVideoClips As VideoClips, ByVal oPlay As Play, ByVal sRelPathGameFolder As String, ByVal sPlayId As String)
            'This function is called from FindVideoForPlay to look for a network individual video. 
            Dim sfileFound As String
            Dim sDirPath As String

            Dim oVideoClipFound As VideoClip
            Dim oLocatorGame = gLocatorGames.GetGame(oPlay.Gamekey)
            ' A list that already ends with a Network clip is not searched, since Network clips
            ' are always kept last.
            If oVideoClips(oVideoClips.Count - 1).Source <> "Network" Then

                'Search folders for individual network clip. 
                For Each oVideoBasePath As VideoPath In gArrVideoBasePath
                    If bAbortFindVideo = True Then
                        Exit Sub
                    ElseIf oVideoBasePath.State = VideoPathState.Offline Or oVideoBasePath.State = VideoPathState.Disabled Then
                    Else
                        sDirPath = System.IO.Path.Combine(oVideoBasePath.Path, sRelPathGameFolder)
                        If (IO.Directory.Exists(sDirPath)) Then
                            sfileFound = GetPlayViewPath(sDirPath, sPlayId, "Network")
                            If sfileFound <> "" Then
                                oVideoClipFound = New VideoClip
                                oVideoClipFound.Source = "Network"
                                oVideoClipFound.Name = oPlay.PossessionTeam & " " & oPlay.Down & "-" & oPlay.YardsToGo & " " & oPlay.YardLine
                                oVideoClipFound.Description = oPlay.PlayDescription
                                oVideoClipFound.FileName = System.IO.Path.GetFileNameWithoutExtension(sfileFound)
                                oVideoClipFound.MarkIn = 0
                                oVideoClipFound.MarkOut = -1
                                oVideoClipFound.RelativePath = System.IO.Path.Combine(sRelPathGameFolder, oVideoClipFound.FileName)
                                oVideoClipFound.FullPath = sfileFound
                                oVideoClips.Add(oVideoClipFound)


                                If oLocatorGame Is Nothing Then

                                Else
                                    ' This also overrides an earlier miss. Trace: base path A
                                    ' misses, giving Searched=True, Exist=False; base path B then
                                    ' hits, Exist is False, so both flags end True.
                                    If oLocatorGame.NetworkIndividualClipsExist = False Then
                                        oLocatorGame.SearchedForNetworkIndividualClips = True
                                        oLocatorGame.NetworkIndividualClipsExist = True
                                    End If
                                End If

                                Exit For
                            Else

                                'FOUND NO NETWORK INDIVIDUAL CLIP. 
                                If oLocatorGame Is Nothing Then
                                Else
                                    ' A miss records "searched, none found" only when no earlier
                                    ' result exists, so a hit on a later base path can still
                                    ' override it.
                                    If oLocatorGame.SearchedForNetworkIndividualClips = False Then
                                        oLocatorGame.SearchedForNetworkIndividualClips = True
                                        oLocatorGame.NetworkIndividualClipsExist = False
                                    End If

                                End If

                            End If
                        End If

                    End If
                Next
                ' When no base path could be searched, because all were offline or lacked the game
                ' folder, the game is still marked as searched with none found.
                If Not oLocatorGame Is Nothing Then
                    If oLocatorGame.SearchedForNetworkIndividualClips = False Then
                        oLocatorGame.SearchedForNetworkIndividualClips = True
                        oLocatorGame.NetworkIndividualClipsExist = False

                    End If
                End If
            Else
                ' The play already has a network clip, so nothing is scanned; an unsearched game
                ' is marked as having no network individual clips.
                If Not oLocatorGame Is Nothing Then
                    If oLocatorGame.SearchedForNetworkIndividualClips = False Then
                        oLocatorGame.SearchedForNetworkIndividualClips = True
                        oLocatorGame.NetworkIndividualClipsExist = False

                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Returns the first file matching "&lt;six-digit id&gt;_&lt;View&gt;*.*" in the folder, or
        ''' "" when none match. E.g. PlayId "42" and View "Endzone" gives "000042_Endzone*.*".
        ''' Directory.GetFiles throws for a missing folder, so callers check Directory.Exists first.
        ''' </summary>
        Private Function GetPlayViewPath(ByVal GamekeyPath As String, ByVal PlayId As String, ByVal View As String) As String
            Dim sArry() As String
            sArry = Directory.GetFiles(GamekeyPath, Format(CInt(PlayId), "000000") & "_" & View & "*.*")
            If sArry.Length > 0 Then
                Return sArry(0)
            Else
                Return ""
            End If

        End Function

        ''' <summary>
        ''' Has the same parameters as FinishedGetPlayGSISData: the item's index in the list and the
        ''' item itself.
        ''' </summary>
        Friend Delegate Sub FinishedFindVideoEventHandler(ByVal lvwPlayIndex As Integer, ByVal olvwItem As ListViewItem)
    End Class

    ''' <summary>
    ''' Fills Play objects held in list-view items from the database, one item at a time, reporting
    ''' each outcome through events.
    ''' </summary>
    Friend Class GetPlayGSISDataClass
        ''' <summary>
        ''' ListViewItems whose Tag holds a Play; indices passed to the events are positions in this
        ''' list.
        ''' </summary>
        Friend arrPlayItems As ArrayList
        ''' <summary>
        ''' Busy flag: a second GetGSISDataForPlays call pumps messages until the running one clears
        ''' it.
        ''' </summary>
        Friend bWorking As Boolean
        ''' <summary>
        ''' Checked between items and between database steps; a loop that honours it resets it to
        ''' False, so the next run is not aborted.
        ''' </summary>
        Friend bAbort As Boolean
        ''' <summary>
        ''' Passed on to GetPlayGSISData so PlayDescription is overwritten only when requested.
        ''' </summary>
        Friend bGetPlayDescription As Boolean = False
        ''' <summary>
        ''' Set on any database failure or exception; nothing in this class clears it.
        ''' </summary>
        Friend mError As Boolean = False
        ''' <summary>
        ''' Raised when a play's row was found and copied; UpdateProgressNotAPlay covers items
        ''' skipped or without a row.
        ''' </summary>
        Friend Event FinishedGetPlayGSISData(ByVal lvwPlayIndex As Integer, ByVal olvwItem As ListViewItem)
        Friend Event UpdateProgressNotAPlay(ByVal lvwPlayIndex As Integer)
        Friend Event ErrorGetPlayGSISData()

        ''' <summary>
        ''' Raised exactly once at the end of every run, from the Finally block, whether it
        ''' completed, aborted or failed.
        ''' </summary>
        Friend Event FinishedGettingGSISData()

        Friend Sub GetGSISDataForPlays()
            Dim bError As Boolean

            Try
                ' Application.DoEvents keeps the UI responsive while waiting for another run to
                ' release bWorking.
                Do While bWorking = True
                    Application.DoEvents()

                Loop
                bWorking = True
                If arrPlayItems.Count > 0 Then
                    For Each olvwitem As ListViewItem In arrPlayItems
                        If bAbort = True Then
                            bAbort = False
                            bWorking = False
                            Exit Sub
                        End If

                        '----------------------------------------------------------------------------
                        Dim oPlay As Play
                        oPlay = olvwitem.Tag
                        Dim bValue As Boolean
                        ' PlayId is implicitly converted to Boolean, so only a PlayId of 0 is
                        ' skipped, and it still advances progress.
                        If oPlay.PlayId Then
                            bValue = GetPlayGSISData(olvwitem.Tag, bError, bGetPlayDescription)
                            ' A database error ends the whole run rather than skipping the item,
                            ' and mError records it for the caller.
                            If bError = True Then
                                bAbort = False
                                bWorking = False
                                mError = True
                                Exit Sub
                            ElseIf bValue = True Then
                                ' IndexOf searches the list for each item, so the reported index
                                ' matches the item's list position.
                                RaiseEvent FinishedGetPlayGSISData(arrPlayItems.IndexOf(olvwitem), olvwitem)
                            Else
                                RaiseEvent UpdateProgressNotAPlay(arrPlayItems.IndexOf(olvwitem))
                            End If
                        Else
                            RaiseEvent UpdateProgressNotAPlay(arrPlayItems.IndexOf(olvwitem))
                        End If
                    Next
                End If
            Catch ex As Exception
                mError = True
            Finally
                bWorking = False
                ' bWorking is released here on every path, including exceptions, so waiting
                ' callers are not stuck.
                RaiseEvent FinishedGettingGSISData()
            End Try
        End Sub

        ''' <summary>
        ''' Returns True only when a row was found and copied into oPlay. It returns False on abort,
        ''' on no row, or after an error, in which case bError is set and ErrorGetPlayGSISData is
        ''' raised.
        ''' </summary>
        Friend Function GetPlayGSISData(ByRef oPlay As Play, ByRef bError As Boolean, ByVal bGetPlayDescription As Boolean) As Boolean
            'Called from a separate thread and by GetGSISDataforPlays

            If bAbort = True Then
                Return False
            End If
            Dim oSqlCommand As SqlClient.SqlCommand
            Try
                ' A connection is requested when none exists or when the last one was made for
                ' another league than this play's.
                If gOsqlConnWorkerThread Is Nothing Or gSqlConnLeagueWorkerThread <> oPlay.League.ToString Then
                    connectToDB(oPlay.League.ToString, True)
                End If
            Catch ex As Exception
                bError = True
                RaiseEvent ErrorGetPlayGSISData()
                Return False

            End Try


            ' Abort is checked after each slow step, connecting, opening and executing, and the
            ' connection is closed before returning.
            If bAbort = True Then
                If Not gOsqlConnWorkerThread Is Nothing Then
                    gOsqlConnWorkerThread.Close()

                End If
                Return False
            End If

            oSqlCommand = Nothing
            ' The stored procedure is keyed by game and play; both are Int parameters, so the size
            ' argument of 0 is ignored.
            oSqlCommand = New SqlClient.SqlCommand("p_selectPlays", gOsqlConnWorkerThread)
            AddParameter(oSqlCommand, False, "@GameKey", SqlDbType.Int, 0, oPlay.Gamekey)
            AddParameter(oSqlCommand, False, "@PlayId", SqlDbType.Int, 0, oPlay.PlayId)

            Dim oReader As SqlClient.SqlDataReader = Nothing
            Try

                oSqlCommand.CommandType = CommandType.StoredProcedure
                ' The connection is opened for each play and closed in Finally, so it never stays
                ' open between calls.
                gOsqlConnWorkerThread.Open()
                If bAbort = True Then
                    If Not gOsqlConnWorkerThread Is Nothing Then
                        gOsqlConnWorkerThread.Close()
                    End If
                    Return False
                End If
                oReader = oSqlCommand.ExecuteReader
                If bAbort = True Then
                    If Not oReader Is Nothing Then
                        oReader.Close()
                    End If
                    If Not gOsqlConnWorkerThread Is Nothing Then
                        gOsqlConnWorkerThread.Close()
                    End If
                    Return False
                End If

                If oReader.Read Then
                    oPlay.Season = oReader("Season")
                    oPlay.SeasonType = oReader("Season_Type")
                    ' Week is stored as two digits, e.g. 7 becomes "07", and that string becomes a
                    ' folder segment in FindVideoForPlay's game path.
                    oPlay.Week = Format(CInt(oReader("Week")), "00")
                    oPlay.ClockTime = oReader("ClockTime")
                    oPlay.Quarter = oReader("Quarter")
                    oPlay.PrePlayByPlay = oReader("PrePlayByPlay")
                    oPlay.Down = oReader("Down")
                    oPlay.PossessionTeam = oReader("PossessionTeam")
                    oPlay.YardLine = oReader("YardLine")
                    oPlay.YardsToGo = oReader("YardsToGo")
                    oPlay.HomeclubCode = oReader("HomeClub")
                    oPlay.VisitClubCode = oReader("VisitClub")
                    oPlay.HomeClubName = oReader("HomeClubName")
                    oPlay.VisitClubName = oReader("VisitClubName")
                    If bGetPlayDescription = True Then
                        oPlay.PlayDescription = oReader("PlayDescription")
                    End If

                    ' Returning from inside Try still runs Finally, which closes the reader and
                    ' the connection.
                    Return True
                Else
                    Return False
                End If

            Catch ex As Exception
                ' After the Catch the function falls through without a Return, so it yields the
                ' Boolean default False.
                bError = True
                RaiseEvent ErrorGetPlayGSISData()
            Finally
                If Not oReader Is Nothing Then
                    oReader.Close()
                End If
                If Not gOsqlConnWorkerThread Is Nothing Then
                    gOsqlConnWorkerThread.Close()
                End If
            End Try



        End Function

        ''' <summary>
        ''' Size is used only for variable-length parameters; for other types the parameter is
        ''' created without a size.
        ''' </summary>
        Private Sub AddParameter(ByRef oCommand As SqlClient.SqlCommand, ByVal isVarChar As Boolean, ByVal Name As String, ByVal Type As SqlDbType, ByVal Size As Integer, ByVal Value As Object)
            Dim oSqlParameter As SqlClient.SqlParameter
            If isVarChar = True Then
                oSqlParameter = New SqlClient.SqlParameter(Name, Type, Size)
            Else
                oSqlParameter = New SqlClient.SqlParameter(Name, Type)
            End If
            oSqlParameter.Value = Value
            oCommand.Parameters.Add(oSqlParameter)
        End Sub

    End Class

    ''' <summary>
    ''' Runs one SqlCommand's ExecuteReader on a background thread and exposes the result through
    ''' fields that the caller polls.
    ''' </summary>
    Private Class SQLWorker
        Private WithEvents oSQLWorkerThread As System.ComponentModel.BackgroundWorker
        Private mCommand As SqlClient.SqlCommand
        Friend mDone As Boolean
        Friend mCanceled As Boolean
        Friend mError As Exception = Nothing

        Friend mReader As SqlClient.SqlDataReader
        ''' <summary>
        ''' A new BackgroundWorker is created per query; the caller waits for mDone, then reads
        ''' mReader or mError.
        ''' </summary>
        Friend Sub RunQuery(ByVal oCommand As SqlClient.SqlCommand)
            oSQLWorkerThread = New System.ComponentModel.BackgroundWorker
            oSQLWorkerThread.WorkerSupportsCancellation = True
            oSQLWorkerThread.RunWorkerAsync(oCommand)
        End Sub

        Private Sub oSQLWorkerThread_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles oSQLWorkerThread.DoWork

            Try
                ' The command is kept so CancelQuery can cancel and dispose it.
                mCommand = e.Argument
                e.Result = mCommand.ExecuteReader
            Catch ex As Exception
                ' The exception is caught here, so the completed event sees no error and mReader
                ' stays unset; callers must check mError.
                mError = ex
            End Try
        End Sub

        Private Sub oSQLWorkerThread_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles oSQLWorkerThread.RunWorkerCompleted
            ' The reader is published only on a clean, uncancelled finish, but mDone is set in
            ' every case so pollers stop waiting.
            If e.Error Is Nothing And e.Cancelled = False Then
                'A reader is passed back as the result
                mReader = e.Result

            End If
            mDone = True
        End Sub

        ''' <summary>
        ''' Expects DoWork to have stored mCommand. Setting mDone here lets a polling caller stop
        ''' waiting without the completed event.
        ''' </summary>
        Private Sub CancelQuery()
            mCommand.Cancel()
            mCommand.Dispose()

            mCanceled = True
            ' CancelAsync only sets CancellationPending; the blocking ExecuteReader is stopped by
            ' the command Cancel above.
            oSQLWorkerThread.CancelAsync()
            oSQLWorkerThread.Dispose()
            mDone = True
        End Sub


        ''' <summary>
        ''' Has the EventHandler signature so it can be wired directly to a control event.
        ''' </summary>
        Friend Sub CancelQuery(ByVal sender As Object, ByVal e As EventArgs)
            CancelQuery()
        End Sub

        ''' <summary>
        ''' Has the FormClosed handler signature so closing a form cancels the query.
        ''' </summary>
        Friend Sub CancelQuery(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
            CancelQuery()
        End Sub

    End Class


    Partial Private Class AggStatsWorker
        Private WithEvents oAggStatsWorkerThread As ComponentModel.BackgroundWorker
        ''' <summary>
        ''' The node collection is passed as the worker argument, and any exception while starting
        ''' the worker is swallowed.
        ''' </summary>
        Friend Sub FindVideo(oNodes As TreeNodeCollection)
            Try
                oAggStatsWorkerThread = New ComponentModel.BackgroundWorker
                oAggStatsWorkerThread.WorkerSupportsCancellation = True
                oAggStatsWorkerThread.RunWorkerAsync(oNodes)
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' CancelAsync only requests cancellation through CancellationPending; it neither stops the
        ''' thread nor waits for it.
        ''' </summary>
        Friend Sub CancelFindVideo()
            oAggStatsWorkerThread.CancelAsync()
        End Sub


    End Class


End Class
