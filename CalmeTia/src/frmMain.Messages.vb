' Handles XML command messages sent to the main form by another application and returns a reply
' string for the sender. LoadPlaysMessageReceived parses the message, reads the "value" attribute
' of the root ContentType element, and dispatches on it to create playlists, load plays, play
' playlists or files, run searches or report what is playing. The reply is "OK", a response
' document, or error XML built by CreateErrorXML and pretty-printed by FormatXML. The branches
' share form-level and global state: the play selector control, playback flags, and the playlist
' manager, which InitializePlaylistManager creates on first need. Each message first stops any
' running video search, and unless AppendPlays is true it clears the loaded plays before the
' content is applied.
Imports System.ComponentModel
Imports System.IO
Imports System.Management
Imports System.Xml
Imports SYRITRA.PowerPoint
Imports SYRITRAEncryption
Imports SYRITRAListenToMicrophoneControl
Imports JalnoTra
Imports Telerik.WinControls
Imports Telerik.WinControls.Data
Imports CalmeTia.Common
Imports CalmeTia.Global
Imports CalmeTia.Models
Imports CalmeTia.Models.Enums
Imports CalmeTia.Services
Imports CalmeTia.UserControls

Partial Public Class frmMain
    Inherits Form
    Implements ISubscriber

    ' ReSharper disable FieldCanBeMadeReadOnly.Local
    ' Class level clipboard for play collections

#Region "Public Methods"
    ''' <summary>
    ''' Returns "OK" on success, a "Response Current Video" document for queries, or ImportResults
    ''' error XML. Any exception raised while handling the message, such as a missing attribute or a
    ''' value that cannot be converted, is caught below, sent back as error XML and also shown to
    ''' the local user. The Finally block runs on every exit, including the early Returns, so the
    ''' wait cursor and the processing flag are always reset.
    ''' </summary>
    Friend Function LoadPlaysMessageReceived(ByVal data As String) As String

        ' Stays "OK" unless a branch replaces it with error XML or a response document; it becomes
        ' the reply.
        Dim sResult As String = "OK"
        Dim play As Play
        Dim xmlDoc As New XmlDocument
        ' Defaults to False, so the current plays are cleared unless the message explicitly asks
        ' to append.
        Dim bAppendPlays As Boolean = False
        Dim rVal As String
        Dim leagueNodes As XmlNodeList
        Dim playNodes As XmlNodeList

        Try
            ' The cursor change goes through InvokeFormAction, the same path the Finally block
            ' uses when the caller is not on the UI thread.
            Me.InvokeFormAction(Sub() UseWaitCursor = True)

            ' Stops a video search that is already running before new content is loaded.
            Call AbortFindVideo()

            xmlDoc.LoadXml(data)

            ' The path is evaluated from the document node, so the root element must be named
            ' ContentType. Any other root gives Nothing here, and the next line that reads its
            ' attributes throws, which is returned as error XML.
            Dim nodeContentType As XmlNode = xmlDoc.SelectSingleNode("ContentType")
            UpdateAnglesFromXML(nodeContentType)

            ' A "Query Current Video" request only reads playback state, so it skips both the
            ' shortcut below and the clearing step.
            If nodeContentType.Attributes("value").Value <> "Query Current Video" Then
                'We now want to play the first play specifed in the Telestration XML               
                If nodeContentType.Attributes("value").Value = "GSIS Plays" Then
                    leagueNodes = nodeContentType.SelectNodes("League")

                    ' The shortcut applies only when there is exactly one league holding exactly
                    ' one play.
                    If leagueNodes.Count = 1 Then
                        Dim league As XmlNode = leagueNodes(0)
                        playNodes = league.SelectNodes("Plays/Play")

                        If playNodes.Count = 1 Then
                            Dim playNode As XmlNode = playNodes(0)
                            Dim currentPlay As New Play
                            currentPlay.League = league.Attributes("value").Value
                            currentPlay.Gamekey = playNode.Attributes("Gamekey").Value

                            If playNode.Attributes("PlayId") IsNot Nothing Then
                                currentPlay.PlayId = playNode.Attributes("PlayId").Value
                                ' Only the Gamekey is compared with the currently selected play;
                                ' the PlayId is set but not compared. When video can be attached
                                ' for the current play, the method returns "OK" at once, so
                                ' nothing is cleared and the GSIS branch further down never runs.
                                If ucPlaySelector._currentPlay IsNot Nothing AndAlso ucPlaySelector._currentPlay.Gamekey = currentPlay.Gamekey Then
                                    'We have the current Play, get the current media information
                                    Dim bVideoAttached As Boolean
                                    Me.InvokeFormAction(Sub() bVideoAttached = ucPlaySelector.FindVideoForCurrentPlay())

                                    If bVideoAttached Then
                                        rVal = sResult

                                        Return rVal
                                    End If
                                End If
                            End If
                        End If
                    End If

                End If

                Dim nodeAppendPlays As XmlNode = nodeContentType.SelectSingleNode("AppendPlays")
                If nodeAppendPlays IsNot Nothing Then
                    ' The attribute text is converted implicitly to Boolean, so "True" or "False"
                    ' work and other text throws, which ends in the outer error handler.
                    bAppendPlays = nodeAppendPlays.Attributes("value").Value
                End If

                ' Resets the grid, the media player, the search results, the loaded-XML globals
                ' and the playback mode flags, so the new content does not mix with what was shown
                ' before.
                If Not bAppendPlays Then
                    'Clear the VideoClipManager/GVPlayback grid
                    ucPlaySelector.ClearPlays()
                    ucPlaySelector.MediaPlayer.ClearMedia()

                    beganSearch = False
                    playsHashTable.Clear()

                    'THe search results list                    
                    gLocatorGames.Clear()

                    gLoadedXML = Nothing
                    gLoadedXMLFileName = ""
                    gLoadedXMLFilePath = ""
                    filePath = ""
                    playingVendorDisk = False
                    playingFile = False     'Clear out the Playing Media File flag.
                    playingMXFFile = False
                    gLoopPlayback = False
                End If

            End If

            ' CreatePlaylist builds a new playlist from the plays in the message. Every other
            ' content type is handled in the Else part.
            If nodeContentType.Attributes("value").Value = "CreatePlaylist" Then
                Dim leagues As XmlNodeList = nodeContentType.SelectNodes("League")
                Dim playlistNameNode As XmlNode = nodeContentType.SelectSingleNode("PlaylistName")
                Dim parentIdNode As XmlNode = nodeContentType.SelectSingleNode("ParentId")
                Dim parentPlaylist As MediaPlayList
                Dim fullScreenNode As XmlNode

                ' A playlist name is required; without it the reply is error XML and nothing is
                ' created.
                If playlistNameNode Is Nothing Then
                    rVal = CreateErrorXML("'PlaylistName' tag not found.")
                    Return rVal
                End If

                'If playlist manager has not been initialized yet
                If gMPLManager Is Nothing Then
                    ' When the "GamevideoUser" connection is not configured, this shows a message
                    ' and returns, leaving the manager as Nothing. The lookup below then throws,
                    ' and the reply is the "Invalid parent playlist ID." error.
                    InitializePlaylistManager()
                End If

                Try
                    Dim parentId As Integer

                    ' A missing ParentId element or value attribute gives 0, and 0 selects the "My
                    ' Playlists" folder as the parent.
                    If parentIdNode Is Nothing OrElse parentIdNode.Attributes("value") Is Nothing Then
                        parentId = 0
                    Else
                        parentId = Convert.ToInt32(parentIdNode.Attributes("value").Value)

                    End If

                    'If a parentID has been specified, use that ID to find the playlist, else find "My Playlists" playlist
                    If parentId > 0 Then
                        ' A positive id is looked up directly. Negative ids fall to the else path,
                        ' the same as 0.
                        parentPlaylist = gMPLManager.GetMediaPlaylist(parentId)

                    Else
                        Dim rootPlaylist As MediaPlayList = gMPLManager.GetMediaPlaylist(gMPLManager.CurrentUser.RootMediaItemID)

                        'Find the My Playlists playlist
                        For Each mItem As MediaItem In rootPlaylist.MediaItems
                            ' Exact, case-sensitive name match among the root's direct children;
                            ' the first match wins.
                            If mItem.Name = "My Playlists" Then
                                parentPlaylist = mItem
                                Exit For
                            End If
                        Next
                        If parentPlaylist Is Nothing Then
                            rVal = CreateErrorXML("Could not locate 'My Playlists'")
                            Return rVal
                        End If
                    End If


                Catch ex As Exception
                    ' Every exception inside this Try gives the same message, whether it came from
                    ' Convert.ToInt32 on non-numeric text or from the playlist lookup.
                    rVal = CreateErrorXML("Invalid parent playlist ID.")
                    Return rVal
                End Try

                For Each league As XmlNode In leagues
                    playNodes = league.SelectNodes("Plays/Play")
                    Dim videoPlays As New PlayCollection

                    'First enumerate the individual plays and validate them
                    For Each playNode As XmlNode In playNodes
                        ' Each play node must carry Gamekey and PlayId attributes. A missing one
                        ' throws, and the reply is error XML.
                        Dim lg = league.Attributes("value").Value
                        Dim gk = playNode.Attributes("Gamekey").Value
                        Dim pid = playNode.Attributes("PlayId").Value

                        ' When the lookup finds plays, the first one is used. When it finds
                        ' nothing, a bare play holding only the three ids and an empty clip list
                        ' is added, so the requested entry is still passed to the playlist.
                        Dim foundPlays = PlayCollection.GetPlays(lg, gk, pid)

                        'A play has been located
                        If foundPlays IsNot Nothing AndAlso foundPlays.FirstOrDefault IsNot Nothing _
                            Then
                            videoPlays.Add(foundPlays.FirstOrDefault)

                        Else
                            'No play was found for that id, just add the league, gamekey and play id
                            videoPlays.Add(New Play With {
                                                               .League = lg,
                                                               .Gamekey = gk,
                                                               .PlayId = pid,
                                                               .VideoClips = New VideoClips})

                        End If
                    Next

                    StatusBarUpdatePlay("Importing playlist from XML...")
                    ' Video is looked up for every collected play before they are submitted, so
                    ' found and placeholder plays both go through the same submission.
                    videoPlays.LoadVideoForPlays(findVideo)

                    ' SubmitPlaysToPlaylist receives sResult and reports its failure text through
                    ' it. That text is then wrapped as error XML, one Result per ';'-separated
                    ' part.
                    If Not videoPlays.SubmitPlaysToPlaylist(playlistNameNode.Attributes("value").Value, parentPlaylist,
                                                            sResult) Then _
                        sResult = CreateErrorXML(sResult)

                    'Load the video clips from the actual playlist
                    LoadPlaysFromCollection(videoPlays.Where(Function(x) x.IsValid).ToList)
                Next

                ' VideoFull is called only when the requested FullScreen value differs from the
                ' current state. The True case reads MediaPlayer.FullScreen, and the False case
                ' reads CalroMex.FullScreen.
                fullScreenNode = nodeContentType.SelectSingleNode("FullScreen")
                If fullScreenNode IsNot Nothing Then

                    ' CBool accepts "True", "False" or numeric text; any other value throws.
                    If CBool(fullScreenNode.Attributes("value").Value) Then
                        If Not ucPlaySelector.MediaPlayer.FullScreen Then
                            ucPlaySelector.VideoFull()
                        End If
                    Else
                        If ucPlaySelector.CalroMex.FullScreen Then
                            ucPlaySelector.VideoFull()
                        End If

                    End If
                End If


            Else
                ' GSIS Plays loads plays for each League node into the grid and starts finding
                ' their video.
                If nodeContentType.Attributes("value").Value = "GSIS Plays" Then

                    leagueNodes = nodeContentType.SelectNodes("League")

                    For Each league As XmlNode In leagueNodes
                        Dim gsisPlays As SynchronizedCollection(Of Play)

                        playNodes = league.SelectNodes("Plays/Play")

                        If playNodes.Count = 1 Then
                            Dim playNode As XmlNode = playNodes(0)
                            Dim currentPlay As New Play
                            currentPlay.League = league.Attributes("value").Value
                            currentPlay.Gamekey = playNode.Attributes("Gamekey").Value

                            If playNode.Attributes("PlayId") Is Nothing Then
                                ' Passes -1 as the play id. If any plays come back they replace
                                ' what the interface shows, and the method returns "OK" whether or
                                ' not plays were found, so any later League nodes are not
                                ' processed.
                                Dim plays = PlayCollection.GetPlays(currentPlay.League, currentPlay.Gamekey, -1)

                                If plays IsNot Nothing AndAlso plays.Count > 0 Then
                                    ClearInterfaceAndLoad(plays)
                                End If

                                rVal = sResult
                                Return rVal

                            Else
                                currentPlay.PlayId = playNode.Attributes("PlayId").Value
                                ' Same current-play shortcut as above: when the Gamekey matches
                                ' and video attaches, the method returns "OK" before any later
                                ' League nodes are handled.
                                If ucPlaySelector._currentPlay IsNot Nothing AndAlso ucPlaySelector._currentPlay.Gamekey = currentPlay.Gamekey Then
                                    'We have the current Play, get the current media information
                                    Dim bVideoAttached As Boolean
                                    Me.InvokeFormAction(Sub() bVideoAttached = ucPlaySelector.FindVideoForCurrentPlay())

                                    If bVideoAttached Then
                                        rVal = sResult

                                        Return rVal
                                    End If
                                End If

                            End If
                        End If

                        gsisPlays = New SynchronizedCollection(Of Play)

                        For Each playNode As XmlNode In playNodes

                            play = New Play
                            play.League = league.Attributes("value").Value
                            ' The text "null" or an empty attribute becomes -1; any other text is
                            ' passed through to the property. For example, Gamekey="null" stores
                            ' -1, while Gamekey="57" stores 57. Both attributes must exist, so a
                            ' node without PlayId throws here.
                            play.Gamekey = IIf(playNode.Attributes("Gamekey").Value = "null" Or playNode.Attributes("Gamekey").Value = "", -1, playNode.Attributes("Gamekey").Value)
                            play.PlayId = IIf(playNode.Attributes("PlayId").Value = "null" Or playNode.Attributes("PlayId").Value = "", -1, playNode.Attributes("PlayId").Value)

                            play.PlayDescription = ""

                            Dim gsisPlayGamekey As String = play.Gamekey

                            ' A comment is copied only when it has text. It is later passed to the
                            ' video search for the first play.
                            If playNode.Attributes("Comment") IsNot Nothing AndAlso
                                Not String.IsNullOrEmpty(playNode.Attributes("Comment").Value) Then
                                play.Comment = playNode.Attributes("Comment").Value
                            End If

                            Dim vclips As New VideoClips
                            ' Each play starts with an empty clip list, which the video search
                            ' fills in later.
                            play.VideoClips = vclips
                            gsisPlays.Add(play)
                        Next

                        If gsisPlays.Count > 0 Then
                            ' Sets the gsisData flags before the description lookup runs.
                            gsisData.bGetPlayDescription = True
                            gsisData.mError = False

                            ' Runs the description lookup on a pool thread but blocks with Wait
                            ' until it finishes, so every play has its description before the
                            ' video search starts.
                            Task.Run(Sub() GetPlayDescription(gsisPlays)).Wait()
                        End If

                        If gsisPlays.Count > 0 Then
                            findVideo.findVideoForSearch = True
                            ' Video for the first play is found synchronously, so it is ready
                            ' before the grid is updated.
                            findVideo.FindVideoForPlay(gsisPlays(0), gsisPlays(0).Comment)

                            'Need to go this route since GSISPlays as a collection setter
                            If gsisPlays.Count > 1 Then
                                ' The remaining plays are processed on a background task that is
                                ' not awaited, so this method can return before their video is
                                ' found.
                                Task.Run(Sub() AddOrUpdateVideo(gsisPlays))
                            End If
                        End If

                        'invokes UI code that doesn't need to be blocked.
                        Me.InvokeFormAction(Sub() UpdateGridAndSetCurrentPlay(gsisPlays))

                    Next

                    ' Applied once after all leagues, using the same switch-only-on-mismatch rule
                    ' as in CreatePlaylist.
                    Dim fullScreenNode As XmlNode = nodeContentType.SelectSingleNode("FullScreen")

                    If fullScreenNode IsNot Nothing Then

                        If CBool(fullScreenNode.Attributes("value").Value) Then
                            If Not ucPlaySelector.MediaPlayer.FullScreen Then

                                ucPlaySelector.VideoFull()
                            End If
                        Else
                            If ucPlaySelector.CalroMex.FullScreen Then
                                ucPlaySelector.VideoFull()
                            End If

                        End If
                    End If


                ElseIf nodeContentType.Attributes("value").Value = "Playlist" Then
                    Dim mediaItemID As XmlNode = nodeContentType.SelectSingleNode("MediaItemID")
                    Dim action As XmlNode = nodeContentType.SelectSingleNode("Action")
                    Dim nodeLoop As XmlNode = nodeContentType.SelectSingleNode("Loop")
                    Dim fullScreen As XmlNode = nodeContentType.SelectSingleNode("FullScreen")
                    Dim minimize As XmlNode = nodeContentType.SelectSingleNode("Minimize")

                    ' A missing MediaItemID leaves -1. A present value is converted implicitly to
                    ' Integer, so non-numeric text throws.
                    Dim intMediaItemID As Integer = -1
                    If mediaItemID IsNot Nothing Then
                        intMediaItemID = mediaItemID.Attributes("value").Value
                    End If

                    Dim strAction As String = ""
                    If action IsNot Nothing Then
                        strAction = action.Attributes("value").Value
                    End If

                    ' Only a "Play" action is acted on here: it records the playlist id in
                    ' gLastLoadedPlaylist. Any other action leaves the stored id unchanged.
                    If strAction = "Play" Then
                        gLastLoadedPlaylist = intMediaItemID
                    End If


                ElseIf nodeContentType.Attributes("value").Value = "XMLPlaylist" Then
                    ' Holds syncKey while the in-memory playlist is built and handed to the
                    ' player, so this work is serialized with any other code that locks the same
                    ' object.
                    SyncLock (syncKey)
                        Dim xmlPlaylist As MediaPlayListMemory
                        Dim nodeLoop As XmlNode = nodeContentType.SelectSingleNode("Loop")
                        Dim nodeFullScreen As XmlNode = nodeContentType.SelectSingleNode("FullScreen")
                        Dim nodeMinimize As XmlNode = nodeContentType.SelectSingleNode("Minimize")

                        xmlPlaylist = New MediaPlayListMemory
                        Dim xmlPlaylistDoc = New XmlDocument
                        ' The MediaPlayList subtree is copied into a document of its own so that
                        ' CreateFromXMLString receives only that element. If the element is
                        ' missing, ImportNode throws and the reply is error XML.
                        Dim playListNode = xmlDoc.SelectSingleNode("ContentType/MediaPlayList")
                        Dim playListNodeImported As Object = xmlPlaylistDoc.ImportNode(playListNode, True)
                        xmlPlaylistDoc.AppendChild(playListNodeImported)
                        xmlPlaylist.CreateFromXMLString(xmlPlaylistDoc.InnerXml)

                        If nodeFullScreen IsNot Nothing Then

                            If CBool(nodeFullScreen.Attributes("value").Value) Then
                                If Not ucPlaySelector.MediaPlayer.FullScreen Then

                                    ucPlaySelector.VideoFull()
                                End If
                            Else
                                If ucPlaySelector.MediaPlayer.FullScreen Then

                                    ucPlaySelector.VideoFull()
                                End If

                            End If
                        End If

                        If ucPlaySelector.InvokeRequired Then
                            ' Marshals to the UI thread when needed. Passing "Not bAppendPlays"
                            ' makes the player replace its queue unless the message asked to
                            ' append.
                            Invoke(Sub() ucPlaySelector.PlayMemoryPlaylist(xmlPlaylist, Not bAppendPlays, True))
                        Else
                            ucPlaySelector.PlayMemoryPlaylist(xmlPlaylist, Not bAppendPlays, True)
                        End If


                        If nodeMinimize IsNot Nothing Then
                            If CBool(nodeMinimize.Attributes("value").Value) Then
                                WindowState = FormWindowState.Minimized
                            End If
                        End If

                        If nodeLoop IsNot Nothing Then
                            If CBool(nodeLoop.Attributes("value").Value) Then
                                ' Loop can only switch looping on here; it is switched off in the
                                ' clearing step when AppendPlays is not true.
                                gLoopPlayback = True
                            End If

                        End If
                    End SyncLock

                ElseIf nodeContentType.Attributes("value").Value = "Search" Then

                    ' Search parameters are read from the message before the search runs, and
                    ' PerformSearch also receives the whole document.
                    LoadSearchParameters(xmlDoc)
                    PerformSearch(True, xmlDoc)

                    Dim fullScreen As XmlNode = nodeContentType.SelectSingleNode("FullScreen")
                    If fullScreen IsNot Nothing Then

                        If CBool(fullScreen.Attributes("value").Value) Then
                            If Not ucPlaySelector.MediaPlayer.FullScreen Then

                                ucPlaySelector.VideoFull()
                            End If
                        Else
                            If ucPlaySelector.MediaPlayer.FullScreen Then
                                ucPlaySelector.VideoFull()
                            End If
                        End If
                    End If

                    Dim minimize As XmlNode = nodeContentType.SelectSingleNode("Minimize")
                    If minimize IsNot Nothing Then
                        If CBool(minimize.Attributes("value").Value) Then
                            WindowState = FormWindowState.Minimized
                        End If
                    End If

                ElseIf nodeContentType.Attributes("value").Value = "VideoFile" Then
                    Dim filePathNode As XmlNode = nodeContentType.SelectSingleNode("FilePath")
                    Dim markInNode As XmlNode = nodeContentType.SelectSingleNode("MarkIn")
                    Dim markOutNode As XmlNode = nodeContentType.SelectSingleNode("MarkOut")
                    Dim showFilePathNode As XmlNode = nodeContentType.SelectSingleNode("ShowFilePath")
                    Dim nodeLoop As XmlNode = nodeContentType.SelectSingleNode("Loop")
                    Dim fullScreen As XmlNode = nodeContentType.SelectSingleNode("FullScreen")
                    Dim minimize As XmlNode = nodeContentType.SelectSingleNode("Minimize")

                    Dim fromBeginning As Boolean = False
                    Dim strFilePath As String = ""
                    If filePathNode IsNot Nothing Then
                        strFilePath = filePathNode.Attributes("value").Value
                    End If

                    ' With no MarkIn element, the mark-in stays 0 and playback is flagged to start
                    ' from the beginning. A non-numeric MarkIn also leaves 0 but does not set that
                    ' flag by itself.
                    Dim intMarkIn As Integer = 0
                    If markInNode IsNot Nothing Then
                        If IsNumeric(markInNode.Attributes("value").Value) Then
                            intMarkIn = markInNode.Attributes("value").Value
                        End If

                    Else
                        fromBeginning = True
                    End If

                    ' -1 means no mark-out was given or it was not numeric. For example, MarkIn
                    ' "120" with no MarkOut gives 120 and -1, with fromBeginning left False.
                    Dim intMarkOut As Integer = -1
                    If markOutNode IsNot Nothing Then
                        If IsNumeric(markOutNode.Attributes("value").Value) Then
                            intMarkOut = markOutNode.Attributes("value").Value
                        End If
                    End If

                    ' Explicit zero marks on both sides also count as playing from the beginning.
                    If intMarkIn = 0 And intMarkOut = 0 Then
                        fromBeginning = True
                    End If

                    Dim bShowFilePath As Boolean = False
                    If showFilePathNode IsNot Nothing Then
                        ' Converted implicitly from the attribute text, so only Boolean-compatible
                        ' text works here.
                        bShowFilePath = showFilePathNode.Attributes("value").Value
                    End If

                    If nodeLoop IsNot Nothing Then
                        If CBool(nodeLoop.Attributes("value").Value) Then
                            gLoopPlayback = True
                        End If
                    End If

                    If fullScreen IsNot Nothing Then

                        If CBool(fullScreen.Attributes("value").Value) Then
                            If Not ucPlaySelector.MediaPlayer.FullScreen Then

                                ucPlaySelector.VideoFull()
                            End If
                        Else
                            If ucPlaySelector.MediaPlayer.FullScreen Then

                                ucPlaySelector.VideoFull()
                            End If

                        End If
                    End If

                    If minimize IsNot Nothing Then
                        If CBool(minimize.Attributes("value").Value) Then
                            WindowState = FormWindowState.Minimized
                        End If
                    End If

                    ' The file is opened only after looping, full-screen and minimize have been
                    ' applied.
                    PlayVideoFile(strFilePath, bShowFilePath, intMarkIn, intMarkOut, fromBeginning)


                ElseIf nodeContentType.Attributes("value").Value = "Query Current Video" Then
                    ' Builds a reply document whose root is ContentType with value "Response
                    ' Current Video". It is returned as raw InnerXml, not passed through
                    ' FormatXML.
                    Dim outputDocument As XmlDocument = New XmlDocument
                    Dim outputXMLDeclaration As XmlNode = outputDocument.CreateNode(XmlNodeType.XmlDeclaration, "", "")
                    outputDocument.AppendChild(outputXMLDeclaration)

                    Dim rootNode As XmlElement = outputDocument.CreateElement("", "ContentType", "")
                    rootNode.SetAttribute("value", "Response Current Video")
                    outputDocument.AppendChild(rootNode)


                    If ucPlaySelector.SelectedPlays.Count > 0 Then
                        play = ucPlaySelector.SelectedPlays(0)

                        ' The clip is taken at currentVideoClipIndex in the first selected play,
                        ' so that index must be within that play's clip list.
                        Dim vidClip As VideoClip = play.VideoClips(ucPlaySelector.currentVideoClipIndex)

                        Dim nodeID As XmlElement = outputDocument.CreateElement("", "ID", "")
                        nodeID.SetAttribute("value", vidClip.ID)
                        rootNode.AppendChild(nodeID)

                        ' League, Play and Source are added only when the play has a league and a
                        ' Gamekey other than -1.
                        If play.League <> "" And Not play.Gamekey = -1 Then
                            Dim nodeLeague As XmlElement = outputDocument.CreateElement("", "League", "")
                            nodeLeague.SetAttribute("value", play.League)
                            rootNode.AppendChild(nodeLeague)

                            Dim nodePlay As XmlElement = outputDocument.CreateElement("", "Play", "")
                            nodePlay.SetAttribute("Gamekey", play.Gamekey)
                            nodePlay.SetAttribute("PlayId", play.PlayId)
                            rootNode.AppendChild(nodePlay)

                            Dim nodeSource As XmlElement = outputDocument.CreateElement("", "Source", "")
                            nodeSource.SetAttribute("value", vidClip.Source)

                            rootNode.AppendChild(nodeSource)

                        End If

                    Else   'Just send the current media that is playing

                        ' With no selected play and no current media, the reply holds only an
                        ' Error node and the playback details below are skipped.
                        If ucPlaySelector.MediaPlayer.CurrentMedia = "" Then
                            Dim nodeError As XmlElement = outputDocument.CreateElement("", "Error", "")
                            nodeError.SetAttribute("value", "No video loaded")
                            rootNode.AppendChild(nodeError)

                            'Return the xml document to the calling machine
                            sResult = outputDocument.InnerXml.ToString
                            rVal = sResult
                            Return rVal
                        End If

                    End If

                    'We know get the media file information that is playing
                    Dim nodeFilePath As XmlElement = outputDocument.CreateElement("", "FilePath", "")
                    nodeFilePath.SetAttribute("value", ucPlaySelector.MediaPlayer.CurrentMedia)
                    rootNode.AppendChild(nodeFilePath)

                    Dim nodeFrame As XmlElement = outputDocument.CreateElement("", "Frame", "")
                    ' The Frame element takes the media player's Position value.
                    nodeFrame.SetAttribute("value", ucPlaySelector.MediaPlayer.Position)
                    rootNode.AppendChild(nodeFrame)

                    Dim nodeDuration As XmlElement = outputDocument.CreateElement("", "Duration", "")
                    nodeDuration.SetAttribute("value", ucPlaySelector.MediaPlayer.Duration)
                    rootNode.AppendChild(nodeDuration)

                    Dim nodeVideoType As XmlElement = outputDocument.CreateElement("", "VideoType", "")
                    nodeVideoType.SetAttribute("value", ucPlaySelector.MediaPlayer.CurrentVideoType.ToString())
                    rootNode.AppendChild(nodeVideoType)

                    Dim nodeNativeSize As XmlElement = outputDocument.CreateElement("", "NativeSize", "")
                    ' Written as height first, then width, for example "1080 x 1920".
                    nodeNativeSize.SetAttribute("value", ucPlaySelector.MediaPlayer.VideoNativeHeight & " x " & ucPlaySelector.MediaPlayer.VideoNativeWidth)
                    rootNode.AppendChild(nodeNativeSize)

                    Dim nodeFrameRate As XmlElement = outputDocument.CreateElement("", "FrameRate", "")
                    ' The "0.##" format keeps up to two decimals, so 29.97 gives "29.97" and 30
                    ' gives "30".
                    nodeFrameRate.SetAttribute("value", ucPlaySelector.MediaPlayer.FrameRate.ToString("0.##"))
                    rootNode.AppendChild(nodeFrameRate)

                    Dim nodeTimeCode As XmlElement = outputDocument.CreateElement("", "TimeCode", "")
                    Dim timeCodeDisplay As String = ""

                    Try
                        Dim frameInfo As CalroMex.VideoFrameInformation = ucPlaySelector.MediaPlayer.CurrentVideoFrameInformation
                        ' A timecode is reported only when the frame type is not the IFRAME index
                        ' type, the timecode is not all zeros, and hours, minutes and seconds are
                        ' not all 255. In every other case the value is left blank.
                        If frameInfo.frame_type <> CalroMex.VideoFrameType.NRT_VIDEO_FRAME_TYPE_INDEX_IFRAME And
                            Not (frameInfo.timecode.hours = 0 And frameInfo.timecode.minutes = 0 And frameInfo.timecode.seconds = 0 And frameInfo.timecode.frames = 0) And
                            Not (frameInfo.timecode.hours = 255 And frameInfo.timecode.minutes = 255 And frameInfo.timecode.seconds = 255) Then
                            timeCodeDisplay = frameInfo.timecode.ToDisplayString()
                        End If

                    Catch ex As Exception

                    End Try
                    ' If reading the frame information throws, the exception is ignored and
                    ' TimeCode is written with no text.
                    nodeTimeCode.SetAttribute("value", timeCodeDisplay)
                    rootNode.AppendChild(nodeTimeCode)

                    sResult = outputDocument.InnerXml.ToString


                ElseIf nodeContentType.Attributes("value").Value = "LaunchParameter" Then
                    Dim nodeParam As XmlNode = nodeContentType.SelectSingleNode("Param")

                    ' The form is shown before the Param value is handed to LoadVisionPlaylist. A
                    ' missing Param element throws here.
                    Me.Show()
                    LoadVisionPlaylist(nodeParam.Attributes("value").Value)

                End If
            End If

            rVal = sResult
        Catch ex As Exception
            ' The caller receives the exception message as error XML.
            rVal = CreateErrorXML(ex.Message)
            ' The error is shown locally as well as returned to the sender.
            RadMessageBox.Show("Received message from another application but encountered an error." & vbCrLf & vbCrLf & ex.Message,
                               gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        Finally
            ' Sets the cursor directly on the UI thread, or marshals through InvokeFormAction when
            ' called from another thread.
            If Not InvokeRequired Then _
                UseWaitCursor = False Else _
                Me.InvokeFormAction(Sub() UseWaitCursor = False)

            ' Cleared on every exit, whether the message succeeded, failed or returned early.
            gProcessingMessageReceived = False
        End Try

        Return rVal
    End Function

    ''' <summary>
    ''' Sets the abort flag only while a search is working, then pumps pending window messages. Any
    ''' exception is ignored so the message can still be processed.
    ''' </summary>
    Private Sub AbortFindVideo()
        Try
            'If this instance has just opened and it is currently searching for video, stop it!
            If findVideo.working Then
                findVideo.abortFindVideo = True
            End If

            System.Windows.Forms.Application.DoEvents()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the Angles child of the ContentType node when that node is not Nothing.
    ''' </summary>
    Private Sub UpdateAnglesFromXML(ByVal nodeContentType As XmlNode)

        Dim NodeAngles As XmlNode

        If nodeContentType IsNot Nothing Then
            NodeAngles = nodeContentType.SelectSingleNode("Angles")
        End If

    End Sub

    ''' <summary>
    ''' Builds an ImportResults document with one Result element per ';'-separated part of the text.
    ''' For example, "Bad id;Missing name" gives two Result elements whose value attributes are "Bad
    ''' id" and "Missing name". The document is returned as indented text.
    ''' </summary>
    Public Function CreateErrorXML(ByVal errorText As String) As String
        Dim declarationNode As XmlNode
        Dim errorDoc As New XmlDocument
        declarationNode = errorDoc.CreateNode(XmlNodeType.XmlDeclaration, "", "")
        errorDoc.AppendChild(declarationNode)

        Dim resultsNode As XmlElement = errorDoc.CreateElement("", "ImportResults", "")
        Dim errorLines As String() = errorText.Split(";"c)

        For Each errorLine As String In errorLines
            Dim resultNode As XmlElement = CType(errorDoc.CreateNode(XmlNodeType.Element, "Result", ""), XmlElement)
            resultNode.SetAttribute("value", errorLine)
            resultsNode.AppendChild(resultNode)
        Next

        errorDoc.AppendChild(resultsNode)

        Return FormatXML(errorDoc.InnerXml.ToString())
    End Function

    ''' <summary>
    ''' Re-parses the XML and saves it through an XmlTextWriter set to indented output with
    ''' four-space indentation, then returns what was written to the StringWriter.
    ''' </summary>
    Private Function FormatXML(ByVal XMLString As String) As String
        Dim output As New StringWriter
        Dim writer As New XmlTextWriter(output)
        writer.Formatting = System.Xml.Formatting.Indented
        writer.Indentation = 4

        Dim formattedDoc As New XmlDocument
        formattedDoc.LoadXml(XMLString)
        formattedDoc.Save(writer)

        Return output.ToString()
    End Function

    ''' <summary>
    ''' Creates the playlist manager from the "GamevideoUser" connection string and loads it for the
    ''' current Windows account. If that connection is missing, it shows a message and returns with
    ''' gMPLManager unchanged, so callers must expect it may still be Nothing.
    ''' </summary>
    Friend Sub InitializePlaylistManager()
        If Not gSqlConnsAppConfig.ContainsKey("GamevideoUser") Then
            RadMessageBox.Show("Connection to 'GamevideoUser' database not found. Please select 'File->Configure DB Connections', setup the 'GamevideoUser' connection and then try again.",
                               gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
            Return
        End If

        gMPLManager = New MediaPlayListManager
        gMPLManager.ConnectionString = CStr(gSqlConnsAppConfig("GamevideoUser"))
        ' The name passed is the Windows identity name of the account running the process.
        gMPLManager.Load(System.Security.Principal.WindowsIdentity.GetCurrent().Name)

        Dim playlist As MediaPlayList
        Dim playlistNode As TreeNode

        For Each playlist In gMPLManager.Root.MediaItems
            playlistNode = New TreeNode
            playlistNode.Text = playlist.Name
            playlistNode.Tag = playlist
            playlistNode.ToolTipText = playlist.Description
            ' Items that have children get one blank child node.
            If playlist.HasChildren Then
                playlistNode.Nodes.Add("")
            End If
        Next

        ' Exceptions from this block, including those from ResetAnnotations, are ignored so
        ' initialization still completes.
        Try
            Dim commentColumn As New ColumnHeader
            commentColumn.Name = "colComment"
            commentColumn.Text = "Comment"
            commentColumn.Width = 120
            frmPlaylistAttributes.ResetAnnotations()
        Catch ex As Exception
        End Try

        ' Reached only after a successful load; it marks the playlists as unmodified.
        gPlaylistsDirty = False
    End Sub

#End Region

End Class
