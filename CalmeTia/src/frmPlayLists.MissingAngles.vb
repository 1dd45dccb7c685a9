Imports System.Xml

Imports CalmeTia.Models
Imports CalmeTia.TelerikHelpers
Imports Telerik.WinControls

Partial Public Class frmPlayLists
    Inherits VisionDialogFormBase
    Implements CalmeTia.Models.ISubscriber


    ''' <summary>
    ''' For each selected Play row in the playlist, this adds every camera angle of that play that
    ''' the playlist does not hold yet. The angles already present are found among the rows next to
    ''' the selected one that share its GameKey and PlayID. The game's XML file gives the mark-in
    ''' and mark-out frames, and the clips from VideoFinder give the file paths. New items copy the
    ''' selected play's name, description, orientation and annotations. They are placed in camera
    ''' order: scoreboard, sideline, end zone, end zone 2, TV broadcast, All29. A summary of how
    ''' many were added and how many were not found is shown at the end.
    ''' </summary>
    Private Sub AddMissingAngles()

        ' newAngle is declared once for the whole run and reassigned each time a main angle is
        ' built, in both the v2 and the v3 path. At any point it holds the main angle built most
        ' recently. Chunk items use their own local variable instead.
        Dim newAngle As JalnoTra.Play
        ' vGameKey and vPlayID keep the game and play of the last selected row that was worked on.
        ' They carry over from one selected row to the next, and that is what lets a repeat of the
        ' same play be skipped.
        Dim vGameKey As String
        Dim vPlayID As String
        ' lMissingCount goes up by one for each main angle inserted. Chunk items inserted after an
        ' angle are not counted, so a sideline angle followed by three chunks adds 1, not 4.
        Dim lMissingCount As Integer = 0
        ' lNotFoundCount goes up in three cases: a matching clip with an empty RelativePath, a
        ' play absent from the game's XML file, or a game with no XML file. It is read only by the
        ' closing summary.
        Dim lNotFoundCount As Integer = 0
        ' CancelAdding becomes True only when the play lookup returns an empty list. The Finally
        ' block reads it to decide whether to show the summary.
        Dim CancelAdding As Boolean = False
        Try

            ' The wait cursor stays on for the whole run. Every exit passes through the Finally
            ' block at the end, which puts the arrow back: a normal finish, the Exit Sub after an
            ' empty lookup, or an exception caught by the outer Catch.
            Me.Cursor = Cursors.WaitCursor

            ' myPlayList receives every Insert and Add in this run. The scans read the list view
            ' rows, but the changes go into this playlist's MediaItems, and the list view reloads
            ' keep the two in step.
            Dim myPlayList As JalnoTra.MediaPlayList
            ' The selected tree node's Tag must be a MediaPlayList. With no node selected this
            ' throws, and the outer Catch reports it.
            myPlayList = Me.trvPlayLists.SelectedNode.Tag

            ' lItem is scratch space with three uses. It holds the Tag of the row being examined,
            ' the item each chunk is inserted after, and the row read while stepping past chunk
            ' rows. Each use overwrites the last value.
            Dim lItem As JalnoTra.MediaItem = Nothing

            ' There is one flag per camera source. A flag is True when the play already has a
            ' non-chunk row of that source, or once this run inserts one. A True flag stops a
            ' second insert of that source and makes the source usable as an anchor for later
            ' sources.
            Dim vCoachScoreboardExists As Boolean = False
            Dim vCoachSidelineExists As Boolean = False
            Dim vCoachENDZONEExists As Boolean = False
            Dim vCoach2ENDZONEExists As Boolean = False
            Dim vTvBroadcastExists As Boolean = False
            Dim vAllTwentynineExists As Boolean = False

            ' These hold the playlist item that each source's flag refers to, so other sources can
            ' be inserted Before or After it. When a new item of a source is inserted, it replaces
            ' the stored one. That is how two new angles of one play end up next to each other.
            Dim vCoachSidelineMediaItem As JalnoTra.MediaItem = Nothing
            Dim vCoachENDZONEMediaItem As JalnoTra.MediaItem = Nothing
            Dim vCoach2ENDZONEMediaItem As JalnoTra.MediaItem = Nothing
            Dim vTvBroadcastMediaItem As JalnoTra.MediaItem = Nothing
            Dim vAllTwentynineMediaItem As JalnoTra.MediaItem = Nothing

            ' These are list view row positions of the items above. Only the v3 path reads them,
            ' to step past the chunk rows that follow an anchor. -1 means no row is known for that
            ' source.
            Dim vCoachSidelineMediaItemIndex As Integer
            Dim vCoachENDZONEMediaItemIndex As Integer
            Dim vCoach2ENDZONEMediaItemIndex As Integer
            Dim vTvBroadcastMediaItemIndex As Integer
            Dim vAllTwentynineMediaItemIndex As Integer

            ' vLastPlayListItemIndex is written once per processed selected row, so after the loop
            ' it refers to the last one.
            Dim vLastPlayListItemIndex As Integer
            vGameKey = ""
            vPlayID = ""
            ' -1 means no row was processed, so nothing is scrolled into view at the end.
            vLastPlayListItemIndex = -1

            ' The selection is copied into a separate list first because LoadMediaItemsInListView
            ' reloads the list view inside the loop, so the loop walks a fixed set of rows rather
            ' than the live selection.
            Dim sItems As New ArrayList
            ' sItems holds the ListViewDataItem objects themselves, not their positions. Later
            ' code therefore finds each row's current position with IndexOf, even after the list
            ' view has been rebuilt.
            For Each sITem As Telerik.WinControls.UI.ListViewDataItem In Me.rlvwPlaylistItems.SelectedItems
                sItems.Add(sITem)
            Next
            ' FirstNewAngle is the selected play that every new angle copies its league, keys,
            ' name, description, orientation and annotations from.
            Dim FirstNewAngle As JalnoTra.Play = Nothing

            ' rlv is the same object for the whole pass over one selected row, even across reloads
            ' of the list view. Every IndexOf(rlv) below depends on that.
            For Each rlv As Telerik.WinControls.UI.ListViewDataItem In sItems
                ' With Option Strict off, the Tag converts to MediaItem implicitly. If a selected
                ' row's Tag is Nothing, GetType on the next line throws, and the whole run ends in
                ' the outer Catch.
                lItem = rlv.Tag
                ' Rows are matched by exact runtime type name, so other media item types, and any
                ' type derived from Play, are passed over.
                If lItem.GetType.ToString = "JalnoTra.Play" Then

                    ' playListIndex is the row's position in the whole list view, not in the
                    ' selection. The scans below start from it.
                    Dim playListIndex As Integer = Me.rlvwPlaylistItems.Items.IndexOf(rlv)
                    ' index is the one cursor shared by every scan in this pass. Each scan sets it
                    ' before use, so a value left by an earlier scan never carries into the next
                    ' one.
                    Dim index As Integer = playListIndex
                    ' The type test above guarantees the runtime type, so this narrowing
                    ' assignment from MediaItem to JalnoTra.Play succeeds.
                    FirstNewAngle = lItem

                    ' The flags, items and indexes describe one play, so they are cleared for
                    ' every selected Play row.
                    vCoachScoreboardExists = False
                    vCoachSidelineExists = False
                    vCoachENDZONEExists = False
                    vCoach2ENDZONEExists = False
                    vTvBroadcastExists = False
                    vAllTwentynineExists = False

                    vCoachSidelineMediaItem = Nothing
                    vCoachENDZONEMediaItem = Nothing
                    vCoach2ENDZONEMediaItem = Nothing
                    vTvBroadcastMediaItem = Nothing
                    vAllTwentynineMediaItem = Nothing

                    vCoachSidelineMediaItemIndex = -1
                    vCoachENDZONEMediaItemIndex = -1
                    vCoach2ENDZONEMediaItemIndex = -1
                    vTvBroadcastMediaItemIndex = -1
                    vAllTwentynineMediaItemIndex = -1


                    ' Only the first of several consecutive selected rows for the same game and
                    ' play does the work, because vGameKey and vPlayID carry over from the
                    ' previous selected row. Both sides are compared as strings. If a row of
                    ' another play sits between two selected rows of one play, that play is
                    ' handled again.
                    If Not (vGameKey = FirstNewAngle.GameKey.ToString And vPlayID = FirstNewAngle.PlayID.ToString) Then
                        ' Both assignments store the text form of the keys, which matches the
                        ' string comparison in the If above on the next selected row.
                        vGameKey = FirstNewAngle.GameKey
                        vPlayID = FirstNewAngle.PlayID

                        ' Rows whose name starts with "Chunk" are pieces of an angle, not the
                        ' angle itself, so they do not count as the angle being present.
                        ' Scoreboard keeps no item or index because no insert below is placed
                        ' relative to it.
                        If FirstNewAngle.VideoSource = JalnoTra.VideoSource.Scoreboard And Strings.Left(FirstNewAngle.Name, 5) <> "Chunk" Then
                            ' The selected row is classified on its own before the scans, because
                            ' the forward scan starts one row after it and the backward scan one
                            ' row before it. Neither scan looks at the selected row itself.
                            vCoachScoreboardExists = True
                        ElseIf FirstNewAngle.VideoSource = JalnoTra.VideoSource.SideLine And Strings.Left(FirstNewAngle.Name, 5) <> "Chunk" Then
                            vCoachSidelineExists = True
                            vCoachSidelineMediaItem = FirstNewAngle
                            vCoachSidelineMediaItemIndex = playListIndex
                        ElseIf FirstNewAngle.VideoSource = JalnoTra.VideoSource.Endzone And Strings.Left(FirstNewAngle.Name, 5) <> "Chunk" Then
                            vCoachENDZONEExists = True
                            vCoachENDZONEMediaItem = FirstNewAngle
                            vCoachENDZONEMediaItemIndex = playListIndex
                        ElseIf FirstNewAngle.VideoSource = JalnoTra.VideoSource.Endzone2 And Strings.Left(FirstNewAngle.Name, 5) <> "Chunk" Then
                            vCoach2ENDZONEExists = True
                            vCoach2ENDZONEMediaItem = FirstNewAngle
                            vCoach2ENDZONEMediaItemIndex = playListIndex
                        ElseIf FirstNewAngle.VideoSource = JalnoTra.VideoSource.Network And Strings.Left(FirstNewAngle.Name, 5) <> "Chunk" Then
                            vTvBroadcastExists = True
                            vTvBroadcastMediaItem = FirstNewAngle
                            vTvBroadcastMediaItemIndex = playListIndex
                        ElseIf FirstNewAngle.VideoSource = JalnoTra.VideoSource.All29 And Strings.Left(FirstNewAngle.Name, 5) <> "Chunk" Then
                            vAllTwentynineExists = True
                            vAllTwentynineMediaItem = FirstNewAngle
                            vAllTwentynineMediaItemIndex = playListIndex
                        End If

                        ' Scans forward from the selected row while rows belong to the same game
                        ' and play. Rows that are not Play items are stepped over, and the first
                        ' Play of another play ends the scan.
                        index = index + 1
                        ' Example: the selected row is row 10, rows 11 and 12 are angles of the
                        ' same play, row 13 is a non-Play item and row 14 belongs to another play.
                        ' Rows 11 and 12 are classified, row 13 is stepped over, and the scan
                        ' stops at row 14.
                        Do While index < Me.rlvwPlaylistItems.Items.Count
                            ' Each row's Tag must be set. A Tag of Nothing makes GetType on the
                            ' next line throw, which ends the run in the outer Catch.
                            lItem = Me.rlvwPlaylistItems.Items(index).Tag

                            If lItem.GetType.ToString = "JalnoTra.Play" Then
                                Dim s As JalnoTra.Play
                                s = lItem

                                ' Both GameKey and PlayID must match. A row with the same PlayID
                                ' but another GameKey counts as another play and ends the scan.
                                If FirstNewAngle.GameKey = s.GameKey And FirstNewAngle.PlayID = s.PlayID Then
                                    ' When two rows share a source, the one visited later wins. So
                                    ' the forward scan keeps the farthest matching row after the
                                    ' selection, and the backward scan then overwrites it with the
                                    ' farthest matching row before the selection, if there is one.
                                    If s.VideoSource = JalnoTra.VideoSource.Scoreboard And Strings.Left(s.Name, 5) <> "Chunk" Then
                                        vCoachScoreboardExists = True
                                    ElseIf s.VideoSource = JalnoTra.VideoSource.SideLine And Strings.Left(s.Name, 5) <> "Chunk" Then
                                        vCoachSidelineExists = True
                                        vCoachSidelineMediaItem = s
                                        vCoachSidelineMediaItemIndex = index
                                    ElseIf s.VideoSource = JalnoTra.VideoSource.Endzone And Strings.Left(s.Name, 5) <> "Chunk" Then
                                        vCoachENDZONEExists = True
                                        vCoachENDZONEMediaItem = s
                                        vCoachENDZONEMediaItemIndex = index
                                    ElseIf s.VideoSource = JalnoTra.VideoSource.Endzone2 And Strings.Left(s.Name, 5) <> "Chunk" Then
                                        vCoach2ENDZONEExists = True
                                        vCoach2ENDZONEMediaItem = s
                                        vCoach2ENDZONEMediaItemIndex = index
                                    ElseIf s.VideoSource = JalnoTra.VideoSource.Network And Strings.Left(s.Name, 5) <> "Chunk" Then
                                        vTvBroadcastExists = True
                                        vTvBroadcastMediaItem = s
                                        vTvBroadcastMediaItemIndex = index
                                    ElseIf s.VideoSource = JalnoTra.VideoSource.All29 And Strings.Left(s.Name, 5) <> "Chunk" Then
                                        vAllTwentynineExists = True
                                        vAllTwentynineMediaItem = s
                                        vAllTwentynineMediaItemIndex = index
                                    End If
                                Else
                                    ' The scan stops at the first Play row of a different game or
                                    ' play. Rows of this play that lie past that row are never
                                    ' seen, so their angles count as missing.
                                    Exit Do
                                End If
                            End If
                            index = index + 1
                        Loop

                        ' This is the same scan backwards, because the selected row need not be
                        ' the first angle of its play.
                        index = playListIndex - 1
                        ' Row 0 is the last row this scan can read. A selected row at the top of
                        ' the list view skips the scan entirely.
                        Do While index >= 0
                            lItem = Me.rlvwPlaylistItems.Items(index).Tag
                            If lItem.GetType.ToString = "JalnoTra.Play" Then
                                Dim s As JalnoTra.Play
                                s = lItem

                                ' The same key test applies as going forward. Non-Play rows in
                                ' between are stepped over.
                                If FirstNewAngle.GameKey = s.GameKey And FirstNewAngle.PlayID = s.PlayID Then
                                    If s.VideoSource = JalnoTra.VideoSource.Scoreboard And Strings.Left(s.Name, 5) <> "Chunk" Then
                                        vCoachScoreboardExists = True
                                    ElseIf s.VideoSource = JalnoTra.VideoSource.SideLine And Strings.Left(s.Name, 5) <> "Chunk" Then
                                        vCoachSidelineExists = True
                                        vCoachSidelineMediaItem = s
                                        vCoachSidelineMediaItemIndex = index
                                    ElseIf s.VideoSource = JalnoTra.VideoSource.Endzone And Strings.Left(s.Name, 5) <> "Chunk" Then
                                        vCoachENDZONEExists = True
                                        vCoachENDZONEMediaItem = s
                                        vCoachENDZONEMediaItemIndex = index
                                    ElseIf s.VideoSource = JalnoTra.VideoSource.Endzone2 And Strings.Left(s.Name, 5) <> "Chunk" Then
                                        vCoach2ENDZONEExists = True
                                        vCoach2ENDZONEMediaItem = s
                                        vCoach2ENDZONEMediaItemIndex = index
                                    ElseIf s.VideoSource = JalnoTra.VideoSource.Network And Strings.Left(s.Name, 5) <> "Chunk" Then
                                        vTvBroadcastExists = True
                                        vTvBroadcastMediaItem = s
                                        vTvBroadcastMediaItemIndex = index
                                    ElseIf s.VideoSource = JalnoTra.VideoSource.All29 And Strings.Left(s.Name, 5) <> "Chunk" Then
                                        vAllTwentynineExists = True
                                        vAllTwentynineMediaItem = s
                                        vAllTwentynineMediaItemIndex = index
                                    End If
                                Else
                                    ' Reaching another play's row ends the backward scan, just as
                                    ' it ends the forward one.
                                    Exit Do
                                End If
                            End If
                            index = index - 1
                        Loop

                        ' The external lookup and the XML read happen only when at least one of
                        ' the six angles is absent.
                        If Not vCoachScoreboardExists Or Not vCoachSidelineExists Or Not vCoachENDZONEExists Or Not vCoach2ENDZONEExists Or Not vTvBroadcastExists Or Not vAllTwentynineExists Then
                            Dim eLeague As String = ""
                            Dim ePlayID As String = ""
                            ' The wait cursor is set again before the remote lookup. It has been
                            ' the wait cursor since the start of the run.
                            Me.Cursor = Cursors.WaitCursor
                            eLeague = FirstNewAngle.GameKey
                            ePlayID = FirstNewAngle.PlayID

                            Dim plays As List(Of CalmeTiaAnywhere.Play)

                            Try
                                ' GetPlays runs once for each distinct play that lacks at least
                                ' one angle. It receives the league name, the game key held in
                                ' eLeague and the play ID, so ten such selected plays make ten
                                ' calls.
                                plays = CalmeTiaAnywhere.API.GetPlays(FirstNewAngle.League.LeagueName, eLeague, ePlayID)
                            Catch ex As Exception
                                ' A failed lookup is passed on to the outer Catch, which shows its
                                ' message. The Finally block still shows the summary with the counts
                                ' reached so far and resets the cursor.
                                Throw
                            End Try

                            ' An empty list stops the whole run. A Nothing result would make Count
                            ' throw instead, ending the run in the outer Catch, and then the
                            ' summary is still shown.
                            If plays.Count <= 0 Then
                                ' This message is the only feedback for this case, because
                                ' CancelAdding hides the summary.
                                RadMessageBox.Show("Unable to add missing angles for Playlist items. Game data is missing from Gamevideo database.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                                ' CancelAdding makes the Finally block skip the summary, so only
                                ' this error is shown. Exit Sub also stops every remaining
                                ' selected row, not just this one.
                                CancelAdding = True
                                Exit Sub
                            End If

                            ' Only the first returned play is used. Its season, week and team
                            ' names locate the game's XML file.
                            Dim singlePlay As CalmeTiaAnywhere.Play = plays.First

                            ' Season and season type are passed as text to the file search. Season
                            ' is converted with CInt later, for the video search request.
                            Dim pSeason As String = singlePlay.Season
                            Dim pSeasonType As String = singlePlay.Season_Type
                            ' Week is written as two digits for the file lookup, so 7 becomes
                            ' "07". A Week that CInt cannot convert throws and ends the run in the
                            ' outer Catch.
                            Dim pWeek As String = Format(CInt(singlePlay.Week), "00")
                            ' The home and visiting club names complete the set of values used to
                            ' look up the XML file.
                            Dim pHomeTeam As String = singlePlay.HomeClubName
                            Dim pVisitTeam As String = singlePlay.VisitClubName
                            Dim pFileName As String = ""

                            ' An empty result means no XML file was found. In that case one
                            ' not-found item is counted below and nothing is added.
                            pFileName = GameHelpers.FindXmlFileForGame(FirstNewAngle.League.LeagueName, FirstNewAngle.GameKey, pSeason, pSeasonType, pWeek, pHomeTeam, pVisitTeam)

                            ' The version chooses which of two XML layouts is read below. In v2,
                            ' plays sit under Plays and each clip names its camera in a Source or
                            ' ID attribute. In v3, plays sit under PlaysCollection and cameras are
                            ' numbered camera source IDs.
                            Dim eXMLVersionToUse As eXMLVersion
                            ' The v3 layout is chosen only from the "_v3.xml" file name ending.
                            ' Any other name is parsed with the v2 paths.
                            If Strings.Right(pFileName, 7) = "_v3.xml" Then
                                eXMLVersionToUse = eXMLVersion.v3
                            Else
                                eXMLVersionToUse = eXMLVersion.v2
                            End If

                            ' The document is created even when no file was found. It is loaded
                            ' only inside the If below.
                            Dim vGameXMLDocument As New XmlDocument
                            ' A path that does not exist, or a file that cannot be opened, makes
                            ' the FileStream constructor throw, which ends the whole run in the
                            ' outer Catch.
                            If pFileName <> "" Then

                                ' FileShare.ReadWrite lets the file be opened even while another
                                ' process has it open for writing. The stream is closed as soon as
                                ' the document is loaded, since nothing reads it after that.
                                Dim GameXmlStream As New System.IO.FileStream(pFileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                                ' The Try/Finally closes the stream even when Load throws on
                                ' malformed XML. The exception still travels on to the outer
                                ' Catch.
                                Try
                                    vGameXMLDocument.Load(GameXmlStream)
                                Finally
                                    ' Dispose after Close has no further effect on a FileStream,
                                    ' so calling both releases the file handle once.
                                    GameXmlStream.Close()
                                    GameXmlStream.Dispose()
                                End Try

                                ' vPlay is the play's node in the XML file. Both layouts fill it
                                ' and treat Nothing as a not-found play.
                                Dim vPlay As XmlNode

                                ' In the v2 layout, the camera clips are the play node's direct
                                ' children. This path has branches for scoreboard, sideline, end
                                ' zone, TV and All29, and it adds no end zone 2 item.
                                If eXMLVersionToUse = eXMLVersion.v2 Then
                                    ' The PlayID is placed inside single quotes in the XPath, so
                                    ' it must not contain a single quote. A play missing from the
                                    ' file counts as one not-found item.
                                    vPlay = vGameXMLDocument.SelectSingleNode("NFLGameVideo/Game/Plays/Play[@PlayId='" & FirstNewAngle.PlayID & "']")
                                    ' vPlayObj is a search request built from the game's data. It
                                    ' is of the unqualified Play type, not JalnoTra.Play, and it
                                    ' is never added to the playlist.
                                    Dim vPlayObj As New Play
                                    vPlayObj.League = FirstNewAngle.League.LeagueName
                                    vPlayObj.Gamekey = FirstNewAngle.GameKey
                                    ' CInt throws if the season text is not numeric, which ends
                                    ' the run in the outer Catch.
                                    vPlayObj.Season = CInt(pSeason)
                                    vPlayObj.SeasonType = pSeasonType
                                    ' Week goes into the request in its two-digit form, the same
                                    ' text used for the file lookup.
                                    vPlayObj.Week = pWeek
                                    vPlayObj.HomeClubName = pHomeTeam
                                    vPlayObj.VisitClubName = pVisitTeam
                                    vPlayObj.PlayId = FirstNewAngle.PlayID
                                    vPlayObj.VideoClips = New VideoClips()

                                    ' vPlayObj.VideoClips is empty until this call, so every clip
                                    ' path matched below must come from what FindVideoForPlay adds
                                    ' to it.
                                    Dim sr As New VideoFinder(mediaCenterRequests, notifier)
                                    ' findVideoForSearch is set before the search, so it is in
                                    ' effect during the FindVideoForPlay call below.
                                    sr.findVideoForSearch = True
                                    ' The search runs before the vPlay check below, so it happens
                                    ' even when the play is absent from the XML file.
                                    sr.FindVideoForPlay(vPlayObj, "")

                                    If vPlay Is Nothing Then
                                        ' A play absent from the XML file adds exactly one to the
                                        ' not-found count, however many of its angles were
                                        ' missing.
                                        lNotFoundCount = lNotFoundCount + 1
                                    Else
                                    ' Each child node is one camera clip and must carry Source,
                                    ' ID, MarkInFrame and MarkOutFrame attributes. A missing
                                    ' attribute makes the lookup return Nothing, and reading its
                                    ' Value throws.
                                    For Each chilnode As XmlNode In vPlay.ChildNodes
                                        ' The Exists flag limits each source to one new item per
                                        ' play. It is set only after an item is actually inserted.
                                        If Not vCoachScoreboardExists And chilnode.Attributes("Source").Value = "CoachScoreboard" Then
                                            ' Each new angle takes League, GameKey, PlayID, Name,
                                            ' Description and Orientation from the selected row.
                                            ' That puts it under the same name and the same play
                                            ' keys that the scans match on.
                                            newAngle = New JalnoTra.Play
                                            newAngle.League = FirstNewAngle.League
                                            newAngle.GameKey = FirstNewAngle.GameKey
                                            newAngle.PlayID = FirstNewAngle.PlayID
                                            newAngle.Name = FirstNewAngle.Name
                                            newAngle.Description = FirstNewAngle.Description
                                            newAngle.Orientation = FirstNewAngle.Orientation
                                            ' The branch fixes VideoSource. It is not read from
                                            ' the XML node.
                                            newAngle.VideoSource = JalnoTra.VideoSource.Scoreboard
                                            ' In the v2 path, the scoreboard, sideline and end
                                            ' zone angles take both frame attributes as they are,
                                            ' with no pre-snap lead-in. Only TV and All29 move
                                            ' MarkIn.
                                            newAngle.MarkIn = chilnode.Attributes("MarkInFrame").Value
                                            newAngle.MarkOut = chilnode.Attributes("MarkOutFrame").Value

                                            ' Clips are searched in the order FindVideoForPlay
                                            ' added them. The first clip with a matching source
                                            ' and a non-empty path wins.
                                            For Each p As VideoClip In vPlayObj.VideoClips
                                                ' Both source naming styles are accepted: the exact
                                                ' "CoachScoreboard" or any casing of "SCOREBOARD".
                                                If p.Source = "CoachScoreboard" Or UCase(p.Source) = "SCOREBOARD" Then
                                                    ' A matching clip with no path is counted as not
                                                    ' found, and the search goes on through the
                                                    ' remaining clips. One missing angle can therefore
                                                    ' add more than one to lNotFoundCount.
                                                    If p.RelativePath <> "" Then
                                                        newAngle.RelativePath = p.RelativePath
                                                        ' The scoreboard goes before the first existing
                                                        ' angle of this play, in camera order. With none
                                                        ' present, Add puts it at the end of the whole
                                                        ' playlist, not next to the selected row.
                                                        If vCoachSidelineExists Then
                                                            ' Example: if the play already has a sideline and a
                                                            ' TV angle, the scoreboard goes before the sideline.
                                                            ' If it has only the TV angle, it goes before TV.
                                                            myPlayList.MediaItems.Insert(newAngle, vCoachSidelineMediaItem, JalnoTra.NewItemLocation.Before)
                                                        ElseIf vCoachENDZONEExists Then
                                                            myPlayList.MediaItems.Insert(newAngle, vCoachENDZONEMediaItem, JalnoTra.NewItemLocation.Before)
                                                        ElseIf vCoach2ENDZONEExists Then
                                                            myPlayList.MediaItems.Insert(newAngle, vCoach2ENDZONEMediaItem, JalnoTra.NewItemLocation.Before)
                                                        ElseIf vTvBroadcastExists Then
                                                            myPlayList.MediaItems.Insert(newAngle, vTvBroadcastMediaItem, JalnoTra.NewItemLocation.Before)
                                                        ElseIf vAllTwentynineExists Then
                                                            myPlayList.MediaItems.Insert(newAngle, vAllTwentynineMediaItem, JalnoTra.NewItemLocation.Before)
                                                        Else
                                                            myPlayList.MediaItems.Add(newAngle)
                                                        End If

                                                        ' Each annotation is copied with the new item's
                                                        ' MediaItemID after the item is inserted, so the
                                                        ' copies belong to the new item rather than the
                                                        ' selected one.
                                                        For Each myAnnotation As JalnoTra.UserAnnotation In FirstNewAngle.UserAnnotations
                                                            Dim newAnnotation As JalnoTra.UserAnnotation
                                                            ' A selected row with no annotations gives the new
                                                            ' item none. Each copy keeps the original's ID,
                                                            ' AnnotationName and Value.
                                                            newAnnotation = New JalnoTra.UserAnnotation(myAnnotation.ID, myAnnotation.AnnotationName, myAnnotation.Value, newAngle.MediaItemID)
                                                            newAngle.UserAnnotations.Add(newAnnotation)
                                                        Next

                                                        ' Setting the flag here also makes any later XML
                                                        ' child with the same Source skip this branch, so a
                                                        ' play gets at most one new scoreboard angle.
                                                        vCoachScoreboardExists = True
                                                        lMissingCount = lMissingCount + 1
                                                        ' Only the first usable clip for a source is taken.
                                                        Exit For
                                                    Else
                                                        ' Example: two scoreboard clips, the first with an
                                                        ' empty path and the second with a path, add 1 to
                                                        ' the not-found count and 1 to the added count.
                                                        lNotFoundCount = lNotFoundCount + 1
                                                    End If
                                                End If
                                            Next

                                        End If

                                        ' The sideline clip goes before the end zone, end zone 2,
                                        ' TV or All29 item, whichever exists first in that order.
                                        If Not vCoachSidelineExists And chilnode.Attributes("Source").Value = "CoachSideline" Then
                                            ' The sideline angle is built like the scoreboard one,
                                            ' but with the SideLine source.
                                            newAngle = New JalnoTra.Play
                                            newAngle.League = FirstNewAngle.League
                                            newAngle.GameKey = FirstNewAngle.GameKey
                                            newAngle.PlayID = FirstNewAngle.PlayID
                                            newAngle.Name = FirstNewAngle.Name
                                            newAngle.Description = FirstNewAngle.Description
                                            newAngle.Orientation = FirstNewAngle.Orientation
                                            newAngle.VideoSource = JalnoTra.VideoSource.SideLine
                                            newAngle.MarkIn = chilnode.Attributes("MarkInFrame").Value
                                            newAngle.MarkOut = chilnode.Attributes("MarkOutFrame").Value

                                            For Each p As VideoClip In vPlayObj.VideoClips
                                                ' The accepted names are "CoachSideline" exactly, or
                                                ' "SIDELINE" in any casing.
                                                If p.Source = "CoachSideline" Or UCase(p.Source) = "SIDELINE" Then
                                                    If p.RelativePath <> "" Then
                                                        newAngle.RelativePath = p.RelativePath
                                                        ' The sideline ranks second in camera order, so only
                                                        ' later sources can serve as its anchor. A
                                                        ' scoreboard inserted earlier in this pass is never
                                                        ' one.
                                                        If vCoachENDZONEExists Then
                                                            myPlayList.MediaItems.Insert(newAngle, vCoachENDZONEMediaItem, JalnoTra.NewItemLocation.Before)
                                                        ElseIf vCoach2ENDZONEExists Then
                                                            myPlayList.MediaItems.Insert(newAngle, vCoach2ENDZONEMediaItem, JalnoTra.NewItemLocation.Before)
                                                        ElseIf vTvBroadcastExists Then
                                                            myPlayList.MediaItems.Insert(newAngle, vTvBroadcastMediaItem, JalnoTra.NewItemLocation.Before)
                                                        ElseIf vAllTwentynineExists Then
                                                            myPlayList.MediaItems.Insert(newAngle, vAllTwentynineMediaItem, JalnoTra.NewItemLocation.Before)
                                                        Else
                                                            ' With no later angle present, the sideline goes to
                                                            ' the end of the playlist.
                                                            myPlayList.MediaItems.Add(newAngle)
                                                        End If

                                                        For Each myAnnotation As JalnoTra.UserAnnotation In FirstNewAngle.UserAnnotations
                                                            Dim newAnnotation As JalnoTra.UserAnnotation
                                                            newAnnotation = New JalnoTra.UserAnnotation(myAnnotation.ID, myAnnotation.AnnotationName, myAnnotation.Value, newAngle.MediaItemID)
                                                            newAngle.UserAnnotations.Add(newAnnotation)
                                                        Next

                                                        ' The new sideline item is recorded so that an end
                                                        ' zone, TV or All29 clip handled later for the same
                                                        ' play can be placed after it. This only helps clips
                                                        ' that come later in the XML child order.
                                                        vCoachSidelineMediaItem = newAngle
                                                        vCoachSidelineExists = True
                                                        lMissingCount = lMissingCount + 1
                                                        Exit For
                                                    Else
                                                        ' Each empty-path sideline clip adds one to the
                                                        ' not-found count, and the search moves on to the
                                                        ' next clip.
                                                        lNotFoundCount = lNotFoundCount + 1

                                                    End If
                                                End If
                                            Next
                                        End If

                                        ' VB's And evaluates both sides, so the Source attribute
                                        ' is read for every child even when the end zone flag is
                                        ' already True. A child without Source throws here
                                        ' whatever the flag says.
                                        If Not vCoachENDZONEExists And chilnode.Attributes("Source").Value = "CoachEndzone" Then
                                            newAngle = New JalnoTra.Play
                                            newAngle.League = FirstNewAngle.League
                                            newAngle.GameKey = FirstNewAngle.GameKey
                                            newAngle.PlayID = FirstNewAngle.PlayID
                                            newAngle.Name = FirstNewAngle.Name
                                            newAngle.Description = FirstNewAngle.Description
                                            newAngle.Orientation = FirstNewAngle.Orientation
                                            newAngle.VideoSource = JalnoTra.VideoSource.Endzone
                                            newAngle.MarkIn = chilnode.Attributes("MarkInFrame").Value
                                            newAngle.MarkOut = chilnode.Attributes("MarkOutFrame").Value

                                            For Each p As VideoClip In vPlayObj.VideoClips
                                                ' The accepted names are "CoachEndzone" exactly, or
                                                ' "ENDZONE" in any casing.
                                                If p.Source = "CoachEndzone" Or UCase(p.Source) = "ENDZONE" Then
                                                    If p.RelativePath <> "" Then
                                                        newAngle.RelativePath = p.RelativePath
                                                        ' The end zone goes after the sideline when there is
                                                        ' one. Otherwise it goes before the next later angle
                                                        ' that exists.
                                                        If vCoachSidelineExists Then
                                                            ' The v2 path creates no chunk rows to step past, so
                                                            ' After the stored sideline item is enough. If the
                                                            ' sideline was added earlier in this same pass, the
                                                            ' anchor is that new item.
                                                            myPlayList.MediaItems.Insert(newAngle, vCoachSidelineMediaItem, JalnoTra.NewItemLocation.After)
                                                        ElseIf vCoach2ENDZONEExists Then
                                                            myPlayList.MediaItems.Insert(newAngle, vCoach2ENDZONEMediaItem, JalnoTra.NewItemLocation.Before)
                                                        ElseIf vTvBroadcastExists Then
                                                            myPlayList.MediaItems.Insert(newAngle, vTvBroadcastMediaItem, JalnoTra.NewItemLocation.Before)
                                                        ElseIf vAllTwentynineExists Then
                                                            myPlayList.MediaItems.Insert(newAngle, vAllTwentynineMediaItem, JalnoTra.NewItemLocation.Before)
                                                        Else
                                                            ' With no anchor available, the end zone is appended
                                                            ' to the end of the playlist.
                                                            myPlayList.MediaItems.Add(newAngle)
                                                        End If

                                                        For Each myAnnotation As JalnoTra.UserAnnotation In FirstNewAngle.UserAnnotations
                                                            Dim newAnnotation As JalnoTra.UserAnnotation
                                                            newAnnotation = New JalnoTra.UserAnnotation(myAnnotation.ID, myAnnotation.AnnotationName, myAnnotation.Value, newAngle.MediaItemID)
                                                            newAngle.UserAnnotations.Add(newAnnotation)
                                                        Next

                                                        ' Storing the new end zone lets a TV or All29 clip
                                                        ' that comes later in the XML be placed after it.
                                                        vCoachENDZONEMediaItem = newAngle
                                                        vCoachENDZONEExists = True
                                                        lMissingCount = lMissingCount + 1
                                                        Exit For
                                                    Else
                                                        ' An end zone clip with an empty path counts as not
                                                        ' found, and the search goes on.
                                                        lNotFoundCount = lNotFoundCount + 1
                                                    End If
                                                End If
                                            Next
                                        End If

                                        'TV Broadcast
                                        If Not vTvBroadcastExists And (InStr(chilnode.Attributes("ID").Value, "TVBroadcast") <> 0 OrElse InStr(chilnode.Attributes("ID").Value, "Network") <> 0) Then
                                            ' The TV item is matched by text inside the ID
                                            ' attribute rather than by Source. Either of two
                                            ' substrings qualifies.
                                            newAngle = New JalnoTra.Play
                                            newAngle.League = FirstNewAngle.League
                                            newAngle.GameKey = FirstNewAngle.GameKey
                                            newAngle.PlayID = FirstNewAngle.PlayID
                                            newAngle.Name = FirstNewAngle.Name
                                            newAngle.Description = FirstNewAngle.Description
                                            newAngle.Orientation = FirstNewAngle.Orientation
                                            newAngle.VideoSource = JalnoTra.VideoSource.Network
                                            ' MarkInFrame is a frame number, so the seconds before
                                            ' the snap are turned into frames at 59.94 per second
                                            ' and the clip starts that much earlier. Example: with
                                            ' gSecondsBeforeBallsnap = 3 and MarkInFrame = 5000,
                                            ' the value is 5000 - 179.82 = 4820.18 before it is
                                            ' stored in MarkIn. MarkOut is not moved. The
                                            ' subtraction converts the attribute text to a number,
                                            ' so a non-numeric value throws and ends the whole run
                                            ' in the outer Catch.
                                            newAngle.MarkIn = chilnode.Attributes("MarkInFrame").Value - (gSecondsBeforeBallsnap * 59.94)
                                            ' Only MarkIn gets the lead-in. MarkOut keeps the
                                            ' frame from the file.
                                            newAngle.MarkOut = chilnode.Attributes("MarkOutFrame").Value

                                            For Each p As VideoClip In vPlayObj.VideoClips
                                                ' For the TV clip, only the NETWORK name is
                                                ' accepted, in any casing.
                                                If UCase(p.Source) = "NETWORK" Then
                                                    If p.RelativePath <> "" Then
                                                        newAngle.RelativePath = p.RelativePath
                                                        ' TV goes after the end zone first, then end zone 2,
                                                        ' then the sideline. It goes before All29 only when
                                                        ' none of the coach angles exist.
                                                        If vCoachENDZONEExists Then
                                                            ' Example: if the play has a sideline and an end
                                                            ' zone, TV goes after the end zone. If it has only
                                                            ' the sideline, TV goes after the sideline.
                                                            myPlayList.MediaItems.Insert(newAngle, vCoachENDZONEMediaItem, JalnoTra.NewItemLocation.After)
                                                        ElseIf vCoach2ENDZONEExists Then
                                                            myPlayList.MediaItems.Insert(newAngle, vCoach2ENDZONEMediaItem, JalnoTra.NewItemLocation.After)
                                                        ElseIf vCoachSidelineExists Then
                                                            myPlayList.MediaItems.Insert(newAngle, vCoachSidelineMediaItem, JalnoTra.NewItemLocation.After)
                                                        ElseIf vAllTwentynineExists Then
                                                            myPlayList.MediaItems.Insert(newAngle, vAllTwentynineMediaItem, JalnoTra.NewItemLocation.Before)
                                                        Else
                                                            ' With no angle present, TV is appended to the end
                                                            ' of the playlist.
                                                            myPlayList.MediaItems.Add(newAngle)
                                                        End If

                                                        For Each myAnnotation As JalnoTra.UserAnnotation In FirstNewAngle.UserAnnotations
                                                            Dim newAnnotation As JalnoTra.UserAnnotation
                                                            newAnnotation = New JalnoTra.UserAnnotation(myAnnotation.ID, myAnnotation.AnnotationName, myAnnotation.Value, newAngle.MediaItemID)
                                                            newAngle.UserAnnotations.Add(newAnnotation)
                                                        Next

                                                        ' Storing the new TV item makes it the first choice
                                                        ' of anchor for an All29 clip later in the XML.
                                                        vTvBroadcastMediaItem = newAngle
                                                        vTvBroadcastExists = True
                                                        lMissingCount = lMissingCount + 1
                                                        Exit For
                                                    Else
                                                        ' A TV clip with an empty path counts as not found.
                                                        lNotFoundCount = lNotFoundCount + 1
                                                    End If
                                                End If
                                            Next
                                        End If

                                        ' All29 is found by "All29" in the ID and goes after the
                                        ' last existing angle in camera order.
                                        If Not vAllTwentynineExists And InStr(chilnode.Attributes("ID").Value, "All29") <> 0 Then
                                            ' The All29 angle is built like the TV one, with its
                                            ' own frame rate for the lead-in.
                                            newAngle = New JalnoTra.Play
                                            newAngle.League = FirstNewAngle.League
                                            newAngle.GameKey = FirstNewAngle.GameKey
                                            newAngle.PlayID = FirstNewAngle.PlayID
                                            newAngle.Name = FirstNewAngle.Name
                                            newAngle.Description = FirstNewAngle.Description
                                            newAngle.Orientation = FirstNewAngle.Orientation
                                            newAngle.VideoSource = JalnoTra.VideoSource.All29
                                            ' This is the same pre-snap lead-in as for the TV
                                            ' clip, but at 29.97 frames per second. For example, 3
                                            ' seconds take 89.91 frames off MarkInFrame.
                                            newAngle.MarkIn = chilnode.Attributes("MarkInFrame").Value - (gSecondsBeforeBallsnap * 29.97)
                                            ' MarkOut stays at the file's frame.
                                            newAngle.MarkOut = chilnode.Attributes("MarkOutFrame").Value

                                            For Each p As VideoClip In vPlayObj.VideoClips
                                                ' For All29, only the ALL29 name is accepted, in any
                                                ' casing.
                                                If UCase(p.Source) = "ALL29" Then
                                                    If p.RelativePath <> "" Then
                                                        newAngle.RelativePath = p.RelativePath
                                                        ' Example: if the play has a sideline and an end
                                                        ' zone but no TV, All29 goes after the end zone.
                                                        If vTvBroadcastExists Then
                                                            myPlayList.MediaItems.Insert(newAngle, vTvBroadcastMediaItem, JalnoTra.NewItemLocation.After)
                                                        ElseIf vCoachENDZONEExists Then
                                                            myPlayList.MediaItems.Insert(newAngle, vCoachENDZONEMediaItem, JalnoTra.NewItemLocation.After)
                                                        ElseIf vCoach2ENDZONEExists Then
                                                            myPlayList.MediaItems.Insert(newAngle, vCoach2ENDZONEMediaItem, JalnoTra.NewItemLocation.After)
                                                        ElseIf vCoachSidelineExists Then
                                                            myPlayList.MediaItems.Insert(newAngle, vCoachSidelineMediaItem, JalnoTra.NewItemLocation.After)
                                                        Else
                                                            ' With no earlier angle present, All29 is appended
                                                            ' at the end of the playlist.
                                                            myPlayList.MediaItems.Add(newAngle)
                                                        End If

                                                        For Each myAnnotation As JalnoTra.UserAnnotation In FirstNewAngle.UserAnnotations
                                                            Dim newAnnotation As JalnoTra.UserAnnotation
                                                            newAnnotation = New JalnoTra.UserAnnotation(myAnnotation.ID, myAnnotation.AnnotationName, myAnnotation.Value, newAngle.MediaItemID)
                                                            newAngle.UserAnnotations.Add(newAnnotation)
                                                        Next

                                                        ' Storing the item and the flag keeps a second All29
                                                        ' child from adding another item.
                                                        vAllTwentynineMediaItem = newAngle
                                                        vAllTwentynineExists = True
                                                        lMissingCount = lMissingCount + 1
                                                        Exit For
                                                    Else
                                                        ' An All29 clip with an empty path counts as not
                                                        ' found.
                                                        lNotFoundCount = lNotFoundCount + 1
                                                    End If
                                                End If
                                            Next
                                        End If

                                    Next
                                    End If
                                Else
                                    ' angles collects the chunk items built for one camera source.
                                    ' Each source branch clears it first, so chunks never carry
                                    ' over between sources.
                                    Dim angles As New Generic.List(Of JalnoTra.VideoClip)
                                    ' The v3 search request is filled exactly as in the v2 path.
                                    Dim vPlayObj As New Play
                                    vPlayObj.League = FirstNewAngle.League.LeagueName
                                    vPlayObj.Gamekey = FirstNewAngle.GameKey
                                    vPlayObj.Season = CInt(pSeason)
                                    vPlayObj.SeasonType = pSeasonType
                                    vPlayObj.Week = pWeek
                                    vPlayObj.HomeClubName = pHomeTeam
                                    vPlayObj.VisitClubName = pVisitTeam
                                    vPlayObj.PlayId = FirstNewAngle.PlayID
                                    vPlayObj.VideoClips = New VideoClips()

                                    Dim sr As New VideoFinder(mediaCenterRequests, notifier)
                                    sr.findVideoForSearch = True
                                    ' Here too the search runs before the play node is checked.
                                    sr.FindVideoForPlay(vPlayObj, "")

                                    Dim vcamerasources As XmlNodeList
                                    vcamerasources = vGameXMLDocument.SelectNodes("NFLGameVideo/Game/CameraSourcesCollection/CameraSource")
                                    ' v3 files keep plays under PlaysCollection. The same
                                    ' single-quote rule for PlayID applies.
                                    vPlay = vGameXMLDocument.SelectSingleNode("NFLGameVideo/Game/PlaysCollection/Play[@PlayId='" & vPlayObj.PlayId & "']")
                                    ' A play missing from a v3 file counts as one not-found item,
                                    ' just as in v2.
                                    If vPlay Is Nothing Then
                                        lNotFoundCount = lNotFoundCount + 1
                                    Else

                                    ' vLocatorCameraSource is replaced on every pass of the camera
                                    ' source loop. The bitrate helpers and SetVideoClipSource read
                                    ' whichever one belongs to the source being handled.
                                    Dim vLocatorCameraSource As LocatorCameraSource = Nothing
                                    ' The camera sources come from the play's first child, keyed
                                    ' by SortCameraSources. A SortedDictionary gives its values in
                                    ' ascending key order, and that order decides which new items
                                    ' already exist when a later source looks for an anchor.
                                    Dim sorted As SortedDictionary(Of Integer, XmlNode) = Helpers.SortCameraSources(vPlay.ChildNodes(0).ChildNodes)

                                    ' A play missing only the scoreboard still reaches this loop,
                                    ' but the v3 branches cover only camera sources 3, 4, 6, 1 and
                                    ' 2, so no scoreboard item is created here.
                                    For Each chilnode As XmlNode In sorted.Values
                                        ' The locator camera source decides which bitrates count
                                        ' as the user's video quality for this source. It is
                                        ' looked up for every camera source, including ones no
                                        ' branch handles.
                                        vLocatorCameraSource = gLocatorGames.GetGame(vPlayObj.Gamekey).LocatorCameraSources.GetCameraSource(chilnode.Attributes("ID").Value)
                                        'get coach sideline
                                        If Not vCoachSidelineExists And chilnode.Attributes("ID").Value = "3" Then
                                            angles.Clear()
                                            ' newAngle is assigned only for a "000" clip, so the
                                            ' code after this loop expects one to be present.
                                            For Each c As XmlNode In chilnode.ChildNodes(0).ChildNodes
                                                ' The clip whose ID is "000" is the main clip. Any
                                                ' other ID is a chunk, and chunk items are built in
                                                ' the XML order of their clips.
                                                If c.Attributes("ID").Value = "000" Then
                                                    newAngle = New JalnoTra.Play
                                                    newAngle.League = FirstNewAngle.League
                                                    newAngle.GameKey = FirstNewAngle.GameKey
                                                    newAngle.PlayID = FirstNewAngle.PlayID
                                                    newAngle.Name = FirstNewAngle.Name
                                                    newAngle.Description = FirstNewAngle.Description
                                                    newAngle.Orientation = FirstNewAngle.Orientation
                                                    newAngle.VideoSource = JalnoTra.VideoSource.SideLine
                                                    ' Each clip node's children are its timings, read in
                                                    ' XML order.
                                                    For Each CameraTimings As XmlNode In c.ChildNodes
                                                        ' The first timing whose Bitrate equals either of
                                                        ' the user's two quality options gives the marks. If
                                                        ' none match, MarkIn and MarkOut keep their
                                                        ' defaults.
                                                        If CameraTimings.Attributes("Bitrate").Value = Helpers.UserVideoQualityBitrate(vLocatorCameraSource) Or CameraTimings.Attributes("Bitrate").Value = Helpers.UserVideoQualityBitrateOption2(vLocatorCameraSource) Then
                                                            ' The two quality options are equal in rank. The
                                                            ' first timing in XML order whose Bitrate equals
                                                            ' either one supplies both marks, even if a later
                                                            ' timing equals the first option.
                                                            newAngle.MarkIn = CameraTimings.Attributes("MarkInFrame").Value
                                                            newAngle.MarkOut = CameraTimings.Attributes("MarkOutFrame").Value
                                                            Exit For
                                                        End If
                                                    Next
                                                Else
                                                    ' Chunks are built only when the user preference
                                                    ' asks for them.
                                                    If gPreferencesPlaylistsIncludeChunks Then
                                                        ' A chunk item takes the play keys from the selected
                                                        ' row, so the rescans below see it as part of the
                                                        ' same play.
                                                        Dim newChunksAngle As New JalnoTra.Play
                                                        newChunksAngle.League = FirstNewAngle.League
                                                        newChunksAngle.GameKey = FirstNewAngle.GameKey
                                                        newChunksAngle.PlayID = FirstNewAngle.PlayID
                                                        ' The forward scans use the "Chunk " prefix to skip
                                                        ' chunk rows. The text after it must equal a
                                                        ' Chunk.ID for the path lookup below to find it.
                                                        newChunksAngle.Name = "Chunk " & c.Attributes("ID").Value.ToString
                                                        ' Chunks take their source from the locator camera
                                                        ' source rather than from a fixed VideoSource.
                                                        Helpers.SetVideoClipSource(newChunksAngle, vLocatorCameraSource)
                                                        ' Chunks get no Orientation and no Name from the
                                                        ' selected row, unlike the main angle.
                                                        newChunksAngle.Description = FirstNewAngle.Description

                                                        ' Chunks pick their timing with the same first-match
                                                        ' rule on bitrate as the main clip.
                                                        For Each CameraTimings As XmlNode In c.ChildNodes
                                                            If CameraTimings.Attributes("Bitrate").Value = Helpers.UserVideoQualityBitrate(vLocatorCameraSource) Or CameraTimings.Attributes("Bitrate").Value = Helpers.UserVideoQualityBitrateOption2(vLocatorCameraSource) Then
                                                                newChunksAngle.MarkIn = CameraTimings.Attributes("MarkInFrame").Value
                                                                newChunksAngle.MarkOut = CameraTimings.Attributes("MarkOutFrame").Value
                                                                Exit For
                                                            End If
                                                        Next
                                                        ' A chunk is kept in angles even when no timing
                                                        ' matched, so it keeps its default marks. It is
                                                        ' inserted only if a path is found for it below.
                                                        angles.Add(newChunksAngle)
                                                    End If
                                                End If
                                            Next

                                            For Each p As VideoClip In vPlayObj.VideoClips
                                                If p.Source = "CoachSideline" Or UCase(p.Source) = "SIDELINE" Then
                                                    ' A matching clip with an empty path counts as not
                                                    ' found. Its chunks then wait for a later matching
                                                    ' clip.
                                                    If p.RelativePath <> "" Then
                                                        newAngle.RelativePath = p.RelativePath
                                                        ' Example: if the end zone is at row 12, the
                                                        ' sideline goes before it and its index is recorded
                                                        ' as 11. That number is worked out from the anchor,
                                                        ' because the list view is not reloaded until after
                                                        ' the chunks.
                                                        If vCoachENDZONEExists Then
                                                            myPlayList.MediaItems.Insert(newAngle, vCoachENDZONEMediaItem, JalnoTra.NewItemLocation.Before)
                                                            vCoachSidelineMediaItemIndex = vCoachENDZONEMediaItemIndex - 1
                                                        ElseIf vCoach2ENDZONEExists Then
                                                            myPlayList.MediaItems.Insert(newAngle, vCoach2ENDZONEMediaItem, JalnoTra.NewItemLocation.Before)
                                                            vCoachSidelineMediaItemIndex = vCoach2ENDZONEMediaItemIndex - 1
                                                        ElseIf vTvBroadcastExists Then
                                                            myPlayList.MediaItems.Insert(newAngle, vTvBroadcastMediaItem, JalnoTra.NewItemLocation.Before)
                                                            vCoachSidelineMediaItemIndex = vTvBroadcastMediaItemIndex - 1
                                                        ElseIf vAllTwentynineExists Then
                                                            myPlayList.MediaItems.Insert(newAngle, vAllTwentynineMediaItem, JalnoTra.NewItemLocation.Before)
                                                            vCoachSidelineMediaItemIndex = vAllTwentynineMediaItemIndex - 1
                                                        Else
                                                            myPlayList.MediaItems.Add(newAngle)
                                                            ' After Add, the item is the last playlist entry.
                                                            ' Count - 1 is used as its list view row, for
                                                            ' instance 39 when the playlist now has 40 items.
                                                            vCoachSidelineMediaItemIndex = myPlayList.MediaItems.Count - 1
                                                        End If

                                                        ' This index loop copies the annotations exactly as
                                                        ' the For Each loops in the v2 path do.
                                                        For count As Integer = 0 To FirstNewAngle.UserAnnotations.Count - 1
                                                            Dim myAnnotation = FirstNewAngle.UserAnnotations.Item(count)
                                                            Dim newAnnotation As JalnoTra.UserAnnotation
                                                            newAnnotation = New JalnoTra.UserAnnotation(myAnnotation.ID, myAnnotation.AnnotationName, myAnnotation.Value, newAngle.MediaItemID)
                                                            newAngle.UserAnnotations.Add(newAnnotation)
                                                        Next

                                                        ' insert chunks
                                                        If angles.Count > 0 And p.collChunks.Count > 0 Then
                                                            ' lItem always holds the last item inserted, so
                                                            ' chunks follow the angle in the order they appear
                                                            ' in angles. For example, angle A with "Chunk 001"
                                                            ' and "Chunk 002" gives A, Chunk 001, Chunk 002.
                                                            lItem = newAngle
                                                            ' A built chunk with no matching Chunk ID, or with
                                                            ' no file at the user's bitrate, is dropped without
                                                            ' adding to the not-found count.
                                                            For Each ni In angles
                                                                ' Search for matching chunk
                                                                For Each clipChunk As Chunk In p.collChunks

                                                                    ' A built chunk with no Chunk of the same ID, or
                                                                    ' with no media file at the user's bitrate, is never
                                                                    ' inserted.
                                                                    If ni.Name = "Chunk " & clipChunk.ID Then
                                                                        ' get relative path for user video quality
                                                                        For Each mf As Chunk.MediaFile In clipChunk.collMediaFiles
                                                                            ' Either quality option is accepted. The first media
                                                                            ' file in collMediaFiles that matches either one
                                                                            ' provides the chunk's path.
                                                                            If mf.Bitrate = Helpers.UserVideoQualityBitrate(vLocatorCameraSource) Or mf.Bitrate = Helpers.UserVideoQualityBitrateOption2(vLocatorCameraSource) Then
                                                                                ni.RelativePath = mf.RelativePath
                                                                                myPlayList.MediaItems.Insert(ni, lItem, JalnoTra.NewItemLocation.After)
                                                                                lItem = ni
                                                                                ' Chunk annotations carry the chunk's own
                                                                                ' MediaItemID, not the main angle's.
                                                                                For count As Integer = 0 To FirstNewAngle.UserAnnotations.Count - 1
                                                                                    Dim myAnnotation = FirstNewAngle.UserAnnotations.Item(count)
                                                                                    Dim newAnnotation As JalnoTra.UserAnnotation
                                                                                    newAnnotation = New JalnoTra.UserAnnotation(myAnnotation.ID, myAnnotation.AnnotationName, myAnnotation.Value, ni.MediaItemID)
                                                                                    ni.UserAnnotations.Add(newAnnotation)
                                                                                Next
                                                                                ' Once a chunk is inserted, the search over its
                                                                                ' media files stops, so each chunk is inserted at
                                                                                ' most once.
                                                                                Exit For
                                                                            End If
                                                                        Next
                                                                    End If
                                                                Next
                                                            Next

                                                        End If

                                                        ' The new sideline and its flag are stored before
                                                        ' the reload, so the rescan below finds the same
                                                        ' item again if it lies after the selected row.
                                                        vCoachSidelineMediaItem = newAngle
                                                        vCoachSidelineExists = True
                                                        lMissingCount = lMissingCount + 1
                                                        ' The playlist and list view are rebuilt after this
                                                        ' insert, so the row indexes used by later source
                                                        ' branches include the new items.
                                                        myPlayList.MediaItems.Refresh()

                                                        ' The list view is rebuilt from the playlist's
                                                        ' current items. This makes the row indexes used by
                                                        ' the chunk-skipping loops in later branches match
                                                        ' the inserts.
                                                        LoadMediaItemsInListView(Me.trvPlayLists.SelectedNode, True)
                                                        Me.rlvwPlaylistItems.Refresh()

                                                        ' The playlist was just rebuilt, so the flags, items
                                                        ' and indexes for the rows after the selected row
                                                        ' are read again from the new list view. If rlv is
                                                        ' not found, IndexOf gives -1 and the scan starts at
                                                        ' row 0. Only rows after the selected one are
                                                        ' rescanned, so rows before it keep the values from
                                                        ' the first scans.
                                                        index = Me.rlvwPlaylistItems.Items.IndexOf(rlv) + 1

                                                        ' The rescan runs to the end of the list view unless
                                                        ' a row of another play stops it.
                                                        Do While index < Me.rlvwPlaylistItems.Items.Count
                                                            lItem = Me.rlvwPlaylistItems.Items(index).Tag

                                                            If lItem.GetType.ToString = "JalnoTra.Play" Then
                                                                Dim s As JalnoTra.Play
                                                                s = lItem

                                                                ' Rows of another game or play end the rescan, just
                                                                ' as in the first scans.
                                                                If FirstNewAngle.GameKey = s.GameKey And FirstNewAngle.PlayID = s.PlayID Then
                                                                    ' Unlike the first scans, this one does not test for
                                                                    ' names starting with "Chunk", so a chunk row whose
                                                                    ' VideoSource matches becomes the recorded item and
                                                                    ' index for that source.
                                                                    If s.VideoSource = JalnoTra.VideoSource.Scoreboard Then
                                                                        vCoachScoreboardExists = True
                                                                    ElseIf s.VideoSource = JalnoTra.VideoSource.SideLine Then
                                                                        vCoachSidelineExists = True
                                                                        vCoachSidelineMediaItem = s
                                                                        vCoachSidelineMediaItemIndex = index
                                                                    ElseIf s.VideoSource = JalnoTra.VideoSource.Endzone Then
                                                                        vCoachENDZONEExists = True
                                                                        vCoachENDZONEMediaItem = s
                                                                        vCoachENDZONEMediaItemIndex = index
                                                                    ElseIf s.VideoSource = JalnoTra.VideoSource.Endzone2 Then
                                                                        vCoach2ENDZONEExists = True
                                                                        vCoach2ENDZONEMediaItem = s
                                                                        vCoach2ENDZONEMediaItemIndex = index
                                                                    ElseIf s.VideoSource = JalnoTra.VideoSource.Network Then
                                                                        vTvBroadcastExists = True
                                                                        vTvBroadcastMediaItem = s
                                                                        vTvBroadcastMediaItemIndex = index
                                                                    ElseIf s.VideoSource = JalnoTra.VideoSource.All29 Then
                                                                        vAllTwentynineExists = True
                                                                        vAllTwentynineMediaItem = s
                                                                        vAllTwentynineMediaItemIndex = index
                                                                    End If
                                                                Else
                                                                    ' The rescan stops at the first row of another play,
                                                                    ' so later rows keep their earlier values.
                                                                    Exit Do
                                                                End If
                                                            End If
                                                            index = index + 1

                                                        Loop
                                                        ' Exit For leaves the clip loop after the first clip
                                                        ' with a path, so later clips of the same source are
                                                        ' neither inserted nor counted as not found.
                                                        Exit For
                                                    Else
                                                        ' A matching sideline clip with an empty path counts
                                                        ' as not found.
                                                        lNotFoundCount = lNotFoundCount + 1
                                                    End If
                                                End If
                                            Next
                                        End If


                                        ' Camera source "4" becomes the CoachEndzone item, with
                                        ' the same "000" and chunk split as the sideline branch.
                                        If Not vCoachENDZONEExists And chilnode.Attributes("ID").Value = "4" Then
                                            ' The end zone branch clears angles, so only chunks of
                                            ' camera source "4" are inserted after this angle.
                                            angles.Clear()
                                            For Each c As XmlNode In chilnode.ChildNodes(0).ChildNodes
                                                ' As in the sideline branch, "000" is the main end
                                                ' zone clip and every other ID becomes a chunk.
                                                If c.Attributes("ID").Value = "000" Then
                                                    newAngle = New JalnoTra.Play
                                                    newAngle.League = FirstNewAngle.League
                                                    newAngle.GameKey = FirstNewAngle.GameKey
                                                    newAngle.PlayID = FirstNewAngle.PlayID
                                                    newAngle.Name = FirstNewAngle.Name
                                                    newAngle.Description = FirstNewAngle.Description
                                                    newAngle.Orientation = FirstNewAngle.Orientation
                                                    ' The end zone main angle takes its marks from the
                                                    ' first timing whose bitrate matches.
                                                    newAngle.VideoSource = JalnoTra.VideoSource.Endzone
                                                    For Each CameraTimings As XmlNode In c.ChildNodes
                                                        If CameraTimings.Attributes("Bitrate").Value = Helpers.UserVideoQualityBitrate(vLocatorCameraSource) Or CameraTimings.Attributes("Bitrate").Value = Helpers.UserVideoQualityBitrateOption2(vLocatorCameraSource) Then
                                                            newAngle.MarkIn = CameraTimings.Attributes("MarkInFrame").Value
                                                            newAngle.MarkOut = CameraTimings.Attributes("MarkOutFrame").Value
                                                            Exit For
                                                        End If
                                                    Next
                                                Else
                                                    ' Without the chunk preference, angles stays empty
                                                    ' and only the main angle is inserted.
                                                    If gPreferencesPlaylistsIncludeChunks Then
                                                        Dim newChunksAngle As New JalnoTra.Play
                                                        newChunksAngle.League = FirstNewAngle.League
                                                        newChunksAngle.GameKey = FirstNewAngle.GameKey
                                                        newChunksAngle.PlayID = FirstNewAngle.PlayID
                                                        ' The chunk name is "Chunk " followed by the clip
                                                        ' ID. The chunk lookup below compares it against
                                                        ' "Chunk " plus Chunk.ID.
                                                        newChunksAngle.Name = "Chunk " & c.Attributes("ID").Value.ToString
                                                        Helpers.SetVideoClipSource(newChunksAngle, vLocatorCameraSource)
                                                        newChunksAngle.Description = FirstNewAngle.Description

                                                        For Each CameraTimings As XmlNode In c.ChildNodes
                                                            If CameraTimings.Attributes("Bitrate").Value = Helpers.UserVideoQualityBitrate(vLocatorCameraSource) Or CameraTimings.Attributes("Bitrate").Value = Helpers.UserVideoQualityBitrateOption2(vLocatorCameraSource) Then
                                                                newChunksAngle.MarkIn = CameraTimings.Attributes("MarkInFrame").Value
                                                                newChunksAngle.MarkOut = CameraTimings.Attributes("MarkOutFrame").Value
                                                                Exit For
                                                            End If
                                                        Next
                                                        angles.Add(newChunksAngle)
                                                    End If
                                                End If
                                            Next

                                            For Each p As VideoClip In vPlayObj.VideoClips
                                                ' This accepts "CoachEndzone" or any casing of
                                                ' "ENDZONE".
                                                If p.Source = "CoachEndzone" Or UCase(p.Source) = "ENDZONE" Then
                                                    ' An empty path counts as not found, and the next
                                                    ' clip is tried.
                                                    If p.RelativePath <> "" Then
                                                        newAngle.RelativePath = p.RelativePath
                                                        If vCoachSidelineExists Then
                                                            ' Walks past the chunk rows that follow the sideline
                                                            ' item, so the end zone angle lands after the last
                                                            ' "Chunk" row and not between the sideline and its
                                                            ' chunks. Example: sideline at row 10, chunks at
                                                            ' rows 11 and 12, another item at row 13 gives row
                                                            ' 12 as the anchor and 13 as the stored end zone
                                                            ' index. With no chunks, the anchor stays the
                                                            ' sideline item. Row indexes come from the list view
                                                            ' but the insert goes into myPlayList.MediaItems, so
                                                            ' this relies on both being in the same order.
                                                            index = vCoachSidelineMediaItemIndex + 1
                                                            ' If the sideline's chunk rows run to the last row,
                                                            ' the loop ends at Count, and the last chunk becomes
                                                            ' the anchor.
                                                            Do While index < Me.rlvwPlaylistItems.Items.Count
                                                                lItem = Me.rlvwPlaylistItems.Items(index).Tag
                                                                ' Only the name prefix is tested here, not the game
                                                                ' or play. A "Chunk" row of any play right after the
                                                                ' anchor is stepped over too.
                                                                If Strings.Left(lItem.Name, 5) <> "Chunk" Then
                                                                    Exit Do
                                                                End If
                                                                index = index + 1
                                                                ' The stored sideline item now points at its last
                                                                ' chunk row, so later branches that anchor on the
                                                                ' sideline also land after its chunks.
                                                                vCoachSidelineMediaItem = lItem
                                                            Loop
                                                            myPlayList.MediaItems.Insert(newAngle, vCoachSidelineMediaItem, JalnoTra.NewItemLocation.After)
                                                            vCoachENDZONEMediaItemIndex = index
                                                        ElseIf vCoach2ENDZONEExists Then
                                                            ' Example: with end zone 2 at row 20, the end zone
                                                            ' is inserted before it and recorded at row 19.
                                                            myPlayList.MediaItems.Insert(newAngle, vCoach2ENDZONEMediaItem, JalnoTra.NewItemLocation.Before)
                                                            vCoachENDZONEMediaItemIndex = vCoach2ENDZONEMediaItemIndex - 1
                                                        ElseIf vTvBroadcastExists Then
                                                            myPlayList.MediaItems.Insert(newAngle, vTvBroadcastMediaItem, JalnoTra.NewItemLocation.Before)
                                                            vCoachENDZONEMediaItemIndex = vTvBroadcastMediaItemIndex - 1
                                                        ElseIf vAllTwentynineExists Then
                                                            myPlayList.MediaItems.Insert(newAngle, vAllTwentynineMediaItem, JalnoTra.NewItemLocation.Before)
                                                            vCoachENDZONEMediaItemIndex = vAllTwentynineMediaItemIndex - 1
                                                        Else
                                                            myPlayList.MediaItems.Add(newAngle)
                                                            ' When the end zone is appended, its index is the
                                                            ' last playlist position.
                                                            vCoachENDZONEMediaItemIndex = myPlayList.MediaItems.Count - 1

                                                        End If

                                                        For count As Integer = 0 To FirstNewAngle.UserAnnotations.Count - 1
                                                            Dim myAnnotation = FirstNewAngle.UserAnnotations.Item(count)
                                                            Dim newAnnotation As JalnoTra.UserAnnotation
                                                            newAnnotation = New JalnoTra.UserAnnotation(myAnnotation.ID, myAnnotation.AnnotationName, myAnnotation.Value, newAngle.MediaItemID)
                                                            newAngle.UserAnnotations.Add(newAnnotation)
                                                        Next

                                                        ' insert chunks
                                                        If angles.Count > 0 And p.collChunks.Count > 0 Then
                                                            ' The chunks start right after the new end zone
                                                            ' angle and follow one another in angles order.
                                                            lItem = newAngle
                                                            For Each ni In angles
                                                                ' Search for matching chunk
                                                                For Each clipChunk As Chunk In p.collChunks
                                                                    If ni.Name = "Chunk " & clipChunk.ID Then
                                                                        ' get relative path for user video quality
                                                                        For Each mf As Chunk.MediaFile In clipChunk.collMediaFiles
                                                                            If mf.Bitrate = Helpers.UserVideoQualityBitrate(vLocatorCameraSource) Or mf.Bitrate = Helpers.UserVideoQualityBitrateOption2(vLocatorCameraSource) Then
                                                                                ni.RelativePath = mf.RelativePath
                                                                                myPlayList.MediaItems.Insert(ni, lItem, JalnoTra.NewItemLocation.After)
                                                                                lItem = ni
                                                                                For count As Integer = 0 To FirstNewAngle.UserAnnotations.Count - 1
                                                                                    Dim myAnnotation = FirstNewAngle.UserAnnotations.Item(count)
                                                                                    Dim newAnnotation As JalnoTra.UserAnnotation
                                                                                    newAnnotation = New JalnoTra.UserAnnotation(myAnnotation.ID, myAnnotation.AnnotationName, myAnnotation.Value, ni.MediaItemID)
                                                                                    ni.UserAnnotations.Add(newAnnotation)
                                                                                Next
                                                                                Exit For
                                                                            End If
                                                                        Next
                                                                    End If
                                                                Next
                                                            Next
                                                        End If


                                                        ' The new end zone replaces the stored item, so end
                                                        ' zone 2, TV and All29 branches later in this pass
                                                        ' anchor on it.
                                                        vCoachENDZONEMediaItem = newAngle
                                                        vCoachENDZONEExists = True
                                                        lMissingCount = lMissingCount + 1

                                                        ' This is the same rebuild and forward rescan as
                                                        ' after the sideline insert.
                                                        myPlayList.MediaItems.Refresh()
                                                        ' A reload after the end zone insert gives later
                                                        ' branches row indexes that include it and its
                                                        ' chunks.
                                                        LoadMediaItemsInListView(Me.trvPlayLists.SelectedNode, True)
                                                        Me.rlvwPlaylistItems.Refresh()

                                                        ' The rescan starts just after the selected row's
                                                        ' current position. If rlv is no longer found,
                                                        ' IndexOf returns -1 and the rescan starts at row 0.
                                                        index = Me.rlvwPlaylistItems.Items.IndexOf(rlv) + 1

                                                        ' This rescan matches the one after the sideline
                                                        ' insert and does not test for "Chunk" names either.
                                                        Do While index < Me.rlvwPlaylistItems.Items.Count
                                                            lItem = Me.rlvwPlaylistItems.Items(index).Tag

                                                            If lItem.GetType.ToString = "JalnoTra.Play" Then
                                                                Dim s As JalnoTra.Play
                                                                s = lItem

                                                                If FirstNewAngle.GameKey = s.GameKey And FirstNewAngle.PlayID = s.PlayID Then
                                                                    If s.VideoSource = JalnoTra.VideoSource.Scoreboard Then
                                                                        vCoachScoreboardExists = True
                                                                    ElseIf s.VideoSource = JalnoTra.VideoSource.SideLine Then
                                                                        vCoachSidelineExists = True
                                                                        vCoachSidelineMediaItem = s
                                                                        vCoachSidelineMediaItemIndex = index
                                                                    ElseIf s.VideoSource = JalnoTra.VideoSource.Endzone Then
                                                                        vCoachENDZONEExists = True
                                                                        vCoachENDZONEMediaItem = s
                                                                        vCoachENDZONEMediaItemIndex = index
                                                                    ElseIf s.VideoSource = JalnoTra.VideoSource.Endzone2 Then
                                                                        vCoach2ENDZONEExists = True
                                                                        vCoach2ENDZONEMediaItem = s
                                                                        vCoach2ENDZONEMediaItemIndex = index
                                                                    ElseIf s.VideoSource = JalnoTra.VideoSource.Network Then
                                                                        vTvBroadcastExists = True
                                                                        vTvBroadcastMediaItem = s
                                                                        vTvBroadcastMediaItemIndex = index
                                                                    ElseIf s.VideoSource = JalnoTra.VideoSource.All29 Then
                                                                        vAllTwentynineExists = True
                                                                        vAllTwentynineMediaItem = s
                                                                        vAllTwentynineMediaItemIndex = index
                                                                    End If
                                                                Else
                                                                    Exit Do
                                                                End If
                                                            End If
                                                            index = index + 1

                                                        Loop
                                                        ' Only the first end zone clip with a path is used.
                                                        Exit For
                                                    Else
                                                        ' An empty-path end zone clip counts as not found.
                                                        lNotFoundCount = lNotFoundCount + 1
                                                    End If
                                                End If
                                            Next
                                        End If


                                        ' Camera source "6" becomes the CoachEndzone2 item.
                                        If Not vCoach2ENDZONEExists And chilnode.Attributes("ID").Value = "6" Then
                                            ' Camera source "6" collects its own chunks into the
                                            ' cleared angles list.
                                            angles.Clear()
                                            For Each c As XmlNode In chilnode.ChildNodes(0).ChildNodes
                                                ' "000" marks the main end zone 2 clip, as for the
                                                ' other sources.
                                                If c.Attributes("ID").Value = "000" Then
                                                    newAngle = New JalnoTra.Play
                                                    newAngle.League = FirstNewAngle.League
                                                    newAngle.GameKey = FirstNewAngle.GameKey
                                                    newAngle.PlayID = FirstNewAngle.PlayID
                                                    newAngle.Name = FirstNewAngle.Name
                                                    newAngle.Description = FirstNewAngle.Description
                                                    newAngle.Orientation = FirstNewAngle.Orientation
                                                    ' The main item's VideoSource is fixed to Endzone2.
                                                    ' Its chunks take their source from the locator
                                                    ' camera source.
                                                    newAngle.VideoSource = JalnoTra.VideoSource.Endzone2
                                                    For Each CameraTimings As XmlNode In c.ChildNodes
                                                        If CameraTimings.Attributes("Bitrate").Value = Helpers.UserVideoQualityBitrate(vLocatorCameraSource) Or CameraTimings.Attributes("Bitrate").Value = Helpers.UserVideoQualityBitrateOption2(vLocatorCameraSource) Then
                                                            newAngle.MarkIn = CameraTimings.Attributes("MarkInFrame").Value
                                                            newAngle.MarkOut = CameraTimings.Attributes("MarkOutFrame").Value
                                                            Exit For
                                                        End If
                                                    Next
                                                Else
                                                    ' Chunks are built only when the preference is on,
                                                    ' as in every v3 branch.
                                                    If gPreferencesPlaylistsIncludeChunks Then
                                                        Dim newChunksAngle As New JalnoTra.Play
                                                        newChunksAngle.League = FirstNewAngle.League
                                                        newChunksAngle.GameKey = FirstNewAngle.GameKey
                                                        newChunksAngle.PlayID = FirstNewAngle.PlayID
                                                        newChunksAngle.Name = "Chunk " & c.Attributes("ID").Value.ToString
                                                        Helpers.SetVideoClipSource(newChunksAngle, vLocatorCameraSource)
                                                        newChunksAngle.Description = FirstNewAngle.Description

                                                        For Each CameraTimings As XmlNode In c.ChildNodes
                                                            If CameraTimings.Attributes("Bitrate").Value = Helpers.UserVideoQualityBitrate(vLocatorCameraSource) Or CameraTimings.Attributes("Bitrate").Value = Helpers.UserVideoQualityBitrateOption2(vLocatorCameraSource) Then
                                                                newChunksAngle.MarkIn = CameraTimings.Attributes("MarkInFrame").Value
                                                                newChunksAngle.MarkOut = CameraTimings.Attributes("MarkOutFrame").Value
                                                                Exit For
                                                            End If
                                                        Next
                                                        angles.Add(newChunksAngle)
                                                    End If
                                                End If
                                            Next

                                            ' The clips are searched in the order FindVideoForPlay
                                            ' added them.
                                            For Each p As VideoClip In vPlayObj.VideoClips
                                                ' This accepts "CoachEndzone2" or any casing of
                                                ' "ENDZONE2".
                                                If p.Source = "CoachEndzone2" Or UCase(p.Source) = "ENDZONE2" Then
                                                    If p.RelativePath <> "" Then
                                                        newAngle.RelativePath = p.RelativePath
                                                        ' End zone 2 ranks after the end zone, so an
                                                        ' existing end zone is the first choice of anchor.
                                                        If vCoachENDZONEExists Then
                                                            ' End zone 2 goes after the end zone and its chunks.
                                                            ' Without an end zone, it goes after the sideline
                                                            ' and its chunks.
                                                            index = vCoachENDZONEMediaItemIndex + 1
                                                            ' Rows after the end zone are stepped over while
                                                            ' their names start with "Chunk".
                                                            Do While index < Me.rlvwPlaylistItems.Items.Count
                                                                lItem = Me.rlvwPlaylistItems.Items(index).Tag
                                                                If Strings.Left(lItem.Name, 5) <> "Chunk" Then
                                                                    Exit Do
                                                                End If
                                                                index = index + 1
                                                                ' The stored end zone item moves to its last chunk,
                                                                ' so later anchors on the end zone also land after
                                                                ' the chunks.
                                                                vCoachENDZONEMediaItem = lItem
                                                            Loop
                                                            ' The new item lands after the end zone or its last
                                                            ' chunk.
                                                            myPlayList.MediaItems.Insert(newAngle, vCoachENDZONEMediaItem, JalnoTra.NewItemLocation.After)
                                                            ' Example: end zone at row 20, chunks at rows 21 and
                                                            ' 22, another item at row 23. The anchor becomes row
                                                            ' 22, and end zone 2 is recorded at row 23.
                                                            vCoach2ENDZONEMediaItemIndex = index
                                                        ElseIf vCoachSidelineExists Then
                                                            ' Without an end zone, the sideline and its chunks
                                                            ' serve as the anchor instead.
                                                            index = vCoachSidelineMediaItemIndex + 1
                                                            Do While index < Me.rlvwPlaylistItems.Items.Count
                                                                lItem = Me.rlvwPlaylistItems.Items(index).Tag
                                                                If Strings.Left(lItem.Name, 5) <> "Chunk" Then
                                                                    Exit Do
                                                                End If
                                                                index = index + 1
                                                                ' This moves the stored sideline item to its last
                                                                ' chunk, just as the end zone branch does.
                                                                vCoachSidelineMediaItem = lItem
                                                            Loop
                                                            ' End zone 2 goes after the sideline or its last
                                                            ' chunk.
                                                            myPlayList.MediaItems.Insert(newAngle, vCoachSidelineMediaItem, JalnoTra.NewItemLocation.After)
                                                            vCoach2ENDZONEMediaItemIndex = index
                                                        ElseIf vTvBroadcastExists Then
                                                            ' With no coach angle present, end zone 2 goes
                                                            ' before TV, recorded one row above it.
                                                            myPlayList.MediaItems.Insert(newAngle, vTvBroadcastMediaItem, JalnoTra.NewItemLocation.Before)
                                                            vCoach2ENDZONEMediaItemIndex = vTvBroadcastMediaItemIndex - 1
                                                        ElseIf vAllTwentynineExists Then
                                                            myPlayList.MediaItems.Insert(newAngle, vAllTwentynineMediaItem, JalnoTra.NewItemLocation.Before)
                                                            vCoach2ENDZONEMediaItemIndex = vAllTwentynineMediaItemIndex - 1
                                                        Else
                                                            myPlayList.MediaItems.Add(newAngle)
                                                            ' When appended, end zone 2 is recorded at the last
                                                            ' playlist position.
                                                            vCoach2ENDZONEMediaItemIndex = myPlayList.MediaItems.Count - 1
                                                        End If

                                                        For count As Integer = 0 To FirstNewAngle.UserAnnotations.Count - 1
                                                            Dim myAnnotation = FirstNewAngle.UserAnnotations.Item(count)
                                                            Dim newAnnotation As JalnoTra.UserAnnotation
                                                            newAnnotation = New JalnoTra.UserAnnotation(myAnnotation.ID, myAnnotation.AnnotationName, myAnnotation.Value, newAngle.MediaItemID)
                                                            newAngle.UserAnnotations.Add(newAnnotation)
                                                        Next

                                                        ' Chunks are inserted only when some were built and
                                                        ' the matched clip lists chunks.
                                                        If angles.Count > 0 And p.collChunks.Count > 0 Then
                                                            ' The first chunk goes right after the new end zone
                                                            ' 2 angle.
                                                            lItem = newAngle
                                                            For Each ni In angles
                                                                ' Search for matching chunk
                                                                For Each clipChunk As Chunk In p.collChunks
                                                                    If ni.Name = "Chunk " & clipChunk.ID Then
                                                                        ' get relative path for user video quality
                                                                        For Each mf As Chunk.MediaFile In clipChunk.collMediaFiles
                                                                            If mf.Bitrate = Helpers.UserVideoQualityBitrate(vLocatorCameraSource) Or mf.Bitrate = Helpers.UserVideoQualityBitrateOption2(vLocatorCameraSource) Then
                                                                                ni.RelativePath = mf.RelativePath
                                                                                myPlayList.MediaItems.Insert(ni, lItem, JalnoTra.NewItemLocation.After)
                                                                                lItem = ni
                                                                                For count As Integer = 0 To FirstNewAngle.UserAnnotations.Count - 1
                                                                                    Dim myAnnotation = FirstNewAngle.UserAnnotations.Item(count)
                                                                                    Dim newAnnotation As JalnoTra.UserAnnotation
                                                                                    newAnnotation = New JalnoTra.UserAnnotation(myAnnotation.ID, myAnnotation.AnnotationName, myAnnotation.Value, ni.MediaItemID)
                                                                                    ni.UserAnnotations.Add(newAnnotation)
                                                                                Next
                                                                                Exit For
                                                                            End If
                                                                        Next
                                                                    End If
                                                                Next
                                                            Next
                                                        End If


                                                        ' The new end zone 2 becomes the first anchor for a
                                                        ' TV item later in this pass.
                                                        vCoach2ENDZONEMediaItem = newAngle
                                                        vCoach2ENDZONEExists = True
                                                        lMissingCount = lMissingCount + 1

                                                        ' The playlist and list view are refreshed again, so
                                                        ' the TV and All29 branches see the new rows.
                                                        myPlayList.MediaItems.Refresh()

                                                        LoadMediaItemsInListView(Me.trvPlayLists.SelectedNode, True)

                                                        Me.rlvwPlaylistItems.Refresh()
                                                        ' The rescan starts after the selected row's new
                                                        ' position.
                                                        index = Me.rlvwPlaylistItems.Items.IndexOf(rlv) + 1


                                                        ' Same rescan as after the other inserts.
                                                        Do While index < Me.rlvwPlaylistItems.Items.Count

                                                            lItem = Me.rlvwPlaylistItems.Items(index).Tag

                                                            If lItem.GetType.ToString = "JalnoTra.Play" Then
                                                                Dim s As JalnoTra.Play
                                                                s = lItem

                                                                If FirstNewAngle.GameKey = s.GameKey And FirstNewAngle.PlayID = s.PlayID Then
                                                                    If s.VideoSource = JalnoTra.VideoSource.Scoreboard Then
                                                                        vCoachScoreboardExists = True
                                                                    ElseIf s.VideoSource = JalnoTra.VideoSource.SideLine Then
                                                                        vCoachSidelineExists = True
                                                                        vCoachSidelineMediaItem = s
                                                                        vCoachSidelineMediaItemIndex = index
                                                                    ElseIf s.VideoSource = JalnoTra.VideoSource.Endzone Then
                                                                        vCoachENDZONEExists = True
                                                                        vCoachENDZONEMediaItem = s
                                                                        vCoachENDZONEMediaItemIndex = index
                                                                    ElseIf s.VideoSource = JalnoTra.VideoSource.Endzone2 Then
                                                                        vCoach2ENDZONEExists = True
                                                                        vCoach2ENDZONEMediaItem = s
                                                                        vCoach2ENDZONEMediaItemIndex = index
                                                                    ElseIf s.VideoSource = JalnoTra.VideoSource.Network Then
                                                                        vTvBroadcastExists = True
                                                                        vTvBroadcastMediaItem = s
                                                                        vTvBroadcastMediaItemIndex = index
                                                                    ElseIf s.VideoSource = JalnoTra.VideoSource.All29 Then
                                                                        vAllTwentynineExists = True
                                                                        vAllTwentynineMediaItem = s
                                                                        vAllTwentynineMediaItemIndex = index
                                                                    End If
                                                                Else
                                                                    Exit Do
                                                                End If
                                                            End If
                                                            index = index + 1

                                                        Loop
                                                        Exit For
                                                    Else
                                                        lNotFoundCount = lNotFoundCount + 1
                                                    End If
                                                End If
                                            Next
                                        End If

                                        ' Camera source "1" becomes the TV broadcast item, and its
                                        ' clip is matched by the "NETWORK" source name.
                                        If Not vTvBroadcastExists And chilnode.Attributes("ID").Value = "1" Then
                                            ' Camera source "1" collects its own chunks into the
                                            ' cleared list.
                                            angles.Clear()
                                            For Each c As XmlNode In chilnode.ChildNodes(0).ChildNodes
                                                If c.Attributes("ID").Value = "000" Then
                                                    newAngle = New JalnoTra.Play
                                                    newAngle.League = FirstNewAngle.League
                                                    newAngle.GameKey = FirstNewAngle.GameKey
                                                    newAngle.PlayID = FirstNewAngle.PlayID
                                                    newAngle.Name = FirstNewAngle.Name
                                                    newAngle.Description = FirstNewAngle.Description
                                                    newAngle.Orientation = FirstNewAngle.Orientation
                                                    ' In the v3 path, the TV angle takes its marks from
                                                    ' the matched timing with no pre-snap lead-in,
                                                    ' unlike the v2 TV branch.
                                                    newAngle.VideoSource = JalnoTra.VideoSource.Network
                                                    For Each CameraTimings As XmlNode In c.ChildNodes
                                                        If CameraTimings.Attributes("Bitrate").Value = Helpers.UserVideoQualityBitrate(vLocatorCameraSource) Or CameraTimings.Attributes("Bitrate").Value = Helpers.UserVideoQualityBitrateOption2(vLocatorCameraSource) Then
                                                            newAngle.MarkIn = CameraTimings.Attributes("MarkInFrame").Value
                                                            newAngle.MarkOut = CameraTimings.Attributes("MarkOutFrame").Value
                                                            Exit For
                                                        End If
                                                    Next
                                                Else
                                                    If gPreferencesPlaylistsIncludeChunks Then
                                                        Dim newChunksAngle As New JalnoTra.Play
                                                        newChunksAngle.League = FirstNewAngle.League
                                                        newChunksAngle.GameKey = FirstNewAngle.GameKey
                                                        newChunksAngle.PlayID = FirstNewAngle.PlayID
                                                        newChunksAngle.Name = "Chunk " & c.Attributes("ID").Value.ToString
                                                        Helpers.SetVideoClipSource(newChunksAngle, vLocatorCameraSource)
                                                        newChunksAngle.Description = FirstNewAngle.Description

                                                        For Each CameraTimings As XmlNode In c.ChildNodes
                                                            If CameraTimings.Attributes("Bitrate").Value = Helpers.UserVideoQualityBitrate(vLocatorCameraSource) Or CameraTimings.Attributes("Bitrate").Value = Helpers.UserVideoQualityBitrateOption2(vLocatorCameraSource) Then
                                                                newChunksAngle.MarkIn = CameraTimings.Attributes("MarkInFrame").Value
                                                                newChunksAngle.MarkOut = CameraTimings.Attributes("MarkOutFrame").Value
                                                                Exit For
                                                            End If
                                                        Next
                                                        angles.Add(newChunksAngle)
                                                    End If
                                                End If
                                            Next

                                            For Each p As VideoClip In vPlayObj.VideoClips
                                                ' Only the NETWORK name matches the TV clip, in any
                                                ' casing.
                                                If UCase(p.Source) = "NETWORK" Then
                                                    If p.RelativePath <> "" Then
                                                        newAngle.RelativePath = p.RelativePath
                                                        ' The v3 order for TV is end zone 2, then end zone,
                                                        ' then sideline, then before All29. The v2 TV branch
                                                        ' tries the end zone first.
                                                        If vCoach2ENDZONEExists Then
                                                            ' Rows after end zone 2 are stepped over while they
                                                            ' are chunks.
                                                            index = vCoach2ENDZONEMediaItemIndex + 1
                                                            Do While index < Me.rlvwPlaylistItems.Items.Count
                                                                lItem = Me.rlvwPlaylistItems.Items(index).Tag
                                                                If Strings.Left(lItem.Name, 5) <> "Chunk" Then
                                                                    Exit Do
                                                                End If
                                                                index = index + 1
                                                                ' The stored end zone 2 item moves to its last
                                                                ' chunk.
                                                                vCoach2ENDZONEMediaItem = lItem
                                                            Loop
                                                            myPlayList.MediaItems.Insert(newAngle, vCoach2ENDZONEMediaItem, JalnoTra.NewItemLocation.After)
                                                            ' TV is recorded at the first row after end zone 2
                                                            ' and its chunks.
                                                            vTvBroadcastMediaItemIndex = index

                                                        ElseIf vCoachENDZONEExists Then
                                                            ' Without end zone 2, TV goes after the end zone and
                                                            ' its chunk rows, and falls back to the sideline.
                                                            index = vCoachENDZONEMediaItemIndex + 1
                                                            Do While index < Me.rlvwPlaylistItems.Items.Count
                                                                lItem = Me.rlvwPlaylistItems.Items(index).Tag
                                                                If Strings.Left(lItem.Name, 5) <> "Chunk" Then
                                                                    Exit Do
                                                                End If
                                                                index = index + 1
                                                                vCoachENDZONEMediaItem = lItem
                                                            Loop
                                                            myPlayList.MediaItems.Insert(newAngle, vCoachENDZONEMediaItem, JalnoTra.NewItemLocation.After)
                                                            ' TV is recorded at the first row after the end zone
                                                            ' and its chunks.
                                                            vTvBroadcastMediaItemIndex = index
                                                        ElseIf vCoachSidelineExists Then
                                                            index = vCoachSidelineMediaItemIndex + 1
                                                            Do While index < Me.rlvwPlaylistItems.Items.Count
                                                                lItem = Me.rlvwPlaylistItems.Items(index).Tag
                                                                If Strings.Left(lItem.Name, 5) <> "Chunk" Then
                                                                    Exit Do
                                                                End If
                                                                index = index + 1
                                                                vCoachSidelineMediaItem = lItem
                                                            Loop
                                                            myPlayList.MediaItems.Insert(newAngle, vCoachSidelineMediaItem, JalnoTra.NewItemLocation.After)
                                                            ' TV is recorded at the first row after the sideline
                                                            ' and its chunks.
                                                            vTvBroadcastMediaItemIndex = index
                                                        ElseIf vAllTwentynineExists Then
                                                            ' With no coach angle present, TV goes before All29
                                                            ' and is recorded one row above it.
                                                            myPlayList.MediaItems.Insert(newAngle, vAllTwentynineMediaItem, JalnoTra.NewItemLocation.Before)
                                                            vTvBroadcastMediaItemIndex = vAllTwentynineMediaItemIndex - 1
                                                        Else
                                                            myPlayList.MediaItems.Add(newAngle)
                                                            ' When appended, TV is recorded at the last playlist
                                                            ' position.
                                                            vTvBroadcastMediaItemIndex = myPlayList.MediaItems.Count - 1
                                                        End If

                                                        For count As Integer = 0 To FirstNewAngle.UserAnnotations.Count - 1
                                                            Dim myAnnotation = FirstNewAngle.UserAnnotations.Item(count)
                                                            Dim newAnnotation As JalnoTra.UserAnnotation
                                                            newAnnotation = New JalnoTra.UserAnnotation(myAnnotation.ID, myAnnotation.AnnotationName, myAnnotation.Value, newAngle.MediaItemID)
                                                            newAngle.UserAnnotations.Add(newAnnotation)
                                                        Next

                                                        ' The TV chunks are inserted only if they were built
                                                        ' and the clip lists chunks.
                                                        If angles.Count > 0 And p.collChunks.Count > 0 Then

                                                            ' The chunks start right after the new TV angle.
                                                            lItem = newAngle

                                                            For Each ni In angles
                                                                ' Search for matching chunk
                                                                For Each clipChunk As Chunk In p.collChunks
                                                                    If ni.Name = "Chunk " & clipChunk.ID Then
                                                                        ' get relative path for user video quality
                                                                        For Each mf As Chunk.MediaFile In clipChunk.collMediaFiles
                                                                            If mf.Bitrate = Helpers.UserVideoQualityBitrate(vLocatorCameraSource) Or mf.Bitrate = Helpers.UserVideoQualityBitrateOption2(vLocatorCameraSource) Then
                                                                                ni.RelativePath = mf.RelativePath
                                                                                myPlayList.MediaItems.Insert(ni, lItem, JalnoTra.NewItemLocation.After)
                                                                                lItem = ni
                                                                                For count As Integer = 0 To FirstNewAngle.UserAnnotations.Count - 1
                                                                                    Dim myAnnotation = FirstNewAngle.UserAnnotations.Item(count)
                                                                                    Dim newAnnotation As JalnoTra.UserAnnotation
                                                                                    newAnnotation = New JalnoTra.UserAnnotation(myAnnotation.ID, myAnnotation.AnnotationName, myAnnotation.Value, ni.MediaItemID)
                                                                                    ni.UserAnnotations.Add(newAnnotation)
                                                                                Next
                                                                                Exit For
                                                                            End If
                                                                        Next
                                                                    End If
                                                                Next
                                                            Next
                                                        End If

                                                        ' The new TV item becomes the first anchor for All29
                                                        ' later in this pass.
                                                        vTvBroadcastMediaItem = newAngle
                                                        vTvBroadcastExists = True
                                                        lMissingCount = lMissingCount + 1
                                                        ' The refresh and reload keep row indexes current
                                                        ' for the All29 branch.
                                                        myPlayList.MediaItems.Refresh()

                                                        LoadMediaItemsInListView(Me.trvPlayLists.SelectedNode, True)
                                                        Me.rlvwPlaylistItems.Refresh()
                                                        ' The rescan picks up the TV item and its chunks if
                                                        ' they lie after the selected row.
                                                        index = Me.rlvwPlaylistItems.Items.IndexOf(rlv) + 1

                                                        Do While index < Me.rlvwPlaylistItems.Items.Count

                                                            lItem = Me.rlvwPlaylistItems.Items(index).Tag

                                                            If lItem.GetType.ToString = "JalnoTra.Play" Then
                                                                Dim s As JalnoTra.Play
                                                                s = lItem

                                                                If FirstNewAngle.GameKey = s.GameKey And FirstNewAngle.PlayID = s.PlayID Then
                                                                    If s.VideoSource = JalnoTra.VideoSource.Scoreboard Then
                                                                        vCoachScoreboardExists = True
                                                                    ElseIf s.VideoSource = JalnoTra.VideoSource.SideLine Then
                                                                        vCoachSidelineExists = True
                                                                        vCoachSidelineMediaItem = s
                                                                        vCoachSidelineMediaItemIndex = index
                                                                    ElseIf s.VideoSource = JalnoTra.VideoSource.Endzone Then
                                                                        vCoachENDZONEExists = True
                                                                        vCoachENDZONEMediaItem = s
                                                                        vCoachENDZONEMediaItemIndex = index
                                                                    ElseIf s.VideoSource = JalnoTra.VideoSource.Endzone2 Then
                                                                        vCoach2ENDZONEExists = True
                                                                        vCoach2ENDZONEMediaItem = s
                                                                        vCoach2ENDZONEMediaItemIndex = index
                                                                    ElseIf s.VideoSource = JalnoTra.VideoSource.Network Then
                                                                        vTvBroadcastExists = True
                                                                        vTvBroadcastMediaItem = s
                                                                        vTvBroadcastMediaItemIndex = index
                                                                    ElseIf s.VideoSource = JalnoTra.VideoSource.All29 Then
                                                                        vAllTwentynineExists = True
                                                                        vAllTwentynineMediaItem = s
                                                                        vAllTwentynineMediaItemIndex = index
                                                                    End If
                                                                Else
                                                                    Exit Do
                                                                End If
                                                            End If
                                                            index = index + 1

                                                        Loop
                                                        Exit For
                                                    Else
                                                        lNotFoundCount = lNotFoundCount + 1
                                                    End If
                                                End If
                                            Next
                                        End If


                                        ' Camera source "2" becomes the All29 item.
                                        If Not vAllTwentynineExists And chilnode.Attributes("ID").Value = "2" Then
                                            ' Camera source "2" builds the All29 angle and its
                                            ' chunks.
                                            angles.Clear()

                                            For Each c As XmlNode In chilnode.ChildNodes(0).ChildNodes
                                                If c.Attributes("ID").Value = "000" Then
                                                    newAngle = New JalnoTra.Play
                                                    newAngle.League = FirstNewAngle.League
                                                    newAngle.GameKey = FirstNewAngle.GameKey
                                                    newAngle.PlayID = FirstNewAngle.PlayID
                                                    newAngle.Name = FirstNewAngle.Name
                                                    newAngle.Description = FirstNewAngle.Description
                                                    newAngle.Orientation = FirstNewAngle.Orientation
                                                    ' As with TV in v3, the All29 marks come straight
                                                    ' from the timing, with no lead-in.
                                                    newAngle.VideoSource = JalnoTra.VideoSource.All29
                                                    For Each CameraTimings As XmlNode In c.ChildNodes
                                                        If CameraTimings.Attributes("Bitrate").Value = Helpers.UserVideoQualityBitrate(vLocatorCameraSource) Or CameraTimings.Attributes("Bitrate").Value = Helpers.UserVideoQualityBitrateOption2(vLocatorCameraSource) Then
                                                            newAngle.MarkIn = CameraTimings.Attributes("MarkInFrame").Value
                                                            newAngle.MarkOut = CameraTimings.Attributes("MarkOutFrame").Value
                                                            Exit For
                                                        End If
                                                    Next

                                                Else
                                                    If gPreferencesPlaylistsIncludeChunks Then
                                                        Dim newChunksAngle As New JalnoTra.Play
                                                        newChunksAngle.League = FirstNewAngle.League
                                                        newChunksAngle.GameKey = FirstNewAngle.GameKey
                                                        newChunksAngle.PlayID = FirstNewAngle.PlayID
                                                        newChunksAngle.Name = "Chunk " & c.Attributes("ID").Value.ToString
                                                        Helpers.SetVideoClipSource(newChunksAngle, vLocatorCameraSource)
                                                        newChunksAngle.Description = FirstNewAngle.Description

                                                        For Each CameraTimings As XmlNode In c.ChildNodes
                                                            If CameraTimings.Attributes("Bitrate").Value = Helpers.UserVideoQualityBitrate(vLocatorCameraSource) Or CameraTimings.Attributes("Bitrate").Value = Helpers.UserVideoQualityBitrateOption2(vLocatorCameraSource) Then
                                                                newChunksAngle.MarkIn = CameraTimings.Attributes("MarkInFrame").Value
                                                                newChunksAngle.MarkOut = CameraTimings.Attributes("MarkOutFrame").Value
                                                                Exit For
                                                            End If
                                                        Next
                                                        angles.Add(newChunksAngle)
                                                    End If
                                                End If
                                            Next

                                            For Each p As VideoClip In vPlayObj.VideoClips
                                                ' Only the ALL29 name matches, in any casing.
                                                If UCase(p.Source) = "ALL29" Then
                                                    If p.RelativePath <> "" Then
                                                        newAngle.RelativePath = p.RelativePath
                                                        ' All29 goes after the last existing angle in camera
                                                        ' order, starting with TV, and skips that angle's
                                                        ' chunk rows.
                                                        If vTvBroadcastExists Then
                                                            ' The rows after TV are stepped over while they are
                                                            ' chunks.
                                                            index = vTvBroadcastMediaItemIndex + 1
                                                            Do While index < Me.rlvwPlaylistItems.Items.Count
                                                                lItem = Me.rlvwPlaylistItems.Items(index).Tag
                                                                If Strings.Left(lItem.Name, 5) <> "Chunk" Then
                                                                    Exit Do
                                                                End If
                                                                index = index + 1
                                                                ' The stored TV item moves to its last chunk.
                                                                vTvBroadcastMediaItem = lItem
                                                            Loop
                                                            ' All29 lands after TV or its last chunk.
                                                            myPlayList.MediaItems.Insert(newAngle, vTvBroadcastMediaItem, JalnoTra.NewItemLocation.After)
                                                        ElseIf vCoach2ENDZONEExists Then
                                                            ' Without TV, end zone 2 and its chunks serve as the
                                                            ' anchor.
                                                            index = vCoach2ENDZONEMediaItemIndex + 1
                                                            Do While index < Me.rlvwPlaylistItems.Items.Count
                                                                lItem = Me.rlvwPlaylistItems.Items(index).Tag
                                                                If Strings.Left(lItem.Name, 5) <> "Chunk" Then
                                                                    Exit Do
                                                                End If
                                                                index = index + 1
                                                                vCoach2ENDZONEMediaItem = lItem
                                                            Loop
                                                            myPlayList.MediaItems.Insert(newAngle, vCoach2ENDZONEMediaItem, JalnoTra.NewItemLocation.After)
                                                        ElseIf vCoachENDZONEExists Then
                                                            ' Without end zone 2, the end zone and its chunks
                                                            ' serve as the anchor.
                                                            index = vCoachENDZONEMediaItemIndex + 1
                                                            Do While index < Me.rlvwPlaylistItems.Items.Count
                                                                lItem = Me.rlvwPlaylistItems.Items(index).Tag
                                                                If Strings.Left(lItem.Name, 5) <> "Chunk" Then
                                                                    Exit Do
                                                                End If
                                                                index = index + 1
                                                                vCoachENDZONEMediaItem = lItem
                                                            Loop
                                                            myPlayList.MediaItems.Insert(newAngle, vCoachENDZONEMediaItem, JalnoTra.NewItemLocation.After)
                                                        ElseIf vCoachSidelineExists Then
                                                            ' The sideline is the last fallback before
                                                            ' appending.
                                                            index = vCoachSidelineMediaItemIndex + 1
                                                            Do While index < Me.rlvwPlaylistItems.Items.Count
                                                                lItem = Me.rlvwPlaylistItems.Items(index).Tag
                                                                If Strings.Left(lItem.Name, 5) <> "Chunk" Then
                                                                    Exit Do
                                                                End If
                                                                index = index + 1
                                                                vCoachSidelineMediaItem = lItem
                                                            Loop
                                                            myPlayList.MediaItems.Insert(newAngle, vCoachSidelineMediaItem, JalnoTra.NewItemLocation.After)
                                                        Else
                                                            ' With no other angle present, All29 is appended at
                                                            ' the end of the playlist.
                                                            myPlayList.MediaItems.Add(newAngle)
                                                        End If

                                                        For count As Integer = 0 To FirstNewAngle.UserAnnotations.Count - 1
                                                            Dim myAnnotation = FirstNewAngle.UserAnnotations.Item(count)
                                                            Dim newAnnotation As JalnoTra.UserAnnotation
                                                            newAnnotation = New JalnoTra.UserAnnotation(myAnnotation.ID, myAnnotation.AnnotationName, myAnnotation.Value, newAngle.MediaItemID)
                                                            newAngle.UserAnnotations.Add(newAnnotation)
                                                        Next


                                                        ' The All29 chunks follow the main angle in angles
                                                        ' order.
                                                        If angles.Count > 0 And p.collChunks.Count > 0 Then
                                                            ' The first chunk goes right after the new All29
                                                            ' angle.
                                                            lItem = newAngle
                                                            For Each ni In angles
                                                                ' Search for matching chunk
                                                                For Each clipChunk As Chunk In p.collChunks
                                                                    If ni.Name = "Chunk " & clipChunk.ID Then
                                                                        ' get relative path for user video quality
                                                                        For Each mf As Chunk.MediaFile In clipChunk.collMediaFiles
                                                                            If mf.Bitrate = Helpers.UserVideoQualityBitrate(vLocatorCameraSource) Or mf.Bitrate = Helpers.UserVideoQualityBitrateOption2(vLocatorCameraSource) Then
                                                                                ni.RelativePath = mf.RelativePath
                                                                                myPlayList.MediaItems.Insert(ni, lItem, JalnoTra.NewItemLocation.After)
                                                                                lItem = ni
                                                                                For count As Integer = 0 To FirstNewAngle.UserAnnotations.Count - 1
                                                                                    Dim myAnnotation = FirstNewAngle.UserAnnotations.Item(count)
                                                                                    Dim newAnnotation As JalnoTra.UserAnnotation
                                                                                    newAnnotation = New JalnoTra.UserAnnotation(myAnnotation.ID, myAnnotation.AnnotationName, myAnnotation.Value, ni.MediaItemID)
                                                                                    ni.UserAnnotations.Add(newAnnotation)
                                                                                Next
                                                                                Exit For
                                                                            End If
                                                                        Next
                                                                    End If
                                                                Next
                                                            Next
                                                        End If


                                                        ' No reload or rescan follows this insert, so row
                                                        ' indexes stay as they were until the final reload.
                                                        vAllTwentynineMediaItem = newAngle
                                                        ' Setting the flag stops a second All29 item for
                                                        ' this play.
                                                        vAllTwentynineExists = True
                                                        lMissingCount = lMissingCount + 1

                                                        ' Only the first All29 clip with a path is used.
                                                        Exit For
                                                    Else
                                                        ' An empty-path All29 clip counts as not found.
                                                        lNotFoundCount = lNotFoundCount + 1
                                                    End If
                                                End If
                                            Next
                                        End If

                                    Next
                                    End If

                                End If
                            Else
                                ' No XML file was found for the game, so the whole play counts as
                                ' one not-found item.
                                lNotFoundCount = lNotFoundCount + 1
                            End If
                        End If
                        ' Remembers the last processed row so it can be scrolled into view after
                        ' the final reload.
                        vLastPlayListItemIndex = Me.rlvwPlaylistItems.Items.IndexOf(rlv)
                    End If
                End If

            Next

            ' One last rebuild picks up the v2 inserts, which have no reload of their own.
            myPlayList.MediaItems.Refresh()
            ' This final reload also refreshes the rows after the last v3 insert.
            LoadMediaItemsInListView(Me.trvPlayLists.SelectedNode, True)
            ' The stored row index is from before the final reload. The -1 check skips scrolling
            ' when no row was processed.
            If vLastPlayListItemIndex <> -1 AndAlso Me.rlvwPlaylistItems.Items(vLastPlayListItemIndex) IsNot Nothing Then
                ' EnsureVisible scrolls the list view so that the row at the stored index is
                ' shown.
                Me.rlvwPlaylistItems.Items(vLastPlayListItemIndex).EnsureVisible()
            End If

        Catch ex As Exception
            ' Any exception ends the whole run, and items already inserted stay in the playlist.
            ' Finally still runs after this Exit Sub. CancelAdding is False here, so the "Done
            ' adding" summary follows this message with the counts reached so far.
            RadMessageBox.Show("Unable to add missing angles for Playlist items." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
            ' Exit Sub here still runs the Finally block, so the summary and the cursor reset
            ' follow this message.
            Exit Sub
        Finally

            ' This is skipped only when the game lookup returned no plays. Every other exit,
            ' including exceptions, reports the counts.
            If Not CancelAdding Then
                ' The two strings make up the summary text, and the second stays empty when
                ' nothing failed.
                Dim vStringAngles As String = ""
                Dim vStringIssues As String = ""
                ' Only a count of exactly 1 uses the singular, so 0 reads "0 missing angles".
                If lMissingCount = 1 Then
                    ' The singular form is used for exactly one added angle.
                    vStringAngles = "angle"
                Else
                    vStringAngles = "angles"
                End If

                ' lNotFoundCount counts clips without a path and plays without an XML file, so it
                ' can exceed the number of angles actually missing.
                If lNotFoundCount > 0 Then
                    ' The issue line is added only when the not-found count is above zero, and it
                    ' shows that count.
                    vStringIssues = vbCrLf & vbCrLf & "Unable to add " & lNotFoundCount & " missing angles. Check your media paths, this is caused by not being to find the Game XML files and video."
                End If

                ' The summary reports the added count and appends the issue line when there is
                ' one.
                RadMessageBox.Show("Done adding " & lMissingCount & " missing " & vStringAngles & "." & vStringIssues, gAppName, MessageBoxButtons.OK, RadMessageIcon.Info)
            End If

            ' Restoring the cursor here covers every exit, including the Exit Sub calls inside the
            ' Try.
            Me.Cursor = Cursors.Arrow
        End Try


    End Sub

End Class
