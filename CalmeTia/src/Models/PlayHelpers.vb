Imports System.Collections.ObjectModel
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Xml
Imports CalmeTia.GameHelpers
Imports CalmeTia.Globals
Imports CalmeTia.HelperClass
Imports CalmeTia.Plays

Namespace Models
''' <summary>
''' Builds Play lists from game XML files or a DVR recording, and filters them for display.
''' </summary>
Public Class PlayHelpers


    ''' <summary>
    ''' Loads all plays for a game from the existing XML file for the game.
    ''' Combines the v2 and v3 methods
    ''' </summary>
    ''' <param name="gameFileName"></param>
    Friend Shared Function LoadPlaysFromGameFile(gameFileName As String, game As Models.Game) As List(Of Play)
        Dim xmlVersion = eXMLVersion.V2
        Dim xmlDoc As New XmlDocument

        'Check if gameFileName begins with CloudDownloadPath\
        'set isCloudPath to true if it does.
        Dim isCloudPath As Boolean = False

        ' This is a case-sensitive prefix test on the file's folder.
        isCloudPath = System.IO.Path.GetDirectoryName(gameFileName).StartsWith(gCloudVideoDownloadPath)

        ' FileShare.ReadWrite lets the file be read while another process still has it open for
        ' writing.
        Using fS As System.IO.FileStream = New System.IO.FileStream(gameFileName, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)
            xmlDoc.Load(fS)
            fS.Close()
        End Using
        ' The format is chosen from the file name, not from the document content.
        xmlVersion = GameHelpers.GetXmlVersionFromFileName(gameFileName)
        Return LoadPlaysFromXml(xmlDoc, xmlVersion, game, isCloudPath)
    End Function

    ''' <summary>
    ''' Loads all plays for a game from an XML document
    ''' Combines the v2 and v3 methods
    ''' </summary>
    ''' <param name="xmlDoc">XmlDocument</param>
    ''' <param name="xmlVersion">1, 2, or 3 based on naming convention</param>
    ''' <param name="game"></param>
    ''' <param name="isCloudPath"></param>
    ''' <returns></returns>
    Friend Shared Function LoadPlaysFromXml(xmlDoc As XmlDocument, xmlVersion As eXMLVersion, game As Game, isCloudPath As Boolean) As List(Of Play)

        Dim plays As New List(Of Play)

        ' Any version other than V2 is parsed as v3.
        If (xmlVersion = eXMLVersion.V2) Then
            ParseV2Xml(xmlDoc, plays, game)
        Else
            ParseV3Xml(xmlDoc, plays, game, isCloudPath)
        End If

        Return plays
    End Function

    ''' <summary>
    ''' Loads a temporary list of Plays for a DVR recording that doesn't yet exist.
    ''' We load the temp list so we can calculate the MarkIn and MarkOut before loading the DB.
    ''' Plays are loaded from the XML file here, and the MarkIn and MarkOut are set up for each Play.
    ''' </summary>
    ''' <param name="keyFrameOffsetPTS"></param>
    ''' <param name="keyFrameNumbersEncoded"></param>
    ''' <param name="keyFrameNumbersDisplay"></param>
    Friend Shared Function LoadDVRPlays(selectedRecording As RecordingsClass.Recording, keyFrameOffsetPTS As Array, keyFrameNumbersEncoded As Array, keyFrameNumbersDisplay As Array) As List(Of Play)
        ' A play's MarkOut is only known once the next play's MarkIn is found. So plays are built
        ' in recording order, and each pass closes off the previous one.
        Dim plays As New List(Of Play)()
        Dim thisPlay As Play = Nothing
        Dim prevPlay As Play = Nothing
        Dim videoClips As VideoClips = Nothing
        Dim videoClip As VideoClip = Nothing
        Dim lastMarkoutValue As Long = -1

        For Each xmlPlay In selectedRecording.Game.Plays
            Dim accurateKeyFrameOffsetSeconds As Double

            ' Game, end-of-quarter and end-of-game markers create no play and leave prevPlay
            ' unchanged, so the previous play's MarkOut comes from the next real play.
            If (xmlPlay.PlayDescription = "GAME" Or InStr(xmlPlay.PlayDescription, "END QUARTER") <> 0 Or xmlPlay.PlayDescription = "END GAME") Then
                'skip 
            Else
                thisPlay = New Play()
                thisPlay.League = "NFL"
                thisPlay.Gamekey = selectedRecording.Game.GameKey
                ' A blank Season becomes 0.
                thisPlay.Season = IIf(selectedRecording.Game.Season <> "", selectedRecording.Game.Season, 0)
                thisPlay.SeasonType = selectedRecording.Game.SeasonType
                thisPlay.Week = selectedRecording.Game.Week
                thisPlay.HomeClubName = selectedRecording.Game.HomeClubName
                thisPlay.VisitClubName = selectedRecording.Game.VisitorClubName
                thisPlay.HomeclubCode = selectedRecording.Game.HomeClubCode
                thisPlay.VisitClubCode = selectedRecording.Game.VisitorClubCode
                thisPlay.PlayId = xmlPlay.PlayID
                thisPlay.Quarter = xmlPlay.Quarter
                thisPlay.ClockTime = xmlPlay.StartTime
                thisPlay.PossessionTeam = xmlPlay.PossessionTeam
                thisPlay.Down = xmlPlay.Down
                thisPlay.YardsToGo = xmlPlay.Distance
                thisPlay.YardLine = xmlPlay.YardLine
                thisPlay.PlayDescription = xmlPlay.PlayDescription
                thisPlay.Sequence = xmlPlay.Sequence

                videoClips = New VideoClips()
                Dim timeOfDayOffset As Long = 0
                accurateKeyFrameOffsetSeconds = 0

                If (xmlPlay.TimeOfDay <> "") Then
                    ' This is the number of seconds from the recording start to the play's local
                    ' time of day. It is negative when the play comes before the recording start.
                    timeOfDayOffset = (DateDiff(DateInterval.Second, CDate(selectedRecording.StartDateTime), CDate(xmlPlay.TimeOfDayLocal)))
                Else
                    timeOfDayOffset = -1
                End If

                ' Only a positive offset sets a MarkIn here. A play at or before the recording
                ' start, or with no TimeOfDay (offset -1), gets no MarkIn from the keyframes or
                ' the frame rate. Subtracting gSecondsBeforeBallsnap starts the clip ahead of the
                ' snap.
                If (timeOfDayOffset > 0) Then
                    'Accurate offset from recording start time to this play
                    'Accounting for "ballsnap" preroll and "halfsecondsbeforeballsnap"
                    accurateKeyFrameOffsetSeconds = Convert.ToDouble(timeOfDayOffset) - gSecondsBeforeBallsnap
                End If

                videoClip = New VideoClip()

                videoClip.Source = "Network"
                videoClip.Orientation = ""

                'get the offset from the keyframe offset array
                Dim index = CType(keyFrameOffsetPTS, Double()).ToList().FindIndex(Function(x) x >= accurateKeyFrameOffsetSeconds)

                If (index > -1 And timeOfDayOffset > 0) Then

                    ' Encoded frame numbers are used when that array is non-empty. The display
                    ' numbers are tried only when the encoded array is empty or the index is past
                    ' its length.
                    If (keyFrameNumbersEncoded.Length <> 0 And index < keyFrameNumbersEncoded.Length) Then

                        videoClip.MarkIn = keyFrameNumbersEncoded(index)

                    ElseIf (keyFrameNumbersDisplay.Length <> 0 And index < keyFrameNumbersDisplay.Length) Then

                        videoClip.MarkIn = keyFrameNumbersDisplay(index)

                    End If

                    'Get the nearest I-frame pts from the CaptureClip pts and Framerate
                    ' The I-Frame offset gets us very close to the start of the play.

                ElseIf (timeOfDayOffset > 0) Then 'Didn't find offset in Keyframe array. Get from Time Offset and framerate

                    ' No keyframe lies at or after the offset, so the frame is estimated from
                    ' seconds and frame rate. For example, 95.5 s at 29.97 fps is 2862.135, which
                    ' CLng rounds to 2862.
                    videoClip.MarkIn = CLng(accurateKeyFrameOffsetSeconds * selectedRecording.FrameRate)

                End If

                ' -1 leaves the clip open-ended until the next play sets it, so the final play
                ' keeps -1.
                videoClip.MarkOut = -1

                'Set this and the previous plays variables here,
                'before we insert a manual MarkIn or MarkOut.
                If (Not prevPlay Is Nothing) Then
                    ' The previous play ends one frame before this play's MarkIn. This is set
                    ' before the 30-second fallback below, which sets it again if it moves MarkIn.
                    prevPlay.VideoClips(0).MarkOut = videoClip.MarkIn - 1
                End If

                ' A MarkIn of 0 or one past the recording's duration is replaced by one 30 seconds
                ' after the previous play's MarkIn, which lastMarkoutValue holds. For example, a
                ' previous MarkIn of 9000 at 30 frames per second gives 9000 + 900 = 9900. With no
                ' earlier MarkIn (0 or -1) the value is left as it is and the clip paths are
                ' cleared below.
                If ((videoClip.MarkIn = 0 Or videoClip.MarkIn > selectedRecording.Duration) And
                    lastMarkoutValue <> 0 And lastMarkoutValue <> -1) Then
                    'Try adding a play 30 seconds after the last play.
                    videoClip.MarkIn = lastMarkoutValue + (30 * selectedRecording.FrameRate)

                    lastMarkoutValue = videoClip.MarkIn

                    If (Not prevPlay Is Nothing) Then
                        prevPlay.VideoClips(0).MarkOut = videoClip.MarkIn - 1
                    End If
                Else
                    'set lastMarkoutValue here in case we need it when we loop for the next play
                    lastMarkoutValue = videoClip.MarkIn
                End If


                'If this markin is less than the last markin, subtract 30 seconds from the last markout
                If Not prevPlay Is Nothing Then
                    ' If the previous play now starts after it ends, its start is moved back 30
                    ' seconds from its end. A MarkOut of 9899 at 30 frames per second gives a
                    ' MarkIn of 8999.
                    If prevPlay.VideoClips(0).MarkIn > prevPlay.VideoClips(0).MarkOut Then
                        prevPlay.VideoClips(0).MarkIn = prevPlay.VideoClips(0).MarkOut - (30 * selectedRecording.FrameRate)
                    End If
                End If

                'Add filename to the VideoClip object
                videoClip.FileName = System.IO.Path.GetFileNameWithoutExtension(selectedRecording.CaptureFilePath)
                videoClip.LocationMediaItemID = ""
                videoClip.Name = xmlPlay.PossessionTeam & " " & xmlPlay.Down & "-" & xmlPlay.Distance & " " & xmlPlay.YardLine

                videoClip.Description = xmlPlay.PlayDescription

                'set filepath
                videoClip.RelativePath = selectedRecording.CaptureFilePath
                videoClip.FullPath = selectedRecording.CaptureFilePath


                'invalidate the path if MarkIn is beyond the end of the file
                If (videoClip.MarkIn > selectedRecording.Duration) Then
                    videoClip.RelativePath = ""
                    videoClip.FullPath = ""
                End If

                ' A MarkIn of 0 also leaves the clip with no path.
                If (videoClip.MarkIn = 0) Then
                    videoClip.RelativePath = ""
                    videoClip.FullPath = ""
                End If

                'Add the one V3 VideoClip to the List of VideoClips
                videoClips.Add(videoClip)

                thisPlay.VideoClips = videoClips

                plays.Add(thisPlay)

                prevPlay = thisPlay
            End If

        Next

        Return plays

    End Function

    ''' <summary>
    ''' Parse a v2 XML file to load all plays for the game.
    ''' </summary>
    ''' <param name="xmlDoc"></param>
    ''' <param name="plays"></param>
    Private Shared Sub ParseV2Xml(xmlDoc As XmlDocument, plays As List(Of Play), game As Game)
        Dim mediaNode As XmlNode
        Dim playNode As XmlNode
        Dim playPerspective As String
        Dim playDescription As String
        Dim framesPerSecond As Double = 29.97

        Dim mediaNodes As XmlNodeList = xmlDoc.SelectNodes("NFLGameVideo/Game/Media")
        Dim playNodes As XmlNodeList
        Dim group As LocatorGame

        playPerspective = "PlayTypeHome"

        ' Locator media is registered and located only the first time this game key is seen. Later
        ' loads skip the Media nodes entirely, so playPerspective then stays "PlayTypeHome".
        If (gLocatorGames.GetGame(game.GameKey) Is Nothing) Then

            group = New LocatorGame(game.GameKey)

            'Add XML file path for the game: don't use KeyFrame offset value now that we have PTS.
            group.XMLPath = game.GameFileName


            'Add Media nodes to LocatorGame for LocatorMedia objects.
            'Set the locator path to the short path using game key.
            Dim gameItemShortPath As String = game.League & "\" & game.Season & "\" & game.SeasonType & "\" & game.Week & "\" & game.HomeClubName & " vs " & game.VisitClubName

            For Each mediaNode In mediaNodes

                ' framesPerSecond is not reset for each node, so a blank value inherits the
                ' previous Media node's rate, starting from 29.97. Non-numeric text throws.
                If (mediaNode.Attributes("FramesPerSecond").Value <> "") Then
                    framesPerSecond = Double.Parse(mediaNode.Attributes("FramesPerSecond").Value, System.Globalization.CultureInfo.InvariantCulture)
                End If

                ' An empty PerspectiveClub counts as the home club. Only the last Media node's
                ' perspective remains after the loop.
                If (mediaNode.Attributes("PerspectiveClub").Value = game.HomeClubCode Or mediaNode.Attributes("PerspectiveClub").Value = "") Then
                    playPerspective = "PlayTypeHome"
                Else
                    playPerspective = "PlayTypeVisit"
                End If

                'Old v2 XML files have full path URL in the media section.
                'We're going to use the folder name as the relative path so we can share network locations  .
                'Get the full path's filename for the media item locator in the database.
                Dim fileName As String = mediaNode.ChildNodes(0).Attributes.GetNamedItem("FileName").Value
                Dim mediaFileName As String = System.IO.Path.GetFileNameWithoutExtension(fileName)

                Dim mediaItemName As String
                Dim mediaItemPath As String
                'if the file path is a local path, set them equal
                If System.IO.Path.GetDirectoryName(fileName) <> "" Then
                    mediaItemName = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(fileName), mediaFileName)
                    mediaItemPath = ""
                Else
                    mediaItemName = System.IO.Path.Combine(gameItemShortPath, mediaFileName)
                    mediaItemPath = System.IO.Path.Combine(game.League & "\" & game.Season & "\" & game.SeasonType & "\" & game.Week, mediaFileName)
                End If

                group.LocatorMediaItems.AddMediaItem(mediaNode.Attributes.GetNamedItem("ID").Value, mediaFileName, mediaItemName, mediaItemPath, framesPerSecond)
                'The FileName node in the XML ends with "-20000.mp4" which is the actual file.
            Next
            gLocatorGames.Items.Add(group)

            'Call the sub which will find any missing media
            group.LocatorMediaItems.LocateMedia()
        End If

        'Add Play nodes to Plays object
        playNodes = xmlDoc.SelectNodes("NFLGameVideo/Game/Plays/Play")

        For Each playNode In playNodes

            ' GetNamedItem returns Nothing for a missing attribute, so every Play node must carry
            ' the perspective attribute or .Value throws.
            playDescription = playNode.Attributes.GetNamedItem(playPerspective).Value

            AddPlay(playNode, plays, game)

        Next

    End Sub

    ''' <summary>
    ''' Parse a v3 XML document, create Play and VideoClip objects
    ''' and populate the Plays collection
    ''' </summary>
    ''' <param name="xmlDoc">xml doc object</param>
    ''' <param name="plays">plays object to populate here</param>
    Private Shared Sub ParseV3Xml(xmlDoc As XmlDocument, plays As List(Of Play), game As Game, Optional isCloudPath As Boolean = False)
        Dim locatorGame As LocatorGame
        Dim cameraSourceNodes As XmlNodeList
        Dim PlayNodes As XmlNodeList
        Dim locatorCamerasource As LocatorCameraSource
        Dim camerasource As CameraSource
        Dim locatorSource As LocatorMediaItem

        cameraSourceNodes = xmlDoc.SelectNodes("NFLGameVideo/Game/CameraSourcesCollection/CameraSource")

        ' Unlike v2, the camera nodes are processed on every load, even when the locator game
        ' already exists. XMLPath is always overwritten.
        locatorGame = gLocatorGames.GetGame(game.GameKey)
        If (locatorGame Is Nothing) Then
            locatorGame = gLocatorGames.AddGame(game.GameKey)

        End If

        'Add XML file path for the game: don't use KeyFrame offset value now that we have PTS.
        locatorGame.XMLPath = game.GameFileName

        Dim gameItemShortPath As String = game.League & "\" & game.Season & "\" & game.SeasonType & "\" &
                game.Week & "\" & game.HomeClubName & " vs " & game.VisitClubName


        For Each CameraNode As XmlNode In cameraSourceNodes
            camerasource = New CameraSource()

            'Add this Camera Source to the game.Cameras collection
            'to create a record for each game telling us which cameras are involved.
            'This is used to display cameras in the editor.
            If (Not CameraNode.Attributes("ID") Is Nothing AndAlso CameraNode.Attributes("ID").Value <> "") Then
                ' Enum.Parse throws for a name that is not a CameraSourceId member, which aborts
                ' the whole load.
                camerasource.CameraSourceId = CType(System.Enum.Parse(GetType(CameraSourceId), CameraNode.Attributes("ID").Value), CameraSourceId)
            End If

            If (Not CameraNode.Attributes("Name") Is Nothing AndAlso CameraNode.Attributes("Name").Value <> "") Then
                camerasource.CameraName = CameraNode.Attributes("Name").Value
            End If

            If (Not CameraNode.Attributes("Description") Is Nothing AndAlso CameraNode.Attributes("Description").Value <> "") Then
                camerasource.Description = CameraNode.Attributes("Description").Value
            End If

            If (Not CameraNode.Attributes("SortOrder") Is Nothing AndAlso CameraNode.Attributes("SortOrder").Value <> "") Then
                camerasource.SortOrder = Integer.Parse(CameraNode.Attributes("SortOrder").Value)
            End If

            If (Not CameraNode.Attributes("CardinalDirection") Is Nothing AndAlso CameraNode.Attributes("CardinalDirection").Value <> "") Then
                camerasource.CardinalDirection = CameraNode.Attributes("CardinalDirection").Value
            End If

            If (Not CameraNode.Attributes("GPSCoordinates") Is Nothing AndAlso CameraNode.Attributes("GPSCoordinates").Value <> "") Then
                camerasource.GPSCoordinates = CameraNode.Attributes("GPSCoordinates").Value
            End If

            If (Not CameraNode.Attributes("RelativeCoordinates") Is Nothing AndAlso CameraNode.Attributes("RelativeCoordinates").Value <> "") Then
                camerasource.RelativeCoordinates = CameraNode.Attributes("RelativeCoordinates").Value
            End If

            If (Not CameraNode.Attributes("NativeBitrate") Is Nothing AndAlso CameraNode.Attributes("NativeBitrate").Value <> "") Then
                camerasource.NativeBitrate = CameraNode.Attributes("NativeBitrate").Value
            End If

            If (Not CameraNode.Attributes("FramesPerSecond") Is Nothing AndAlso CameraNode.Attributes("FramesPerSecond").Value <> "") Then
                camerasource.FramesPerSecond = Double.Parse(CameraNode.Attributes("FramesPerSecond").Value, System.Globalization.CultureInfo.InvariantCulture)
            End If

            game.Cameras.Add(camerasource)

            ' ID is read here without the check above, so every CameraSource node must have an ID
            ' attribute.
            locatorCamerasource = locatorGame.LocatorCameraSources.AddCameraSource(
                                                                                  CameraNode.Attributes.GetNamedItem("ID").Value,
                                                                                  camerasource.CameraName,
                                                                                  camerasource.Description,
                                                                                  camerasource.SortOrder,
                                                                                  camerasource.CardinalDirection,
                                                                                  camerasource.GPSCoordinates,
                                                                                  camerasource.RelativeCoordinates,
                                                                                  camerasource.NativeBitrate,
                                                                                  camerasource.FramesPerSecond)

        Next

        'Add Play nodes to Plays object
        PlayNodes = xmlDoc.SelectNodes("NFLGameVideo/Game/PlaysCollection/Play")

        For Each playNode As XmlNode In PlayNodes
            'Add each PLAY node to the collection
            AddPlay(playNode, plays, game, isCloudPath)

            'Add the VideoClips to the Play object
            Dim videoClip As VideoClip

            ' AddPlay always appends exactly one play, so the last entry is the one just built
            ' from this node.
            Dim thisPlay As Play = plays(plays.Count - 1)

            'Add the V3 Video clips to our VideoClips collection object
            Dim videoClips As New VideoClips()

            'Get CameraSource so we can create a video clip for this Play for each camera node
            'We can create from 1 to many video clips (media items) for a play

            Dim playCameraSource As LocatorCameraSource = Nothing

            'Sort the camera sources for easier lookup below
            Dim cameraSources As SortedDictionary(Of Integer, Xml.XmlNode) = Helpers.SortCameraSources(playNode.ChildNodes(0).ChildNodes)

            ' A failed sort of the play's camera nodes aborts the whole load, not just this play.
            If (cameraSources Is Nothing) Then
                Throw New Exception("Error parsing play Camera Sources from v3 xml file for this game.")
            End If

            For Each cameraNode As XmlNode In cameraSources.Values

                'Get CameraSource for attributes
                videoClip = New VideoClip()
                Dim clipAdded As Boolean = False
                playCameraSource = gLocatorGames.GetGame(thisPlay.Gamekey).LocatorCameraSources.GetCameraSource(cameraNode.Attributes("ID").Value)

                'If the camera is the truck camera set the source to "network"
                'All others set to the Camera Name set in Actual
                If (cameraNode.Attributes("Name").Value = "Truck") Then
                    videoClip.Source = "Network"
                Else
                    videoClip.Source = cameraNode.Attributes("Name").Value
                End If

                'Now we can create a video clip with "on demand" chunks for each CameraNode we find
                For Each _chunk As XmlNode In cameraNode.ChildNodes(0).ChildNodes

                    Dim chunk As New Chunk()

                    chunk.ID = _chunk.Attributes("ID").Value
                    chunk.StartTimeUTC = _chunk.Attributes("StartTimeUTC").Value
                    chunk.EndTimeUTC = _chunk.Attributes("EndTimeUTC").Value
                    chunk.AccurateTimes = _chunk.Attributes("AccurateTimes").Value
                    chunk.cameraSourceID = cameraNode.Attributes("ID").Value

                    'Add these chunks to the video clips' chunk collection
                    videoClip.collChunks.Add(chunk)

                    'Change the video clip loader code to add media files from the chunk objects
                    For Each mediaFile As XmlNode In _chunk.ChildNodes
                        'Add each media file node to the video clip's chunk mediafiles collection
                        Dim _mediaFile As New Chunk.MediaFile()
                        _mediaFile.FileName = mediaFile.Attributes("FileName").Value
                        _mediaFile.Type = mediaFile.Attributes("Type").Value
                        _mediaFile.Bitrate = mediaFile.Attributes("Bitrate").Value
                        _mediaFile.FramesPerSecond = Double.Parse(mediaFile.Attributes("FramesPerSecond").Value, System.Globalization.CultureInfo.InvariantCulture)
                        _mediaFile.MarkInFrame = mediaFile.Attributes("MarkInFrame").Value
                        _mediaFile.MarkOutFrame = mediaFile.Attributes("MarkOutFrame").Value

                        _mediaFile.RelativePath = System.IO.Path.Combine(thisPlay.League & "\" & thisPlay.Season & "\" & thisPlay.SeasonType & "\" & thisPlay.Week & "\" &
                        thisPlay.HomeClubName & " vs " & thisPlay.VisitClubName, _mediaFile.FileName)

                        ' The camera source ID is zero-padded to four digits for its folder, so ID
                        ' "7" gives "0007". CInt throws on a non-numeric ID.
                        _mediaFile.RelativePathCameraSource = System.IO.Path.Combine(thisPlay.League & "\" & thisPlay.Season & "\" & thisPlay.SeasonType & "\" & thisPlay.Week & "\" &
                        thisPlay.HomeClubName & " vs " & thisPlay.VisitClubName & "\" & Format(CInt(chunk.cameraSourceID), "0000"), _mediaFile.FileName)

                        ' Only relative paths are stored here, and FullPath stays empty.
                        _mediaFile.FullPath = ""

                        chunk.collMediaFiles.Add(_mediaFile)

                        'Only add the bitrate(s) for the user selected video quality to the play's video
                        'Get the correct media item for use by the app here.
                        If ((_chunk.Attributes("ID").Value = "000" Or (thisPlay.PlayId = 0 And _chunk.Attributes("ID").Value = "001")) _
                            AndAlso
                            (mediaFile.Attributes("Bitrate").Value = Helpers.UserVideoQualityBitrate(playCameraSource) Or mediaFile.Attributes("Bitrate").Value = Helpers.UserVideoQualityBitrateOption2(playCameraSource))) _
                            AndAlso Not clipAdded Then

                            videoClip.MarkIn = mediaFile.Attributes("MarkInFrame").Value
                            videoClip.MarkOut = mediaFile.Attributes("MarkOutFrame").Value
                            videoClip.Orientation = playCameraSource.Orientation

                            'Only add the mediafile object relative path to the videoclip
                            videoClip.FileName = mediaFile.Attributes("FileName").Value
                            videoClip.LocationCameraSourceID = playCameraSource.ID
                            videoClip.Name = playCameraSource.Name
                            videoClip.Description = playCameraSource.Description

                            videoClip.RelativePath = System.IO.Path.Combine(thisPlay.League & "\" & thisPlay.Season & "\" & thisPlay.SeasonType & "\" & thisPlay.Week & "\" &
                            thisPlay.HomeClubName & " vs " & thisPlay.VisitClubName, videoClip.FileName)

                            videoClip.RelativePathCameraSource = System.IO.Path.Combine(thisPlay.League & "\" & thisPlay.Season & "\" & thisPlay.SeasonType & "\" & thisPlay.Week & "\" &
                            thisPlay.HomeClubName & " vs " & thisPlay.VisitClubName & "\" & Format(CInt(chunk.cameraSourceID), "0000"), _mediaFile.FileName)

                            videoClip.FullPath = ""

                            'Add the one V3 VideoClip to the List of VideoClips
                            videoClips.Add(videoClip)
                            clipAdded = True
                        End If

                    Next

                Next

            Next

            thisPlay.VideoClips = videoClips
        Next

    End Sub

    ''' <summary>
    ''' Adds a Play from the XML play node to the Play collection object using the XML game node info
    ''' </summary>
    ''' <param name="playNode">XmlNode of PlayV2 or PlayV3 type</param>
    ''' <param name="plays">Plays collection</param>
    Private Shared Sub AddPlay(playNode As XmlNode, plays As List(Of Play), game As Game, Optional isCloudPath As Boolean = False)
        Dim play As Play

        play = New Play()

        play.VideoClips = New VideoClips()

        'Copy the propenties from the LocatorGame to the new Play object passed in
        play.League = game.League
        play.Gamekey = game.GameKey
        play.Season = game.Season
        play.SeasonType = game.SeasonType
        play.Week = game.Week
        play.HomeClubName = game.HomeClubName
        play.VisitClubName = game.VisitClubName
        play.HomeclubCode = game.HomeClubCode
        play.VisitClubCode = game.VisitClubCode
        ' Attributes(name) returns Nothing for a missing attribute, so every attribute read here
        ' must be present on the node. Blank Quarter, Down, YardsToGo and Sequence become 0.
        play.PlayId = playNode.Attributes("PlayId").Value
        play.Quarter = IIf(playNode.Attributes("Quarter").Value <> "", playNode.Attributes("Quarter").Value, 0)
        play.ClockTime = playNode.Attributes("ClockTime").Value
        play.PossessionTeam = playNode.Attributes("PossessionTeam").Value
        play.Down = IIf(playNode.Attributes("Down").Value <> "", playNode.Attributes("Down").Value, 0)
        play.YardsToGo = IIf(playNode.Attributes("YardsToGo").Value <> "", playNode.Attributes("YardsToGo").Value, 0) 'distance to go
        play.YardLine = playNode.Attributes("YardLine").Value
        play.PlayDescription = playNode.Attributes("PlayDescription").Value
        If (playNode.Attributes("Sequence").Value <> "") Then
            play.Sequence = playNode.Attributes("Sequence").Value 'Sort On This
        Else
            play.Sequence = 0
        End If

        play.TimeOfDay = playNode.Attributes("TimeOfDay").Value
        play.GameStartTime = game.GameStartTime
        play.GameStartTimeET = game.GameStartTimeET
        play.GameDate = game.GameDate
        play.SiteId = game.SiteId
        play.SiteCity = game.SiteCity
        play.SiteState = game.SiteState
        play.SiteRoofType = game.SiteRoofType
        ' A blank play type becomes Pregame. Any other text must name an enumPlayType member or
        ' Enum.Parse throws.
        play.PlayTypeHome = If(Not String.IsNullOrEmpty(playNode.Attributes("PlayTypeHome").Value), System.Enum.Parse(GetType(Play.enumPlayType), playNode.Attributes("PlayTypeHome").Value), Play.enumPlayType.Pregame)
        play.PlayTypeVisit = If(Not String.IsNullOrEmpty(playNode.Attributes("PlayTypeVisit").Value), System.Enum.Parse(GetType(Play.enumPlayType), playNode.Attributes("PlayTypeVisit").Value), Play.enumPlayType.Pregame)
        ' This call must follow the TimeOfDay, GameDate and game start assignments above, which it
        ' reads.
        SetDateTimeText(play)
        play.IsCloudVideo = isCloudPath

        'Add the new Play object to the Plays collection
        plays.Add(play)

    End Sub

    Private Shared Sub SetDateTimeText(play As Play)
        'Convert GMT TimeOfDay attribute to localized TimeOfDayLocal

        Try
            ' Any blank input, parse failure or missing time zone leaves the local time blank
            ' instead of raising an error.
            If (play.TimeOfDay = "" Or play.GameStartTimeET = "" Or play.GameStartTime = "") Then
                play.TimeOfDayLocal = ""
            Else
                'Convert TimeOfDay to TimeOfDayLocal
                'Convert the Microsoft Eastern Standard Time value in GameStartTimeET (can be converted to a DateTime value) to a system Eastern Standard Time
                'The Microsoft dates of standard to daylight time switchover are different and will mess with determining if the game was played on Daylight Time.
                Dim timeOfDayTime As DateTime = DateTime.Parse(play.TimeOfDay)

                Dim gameDate As DateTime = DateTime.Parse(play.GameDate)

                Dim gameETTime As DateTime = DateTime.Parse(play.GameStartTimeET)
                Dim gameTime As DateTime = DateTime.Parse(play.GameStartTime)

                Dim gameETHours As Integer = (gameTime - gameETTime).Hours

                'Make a new datetime object for the game's date and time in UTC time zone
                'Use Eastern Standard Time as we use Pacific time zone on the west coast game files
                Dim timeOfDayUTC As New DateTime(gameDate.Year, gameDate.Month, gameDate.Day, timeOfDayTime.Hour, timeOfDayTime.Minute, timeOfDayTime.Second)


                'Convert from UTC time zone to Eastern Standard Time
                Dim timeOfDayET As DateTime = TimeZoneInfo.ConvertTimeFromUtc(
                               timeOfDayUTC,
                               TimeZoneInfo.FindSystemTimeZoneById("Eastern Standard Time"))


                'Set the TimeOfDayLocal from the Eastern time of day
                play.TimeOfDayLocal = timeOfDayET.TimeOfDay.ToString()

            End If

        Catch ex As Exception
            'Remove the local time from the Play XML element which is used to display Play Time in the user interface
            play.TimeOfDayLocal = ""

        End Try

    End Sub

    ''' <summary>
    ''' Filters the plays by play type and team perspective.
    ''' </summary>
    ''' <param name="plays"></param>
    ''' <param name="playTypeFilter">"Offense", "Defense", or "All"</param>
    Friend Shared Function FilterPlays(plays As List(Of Play), playTypeFilter As String, perspective As String) As List(Of Play)
        Dim filteredPlays As List(Of Play)

        Dim kicksList = New List(Of Play.enumPlayType) From {
            Play.enumPlayType.Kickoff, Play.enumPlayType.KickoffReturn,
            Play.enumPlayType.Punt, Play.enumPlayType.PuntReturn,
            Play.enumPlayType.FieldGoal, Play.enumPlayType.FieldGoalRush,
            Play.enumPlayType.PAT, Play.enumPlayType.PATRush
        }

        ' PlayId 0 and 1 are the pregame entries. Every filter except Pregame drops both, apart
        ' from Kicks, which drops only PlayId 0.
        Select Case playTypeFilter
            Case "All", "FILTER"

                filteredPlays = plays.Where(Function(p) p.PlayId <> 0 And p.PlayId <> 1).ToList()

                'This is something weird happening here.
                If filteredPlays.Count = 0 AndAlso plays.Count > 0 AndAlso plays(0).Gamekey = 0 And plays(0).PlayId = 0 Then
                    filteredPlays = plays
                End If
                Exit Select

            Case "Offense"
                ' Any perspective other than "Home" uses the visiting team's play type.
                If (perspective = "Home") Then
                    filteredPlays = plays.Where(Function(p) p.PlayTypeHome = Play.enumPlayType.Offense And p.PlayId <> 0 And p.PlayId <> 1).ToList()
                Else
                    filteredPlays = plays.Where(Function(p) p.PlayTypeVisit = Play.enumPlayType.Offense And p.PlayId <> 0 And p.PlayId <> 1).ToList()
                End If

                Exit Select

            Case "Defense"
                If (perspective = "Home") Then
                    filteredPlays = plays.Where(Function(p) p.PlayTypeHome = Play.enumPlayType.Defense And p.PlayId <> 0 And p.PlayId <> 1).ToList()
                Else
                    filteredPlays = plays.Where(Function(p) p.PlayTypeVisit = Play.enumPlayType.Defense And p.PlayId <> 0 And p.PlayId <> 1).ToList()
                End If
                Exit Select

            ' Kicks always tests the home play type, whatever the perspective.
            Case "Kicks"
                'filter on the plays in the kicksList 
                filteredPlays = plays.Where(Function(p) kicksList.Contains(p.PlayTypeHome) And p.PlayId <> 0).ToList()

            Case "Pregame"
                filteredPlays = plays.Where(Function(p) p.PlayId = 0 Or p.PlayId = 1).ToList()

            ' An unknown filter behaves like "All", but without the empty-list fallback.
            Case Else
                filteredPlays = plays.Where(Function(p) p.PlayId <> 0 And p.PlayId <> 1).ToList()

        End Select

        Return filteredPlays

    End Function

End Class
End Namespace
