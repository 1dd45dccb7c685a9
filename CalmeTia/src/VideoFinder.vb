Imports System.IO
Imports Telerik.WinControls.UI
Imports System.Security
Imports System.Xml
Imports System.Xml.Schema

''' <summary>
''' Finds clip files for plays under the configured video base paths. working keeps runs one at a
''' time, and abortFindVideo is checked between plays and base paths. Both, and findVideoForSearch,
''' are shared with callers and reset when a run ends.
''' </summary>
Friend Class VideoFinder
    Private plays As SynchronizedCollection(Of Play)
    Private mediaCenterRequests As SynchronizedCollection(Of CloudDownloadService.S3Request)
    Private notifier As CalmeTia.Models.INotifier


    Friend working As Boolean
    Friend abortFindVideo As Boolean
    Friend findVideoForSearch As Boolean

    Friend Event FindVideoCompleted As EventHandler(Of FindVideoCompletedEventArgs)
    Friend Event FindVideoException As EventHandler(Of Exception)
    Friend Event DownloadingXML(ByVal PlayID As Integer)

    ''' <summary>
    ''' The collection is stored, not copied, so requests the caller adds later are seen by
    ''' IsPlayDownloading.
    ''' </summary>
    Friend Sub New(ByRef mediaCenterRequests As SynchronizedCollection(Of CloudDownloadService.S3Request), ByRef notifier As Models.INotifier)
        Me.mediaCenterRequests = mediaCenterRequests
        Me.notifier = notifier
    End Sub

    ''' <summary>
    ''' A finder of its own, for a single play: no shared download list, nobody notified.
    ''' </summary>
    Friend Sub New()
        Me.New(New SynchronizedCollection(Of CloudDownloadService.S3Request), New Models.Notifier())
    End Sub

    ''' <summary>
    ''' Runs GetFullPaths on each play and raises FindVideoCompleted with the play's index. On abort
    ''' it raises one event with the abort flag set and stops. The passed list is emptied afterwards
    ''' in every case. IndexOf gives the first position, so a play listed twice reports that
    ''' position both times.
    ''' </summary>
    Friend Sub FindFullPathsForPlays(plays As List(Of Play))
        Try
            'ensure we have no more than one notifier thread running
            While working
                ' Waits by pumping window messages until the other run clears working. The flag is
                ' cleared in Finally, so an exception does not leave later calls waiting.
                Application.DoEvents()
            End While
            'set flag indicating notifier thread is running
            working = True
            If plays.Count > 0 Then
                For Each play As Play In plays
                    If abortFindVideo Then
                        RaiseEvent FindVideoCompleted(Me, New FindVideoCompletedEventArgs(play, plays.IndexOf(play), True))
                        Exit For
                    Else
                        GetFullPaths(play)
                        RaiseEvent FindVideoCompleted(Me, New FindVideoCompletedEventArgs(play, plays.IndexOf(play), False))
                    End If
                Next
            End If
        Catch ex As Exception
            working = False
            RaiseEvent FindVideoException(Me, ex)
        Finally
            'clear flag indicating notifier thread is running
            working = False
            abortFindVideo = False
            plays.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' For each clip with a RelativePath, takes the first online base path where
    ''' returnMediaFilePath accepts a matching file, then marks the play found. Each clip is
    ''' searched on its own, and an empty RelativePath is skipped.
    ''' </summary>
    Friend Sub GetFullPaths(ByVal play As Play)
        Dim Path As String = ""
        With play
            For Each oVideoClip As VideoClip In .VideoClips
                For Each oVideoBasePath As [Global].VideoPath In gArrVideoBasePath
                    If Not (oVideoBasePath.State = [Global].VideoPathState.Offline Or oVideoBasePath.State = [Global].VideoPathState.Disabled) Then
                        If oVideoClip.RelativePath <> "" Then
                            Dim strPlayPath As String = IO.Path.Combine(oVideoBasePath.Path, IO.Path.GetDirectoryName(oVideoClip.RelativePath))
                            If IO.Directory.Exists(strPlayPath) Then
                                Dim oFiles As String()
                                Dim sFileWithPath As String
                                'check to see if file is individual clip from the 'Clips_to_Vision program
                                Dim arrFilenameParts As String() = IO.Path.GetFileName(oVideoClip.RelativePath).Split("_")
                                ' A name that splits by "_" into five parts, with the first two
                                ' numeric, is an individual clip, and its fifth part becomes "*".
                                ' For "100_200_A_B_30.mpg" the pattern is "100_200_A_B_*.*".
                                If arrFilenameParts.Count = 5 AndAlso IsNumeric(arrFilenameParts(0)) AndAlso IsNumeric(arrFilenameParts(1)) Then
                                    'it is an individual clip, so we need to remove Framerate from relative path and replace with * to find it
                                    If IO.Path.GetExtension(oVideoClip.RelativePath).Length = 3 Then
                                        oFiles = IO.Directory.GetFiles(strPlayPath, IO.Path.GetFileNameWithoutExtension(oVideoClip.RelativePath).Substring(0, IO.Path.GetFileNameWithoutExtension(oVideoClip.RelativePath).LastIndexOf("_") + 1) & "*.*")
                                    Else
                                        oFiles = IO.Directory.GetFiles(strPlayPath, IO.Path.GetFileName(oVideoClip.RelativePath).Substring(0, IO.Path.GetFileName(oVideoClip.RelativePath).LastIndexOf("_") + 1) & "*.*")
                                    End If
                                Else
                                    If IO.Path.GetExtension(oVideoClip.RelativePath).Length = 3 Then
                                        oFiles = IO.Directory.GetFiles(strPlayPath, IO.Path.GetFileNameWithoutExtension(oVideoClip.RelativePath) & ".*")
                                    Else
                                        ' A RelativePath without an extension, such as "M2G",
                                        ' gives the pattern "M2G.*".
                                        oFiles = IO.Directory.GetFiles(strPlayPath, IO.Path.GetFileName(oVideoClip.RelativePath) & ".*")
                                    End If
                                End If
                                ' An empty result means no match was accepted on this base path,
                                ' and the next one is tried.
                                sFileWithPath = returnMediaFilePath(oFiles)
                                If sFileWithPath <> "" Then
                                    oVideoClip.FullPath = sFileWithPath
                                    play.IsVideoFound = True
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                Next
            Next
        End With

    End Sub

    ''' <summary>
    ''' Runs FindVideoForPlay on each play, passing its Comment when it has one, and moves the
    ''' progress display from 0 to the play count. Whatever the outcome, Finally resets the
    ''' progress, reports completion, clears the abort and search flags and empties the passed
    ''' collection.
    ''' </summary>
    Friend Sub FindVideoForPlays(plays As SynchronizedCollection(Of Play))
        Try
            'ensure we have no more than one notifier thread running
            While working
                Application.DoEvents()
            End While
            'set flag indicating notifier thread is running
            working = True
            notifier.Notify(Me, CalmeTia.Models.MessageType.ProgressHeader, "Finding video...")
            notifier.Notify(Me, CalmeTia.Models.MessageType.ProgressValue, 0)
            notifier.Notify(Me, CalmeTia.Models.MessageType.ProgressMaximum, plays.Count)
            If plays.Count > 0 Then
                Dim i As Integer = 0
                For Each play As Play In plays
                    If abortFindVideo Then
                        RaiseEvent FindVideoCompleted(Me, New FindVideoCompletedEventArgs(play, plays.IndexOf(play), True))
                        Exit For
                    Else
                        If Not String.IsNullOrEmpty(play.Comment) Then
                            FindVideoForPlay(play, play.Comment)
                        Else
                            FindVideoForPlay(play)
                        End If
                        RaiseEvent FindVideoCompleted(Me, New FindVideoCompletedEventArgs(play, plays.IndexOf(play), False))
                        i += 1
                        notifier.Notify(Me, CalmeTia.Models.MessageType.ProgressValue, i)
                    End If
                Next
            End If
        Catch ex As Exception
            working = False
            RaiseEvent FindVideoException(Me, ex)
            notifier.Notify(Me, CalmeTia.Models.MessageType.StatusUpdate, "Error finding video: " & ex.Message)
        Finally
            notifier.Notify(Me, CalmeTia.Models.MessageType.ProgressValue, 0)
            notifier.Notify(Me, CalmeTia.Models.MessageType.ProgressHeader, "Progress")
            notifier.Notify(Me, CalmeTia.Models.MessageType.StatusUpdate, "Finding video complete")
            'clear flag indicating notifier thread is running
            working = False
            abortFindVideo = False
            findVideoForSearch = False
            plays.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Polls for a queued XML download. Only one play, mXMLDownloadPlay, is tracked at a time.
    ''' </summary>
    Friend WithEvents mTimerXMLDownloaded As Windows.Forms.Timer = New Windows.Forms.Timer
    Friend mXMLDownloadPlay As Play = Nothing
    ''' <summary>
    ''' Counts misses; polling gives up at 10.
    ''' </summary>
    Friend mNumCheckIfXMLDownloaded As Integer = 0
    ''' <summary>
    ''' Checks whether the XML for mXMLDownloadPlay has arrived, looking for v3 before v2 in the
    ''' game folder of each online base path. It stops once the file is found, after 10 misses, or
    ''' when no play is tracked. Each miss raises DownloadingXML, and errors are only traced.
    ''' </summary>
    Friend Sub CheckIfXMLDownloaded(ByVal sender As Object, ByVal e As EventArgs)

        Dim sPlayTypePath As String
        Dim sGameKeyPath As String
        Dim arrXMLFiles As String()
        Dim sXMLFile As String = ""

        Try

            'kill the timer after 10 iterations
            If mXMLDownloadPlay Is Nothing Or mNumCheckIfXMLDownloaded = 10 Then
                mTimerXMLDownloaded.Stop()
                mNumCheckIfXMLDownloaded = 0
                mXMLDownloadPlay = Nothing
                Exit Sub
            End If

            'build out the path for the download
            sPlayTypePath = mXMLDownloadPlay.League & "\" & mXMLDownloadPlay.Season & "\" & mXMLDownloadPlay.SeasonType & "\" & mXMLDownloadPlay.Week & "\" & mXMLDownloadPlay.HomeClubName & " vs " & mXMLDownloadPlay.VisitClubName
            ' Abort stops the timer and clears working and abortFindVideo so a waiting run can
            ' start. The tracked play is released and this tick ends without searching.
            If abortFindVideo Then
                abortFindVideo = False
                working = False
                mTimerXMLDownloaded.Stop()
                mNumCheckIfXMLDownloaded = 0
                mXMLDownloadPlay = Nothing
                Exit Sub
            End If
            For Each oVideoBasePath As [Global].VideoPath In gArrVideoBasePath
                If Not (oVideoBasePath.State = [Global].VideoPathState.Offline Or oVideoBasePath.State = [Global].VideoPathState.Disabled) Then
                    sGameKeyPath = Path.Combine(oVideoBasePath.Path, sPlayTypePath)
                    If Directory.Exists(sGameKeyPath) Then
                        ' Files are named G<gamekey>…_v3.xml or G<gamekey>…_v2.xml. The first v3
                        ' match wins, then the first v2 match.
                        arrXMLFiles = Directory.GetFiles(sGameKeyPath, "G" & mXMLDownloadPlay.Gamekey & "*_v3.xml")
                        If arrXMLFiles.Length > 0 Then
                            sXMLFile = arrXMLFiles(0)
                            Exit For
                        Else
                            arrXMLFiles = Directory.GetFiles(sGameKeyPath, "G" & mXMLDownloadPlay.Gamekey & "*_v2.xml")
                            If arrXMLFiles.Length > 0 Then
                                sXMLFile = arrXMLFiles(0)
                                Exit For
                            End If
                        End If
                    End If
                End If
            Next

            'if the XML file was downloaded then stop the timer and exit the function
            If sXMLFile <> "" Then
                mTimerXMLDownloaded.Stop()
                mNumCheckIfXMLDownloaded = 0
                mXMLDownloadPlay = Nothing
                Exit Sub
            End If

            'if we get here then the file wasn't downloaded so update the count and wait for the next iteration
            mNumCheckIfXMLDownloaded += 1
            RaiseEvent DownloadingXML(mXMLDownloadPlay.PlayId)

        Catch ex As Exception
            Trace.WriteLine("Error in function 'CheckIfXMLDownloaded'. Error: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Adds the play's clips from the game XML and returns True only when that succeeds. It returns
    ''' False when the XML is missing or queued for download, and on any exception, which is only
    ''' traced. The last document loaded is cached in gLoadedXML for the next play of the same game.
    ''' </summary>
    Private Function GetMediaSourcesForPlayFromXML(ByVal oPlay As Play) As Boolean

        Dim bolSuccess As Boolean

        Dim sXMLFile As String = ""
        Dim oVideoClips As VideoClips
        Dim oVideoClip As VideoClip
        Dim oXMLMedia, oXMLPlay, oXMLMediaRef As XmlNode
        Dim oXMLDoc As XmlDocument = Nothing
        Dim oLocatorMediaItem As LocatorMediaItem
        ' 29.97 applies only until a camera source supplies FramesPerSecond.
        Dim dblFramesPerSecond As Double = 29.97
        Dim bolXMLDocFromMemory As Boolean = False

        Try

            'initialize the file reference values
            sXMLFile = ""
            Dim vidPlayTypePath As String = oPlay.League & "\" & oPlay.Season & "\" & oPlay.SeasonType & "\" & oPlay.Week & "\" & oPlay.HomeClubName & " vs " & oPlay.VisitClubName
            Dim vidPlayTypeBasePath As String = oPlay.League & "\" & oPlay.Season & "\" & oPlay.SeasonType & "\" & oPlay.Week

            'if the file is already loaded in memory then use it otherwise load it from the hard drive
            If gLoadedXML IsNot Nothing AndAlso InStr(gLoadedXMLFileName, "G" & oPlay.Gamekey) Then
                oXMLDoc = gLoadedXML
                sXMLFile = gLoadedXMLFilePath
                bolXMLDocFromMemory = True
            End If

            Dim streamLocation As System.IO.FileStream
            If Not bolXMLDocFromMemory Then

                'find which path to use
                For Each oVideoBasePath As [Global].VideoPath In gArrVideoBasePath
                    If Not (oVideoBasePath.State = [Global].VideoPathState.Offline Or oVideoBasePath.State = [Global].VideoPathState.Disabled) Then
                        Dim strPlayPath As String = Path.Combine(oVideoBasePath.Path, vidPlayTypePath)
                        If Directory.Exists(strPlayPath) Then
                            Dim fileArray As String() = Directory.GetFiles(strPlayPath, "G" & oPlay.Gamekey & "*_v3.xml")
                            If fileArray.Length > 0 Then
                                sXMLFile = fileArray(0)
                                Exit For
                            End If
                            fileArray = Directory.GetFiles(strPlayPath, "G" & oPlay.Gamekey & "*_v2.xml")
                            If fileArray.Length > 0 Then
                                sXMLFile = fileArray(0)
                                Exit For
                            End If
                        End If
                    End If
                Next

                'if XML hasn't been previously downloaded then add it to the cloud download queue,
                'start the top that checks for the download, and return true to indicate the download is still pending
                If sXMLFile = "" Then
                    ' The week folder is a second place to look, and only for v2 files.
                    For Each oVideoBasePath As [Global].VideoPath In gArrVideoBasePath
                        If Not (oVideoBasePath.State = [Global].VideoPathState.Offline Or oVideoBasePath.State = [Global].VideoPathState.Disabled) Then
                            Dim strPlayTypeBasePath As String = Path.Combine(oVideoBasePath.Path, vidPlayTypeBasePath)
                            If Directory.Exists(strPlayTypeBasePath) Then
                                Dim fileArray As String() = Directory.GetFiles(strPlayTypeBasePath, "G" & oPlay.Gamekey & "*_v2.xml")
                                If fileArray.Length > 0 Then
                                    sXMLFile = fileArray(0)
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                End If
                ' A cloud download is queued only for NFL plays with a non-zero season while cloud
                ' video is on. Only the first pending play is tracked by the timer; later plays
                ' are queued but not polled. The function returns False while the XML is pending.
                If sXMLFile = "" And gCloudVideoEnabled = True And oPlay.League = "NFL" And oPlay.Season <> 0 Then
                    Dim strLocalFolder As String = Path.Combine(IO.Path.GetFullPath(gCloudVideoDownloadPath), "Cloud")
                    CloudDownloadService.CloudDownloadServiceAPI.QueueXmlDownload(oPlay.League, oPlay.Season, oPlay.SeasonType, oPlay.Week, oPlay.HomeClubName & " vs " & oPlay.VisitClubName, strLocalFolder)
                    If mXMLDownloadPlay Is Nothing Then
                        mXMLDownloadPlay = oPlay
                        mTimerXMLDownloaded.Start()
                        RaiseEvent DownloadingXML(oPlay.PlayId)
                    End If
                    bolSuccess = False
                    Exit Function
                End If

                'create the XML document based on the file location
                If sXMLFile <> "" Then
                    oXMLDoc = New XmlDocument()
                    ' FileShare.ReadWrite lets the file be opened even while another process still
                    ' holds it open for writing.
                    streamLocation = New System.IO.FileStream(sXMLFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                    Try
                        oXMLDoc.Load(streamLocation)
                    Finally
                        streamLocation.Close()
                        streamLocation.Dispose()
                    End Try
                    gLoadedXML = oXMLDoc
                    gLoadedXMLFileName = IO.Path.GetFileName(sXMLFile)
                    gLoadedXMLFilePath = sXMLFile
                Else
                    bolSuccess = False
                    Exit Function
                End If
            End If


            'determine if it's the new version 3 XML file or the old version 2.
            Dim eVersion As eXMLVersion
            ' The version comes only from a "_v3.xml" suffix on the file name or the document's
            ' base URI. Every other name is parsed as v2.
            If Right(sXMLFile, 7) = "_v3.xml" Or Right(gLoadedXML.BaseURI, 7) = "_v3.xml" Then
                eVersion = eXMLVersion.v3
            Else
                eVersion = eXMLVersion.v2
            End If


            'Its the old v2 XML file.
            If eVersion = eXMLVersion.v2 Then
                Dim oXMLNodeList As XmlNodeList
                Dim MediaFileNamesAndSource As String = ""
                ' A game's media items are parsed only the first time the game is seen. Later
                ' plays of the same game reuse the locator entries and skip this loop.
                oXMLNodeList = oXMLDoc.SelectNodes("NFLGameVideo/Game/Media")
                Dim oLocatorGame As LocatorGame
                If gLocatorGames.GetGame(oPlay.Gamekey) Is Nothing Then
                    oLocatorGame = New LocatorGame(oPlay.Gamekey)
                    oLocatorGame.XMLPath = sXMLFile
                    Dim alternaterelativepath As String = ""
                    For Each oXMLMediaRef In oXMLNodeList
                        Dim filename As String = oXMLMediaRef.ChildNodes(0).Attributes.GetNamedItem("FileName").Value
                        Dim filenamewithoutextension As String = IO.Path.GetFileNameWithoutExtension(filename)
                        Dim relativepath As String
                        'Playfilmnamefromdatabase were M2G.mpg
                        If IO.Path.GetDirectoryName(filename) <> "" Then
                            relativepath = IO.Path.Combine(IO.Path.GetDirectoryName(filename), filenamewithoutextension)
                        Else
                            relativepath = IO.Path.Combine(vidPlayTypePath, filenamewithoutextension)
                            alternaterelativepath = IO.Path.Combine(oPlay.League & "\" & oPlay.Season & "\" & oPlay.SeasonType & "\" & oPlay.Week, filenamewithoutextension)
                        End If
                        oLocatorGame.LocatorMediaItems.AddMediaItem(oXMLMediaRef.Attributes.GetNamedItem("ID").Value, filenamewithoutextension, relativepath, alternaterelativepath, Double.Parse(oXMLMediaRef.Attributes("FramesPerSecond").Value, System.Globalization.CultureInfo.InvariantCulture))
                    Next
                    gLocatorGames.Items.Add(oLocatorGame)
                    oLocatorGame.LocatorMediaItems.LocateMedia()
                End If

                ' If no Play element has this PlayId, oXMLPlay is Nothing. The loop below then
                ' throws, and the function returns False.
                oXMLPlay = oXMLDoc.SelectSingleNode("NFLGameVideo/Game/Plays/Play[@PlayId='" & oPlay.PlayId & "']")
                oVideoClips = oPlay.VideoClips
                Dim MarkIn As Long
                Dim MarkOut As Long
                Dim MediaId As String
                For Each oXMLMedia In oXMLPlay.ChildNodes
                    oLocatorMediaItem = gLocatorGames.GetGame(oPlay.Gamekey).LocatorMediaItems.GetMediaItem(oXMLMedia.Attributes("ID").Value)
                    'the locationmediaitem must exist on the system and be on the hard drive or have a relative path otherwise don't add to Bins
                    If Not ((oXMLMedia.Attributes("MarkInFrame").Value = "") Or (oXMLMedia.Attributes("MarkOutFrame").Value = "")) Then
                        ' An entry is skipped only when it repeats the previous entry's ID, raw
                        ' MarkInFrame and raw MarkOutFrame. A duplicate further down the list is
                        ' kept. For the first entry, the comparison is against 0, 0 and Nothing.
                        If Not ((CDbl(oXMLMedia.Attributes("MarkInFrame").Value) = MarkIn) And (CDbl(oXMLMedia.Attributes("MarkOutFrame").Value) = MarkOut) And (oXMLMedia.Attributes("ID").Value = MediaId)) Then
                            oVideoClip = New VideoClip
                            oVideoClip.Source = oXMLMedia.Attributes("Source").Value
                            oVideoClip.Orientation = oXMLMedia.Attributes("Location").Value
                            If InStr(oXMLMedia.Attributes("ID").Value, "TVBroadcast") <> 0 OrElse InStr(oXMLMedia.Attributes("ID").Value, "Network") <> 0 Then
                                If oVideoClip.Source = "" Then
                                    oVideoClip.Source = "Network"
                                End If
                                ' Broadcast and All29 marks are moved earlier by
                                ' gSecondsBeforeBallsnap. With MarkInFrame 9000, 3 seconds and
                                ' 29.97 fps: 9000 - 89.91 = 8910.09, and CLng gives 8910. Only
                                ' MarkOut is clamped to -1, so MarkIn can go below zero.
                                oVideoClip.MarkIn = CLng(CDbl(oXMLMedia.Attributes("MarkInFrame").Value) - (gSecondsBeforeBallsnap * oLocatorMediaItem.Framerate))
                                oVideoClip.MarkOut = CLng(CDbl(oXMLMedia.Attributes("MarkOutFrame").Value) - (gSecondsBeforeBallsnap * oLocatorMediaItem.Framerate))
                                If oVideoClip.MarkOut < -1 Then
                                    oVideoClip.MarkOut = -1
                                End If
                            ElseIf InStr(oXMLMedia.Attributes("ID").Value, "All29") <> 0 Then
                                If oVideoClip.Source = "" Then
                                    oVideoClip.Source = "All29"
                                End If
                                oVideoClip.MarkIn = CLng(CDbl(oXMLMedia.Attributes("MarkInFrame").Value) - (gSecondsBeforeBallsnap * oLocatorMediaItem.Framerate))
                                oVideoClip.MarkOut = CLng(CDbl(oXMLMedia.Attributes("MarkOutFrame").Value) - (gSecondsBeforeBallsnap * oLocatorMediaItem.Framerate))
                                If oVideoClip.MarkOut < -1 Then
                                    oVideoClip.MarkOut = -1
                                End If
                            Else
                                oVideoClip.MarkIn = CLng(oXMLMedia.Attributes("MarkInFrame").Value)
                                oVideoClip.MarkOut = CLng(oXMLMedia.Attributes("MarkOutFrame").Value)
                            End If
                            ' The raw, unshifted frame values are what the next entry is compared
                            ' against.
                            MarkIn = CLng(oXMLMedia.Attributes("MarkInFrame").Value)
                            MarkOut = CLng(oXMLMedia.Attributes("MarkOutFrame").Value)
                            MediaId = oXMLMedia.Attributes("ID").Value
                            oVideoClip.FileName = gLocatorGames.GetGame(oPlay.Gamekey).LocatorMediaItems.GetMediaItem(oXMLMedia.Attributes("ID").Value).FileName
                            oVideoClip.LocationMediaItemID = oXMLMedia.Attributes("ID").Value
                            oVideoClip.Name = oPlay.PossessionTeam & " " & CInt(oPlay.Down) & "-" & CInt(oPlay.YardsToGo) & " " & oPlay.YardLine
                            oVideoClip.Description = oPlay.PlayDescription
                            If IO.Path.GetDirectoryName(oVideoClip.FileName) <> "" Then
                                oVideoClip.RelativePath = oVideoClip.FileName
                                oVideoClip.FileName = IO.Path.GetFileName(oVideoClip.FileName)
                            Else
                                oVideoClip.RelativePath = IO.Path.Combine(vidPlayTypePath, oVideoClip.FileName)
                            End If
                            oVideoClip.FullPath = ""
                            oVideoClips.Add(oVideoClip)
                        End If
                    End If
                Next

            Else

                ' The following code is for the new version 3 XML.

                'initialize variables to empty used to refreshing later in code.
                Dim CameraSourceName As String = ""
                Dim CameraSourceDescription As String = ""
                Dim CameraSourceSortOrder As Integer = -1
                Dim CameraSourceCardinalDirection As String = ""
                Dim CameraSourceGPSCoordinates As String = ""
                Dim CameraSourceRelativeCoordinates As String = ""
                Dim CameraSourceNativeBitrate As String = ""

                Dim oXMLNodeList As XmlNodeList
                ' These variables are declared outside the loop and are only overwritten when an
                ' attribute is non-empty. A camera source with an empty attribute therefore
                ' inherits the previous source's value. The first source falls back to empty, -1
                ' or 29.97 fps.
                oXMLNodeList = oXMLDoc.SelectNodes("NFLGameVideo/Game/CameraSourcesCollection/CameraSource")
                Dim MediaFileNamesAndSource As String = ""

                Dim oLocatorGame As LocatorGame
                'in some cases, we are passed a play when the game has already been loaded so there is no action,
                'in some cases, we are passed a play when the game has NOT already been loaded so we add it,
                If gLocatorGames.GetGame(oPlay.Gamekey) Is Nothing Then
                    oLocatorGame = New LocatorGame(oPlay.Gamekey)
                    oLocatorGame.XMLPath = sXMLFile

                    'set the play type path now that we've resolved the document.
                    vidPlayTypePath = oPlay.League & "\" & oPlay.Season & "\" & oPlay.SeasonType & "\" & oPlay.Week & "\" & oPlay.HomeClubName & " vs " & oPlay.VisitClubName

                    'loops all the mediaNodes...
                    For Each oXMLMediaRef In oXMLNodeList
                        'since we selected it and put this in an XMLNodeList, we need to traverse down more for the Name,Description, and GPSCoordinates
                        If oXMLMediaRef.Attributes("Name").Value <> "" Then
                            CameraSourceName = oXMLMediaRef.Attributes("Name").Value
                        End If
                        If oXMLMediaRef.Attributes("Description").Value <> "" Then
                            CameraSourceDescription = oXMLMediaRef.Attributes("Description").Value
                        End If
                        If oXMLMediaRef.Attributes("SortOrder").Value <> "" Then
                            CameraSourceSortOrder = CInt(oXMLMediaRef.Attributes("SortOrder").Value)
                        End If
                        If oXMLMediaRef.Attributes("CardinalDirection").Value <> "" Then
                            CameraSourceCardinalDirection = oXMLMediaRef.Attributes("CardinalDirection").Value
                        End If
                        If oXMLMediaRef.Attributes("GPSCoordinates").Value <> "" Then
                            CameraSourceGPSCoordinates = oXMLMediaRef.Attributes("GPSCoordinates").Value
                        End If
                        If oXMLMediaRef.Attributes("RelativeCoordinates").Value <> "" Then
                            CameraSourceRelativeCoordinates = oXMLMediaRef.Attributes("RelativeCoordinates").Value
                        End If
                        If oXMLMediaRef.Attributes("NativeBitrate").Value <> "" Then
                            CameraSourceNativeBitrate = oXMLMediaRef.Attributes("NativeBitrate").Value
                        End If
                        If oXMLMediaRef.Attributes("FramesPerSecond").Value <> "" Then
                            dblFramesPerSecond = Double.Parse(oXMLMediaRef.Attributes("FramesPerSecond").Value, System.Globalization.CultureInfo.InvariantCulture)
                        End If

                        'Get the cameraSource ID.  Feed that ID into the function to create a media item for it.  
                        'In the next loop below, you'll get a feed that keys against it.
                        oLocatorGame.LocatorCameraSources.AddCameraSource(oXMLMediaRef.Attributes.GetNamedItem("ID").Value, CameraSourceName, CameraSourceDescription, CameraSourceSortOrder, CameraSourceCardinalDirection, CameraSourceGPSCoordinates, CameraSourceRelativeCoordinates, CameraSourceNativeBitrate, dblFramesPerSecond)
                    Next
                    gLocatorGames.Items.Add(oLocatorGame)

                End If

                'initialize plays
                oXMLPlay = oXMLDoc.SelectSingleNode("NFLGameVideo/Game/PlaysCollection/Play[@PlayId='" & oPlay.PlayId & "']")
                oVideoClips = oPlay.VideoClips

                Dim oLocatorCameraSource As LocatorCameraSource = Nothing
                Dim oCameraXMLNode As XmlNode = Nothing
                Dim oChunkArr As Chunk
                Dim oChunkMediaFile As Chunk.MediaFile

                'begin merged camera source information into play so that video lookup function can find files.
                Dim colCameraSources As SortedDictionary(Of Integer, XmlNode) = SortCameraSources(oXMLPlay.ChildNodes(0).ChildNodes)
                If colCameraSources Is Nothing Then
                    Throw New Exception("Error parsing play Camera Sources from v3 xml file for this game.")
                Else
                    For Each oCameraXMLNode In colCameraSources.Values
                        oVideoClip = New VideoClip()
                        oLocatorCameraSource = gLocatorGames.GetGame(oPlay.Gamekey).LocatorCameraSources.GetCameraSource(oCameraXMLNode.Attributes("ID").Value)
                        ' A "Truck" camera is shown as the Network source.
                        If oCameraXMLNode.Attributes("Name").Value = "Truck" Then
                            oVideoClip.Source = "Network"
                        Else
                            oVideoClip.Source = oCameraXMLNode.Attributes("Name").Value
                        End If
                        'must add all the chunks into the video clip
                        For Each oChunkXMLNode As XmlNode In oCameraXMLNode.ChildNodes(0).ChildNodes
                            oChunkArr = New Chunk()
                            oChunkArr.ID = oChunkXMLNode.Attributes("ID").Value
                            oChunkArr.StartTimeUTC = oChunkXMLNode.Attributes("StartTimeUTC").Value
                            oChunkArr.EndTimeUTC = oChunkXMLNode.Attributes("EndTimeUTC").Value
                            oChunkArr.AccurateTimes = CBool(oChunkXMLNode.Attributes("AccurateTimes").Value)
                            oChunkArr.cameraSourceID = oCameraXMLNode.Attributes("ID").Value
                            oVideoClip.collChunks.Add(oChunkArr)
                            For Each oChunkMFXMLNode As XmlNode In oChunkXMLNode.ChildNodes
                                oChunkMediaFile = New Chunk.MediaFile()
                                oChunkMediaFile.FileName = oChunkMFXMLNode.Attributes("FileName").Value
                                oChunkMediaFile.Type = oChunkMFXMLNode.Attributes("Type").Value
                                oChunkMediaFile.Bitrate = oChunkMFXMLNode.Attributes("Bitrate").Value
                                oChunkMediaFile.FramesPerSecond = Double.Parse(oChunkMFXMLNode.Attributes("FramesPerSecond").Value, System.Globalization.CultureInfo.InvariantCulture)
                                oChunkMediaFile.MarkInFrame = CLng(oChunkMFXMLNode.Attributes("MarkInFrame").Value)
                                oChunkMediaFile.MarkOutFrame = CLng(oChunkMFXMLNode.Attributes("MarkOutFrame").Value)
                                oChunkMediaFile.RelativePath = IO.Path.Combine(oPlay.League & "\" & oPlay.Season & "\" & oPlay.SeasonType & "\" & oPlay.Week & "\" & oPlay.HomeClubName & " vs " & oPlay.VisitClubName, oChunkMediaFile.FileName)
                                ' The camera-source variant adds a four-digit folder. For example,
                                ' camera ID "3" and file name f give "...\<home> vs
                                ' <visit>\0003\f". CInt throws on a non-numeric ID.
                                oChunkMediaFile.RelativePathCameraSource = IO.Path.Combine(oPlay.League & "\" & oPlay.Season & "\" & oPlay.SeasonType & "\" & oPlay.Week & "\" & oPlay.HomeClubName & " vs " & oPlay.VisitClubName & "\" & Format(CInt(oChunkArr.cameraSourceID), "0000"), oChunkMediaFile.FileName)
                                oChunkMediaFile.FullPath = ""
                                oChunkArr.collMediaFiles.Add(oChunkMediaFile)
                                ' Only the first media file in chunk "000" at one of the user's two
                                ' quality bitrates produces a clip. A camera source without such a
                                ' file still has its chunks parsed, but it adds nothing to the
                                ' play's clips.
                                If oChunkXMLNode.Attributes("ID").Value = "000" AndAlso (oChunkMFXMLNode.Attributes("Bitrate").Value = UserVideoQualityBitrate(oLocatorCameraSource) Or oChunkMFXMLNode.Attributes("Bitrate").Value = UserVideoQualityBitrateOption2(oLocatorCameraSource)) AndAlso oVideoClips.IndexOf(oVideoClip) < 0 Then
                                    oVideoClip.MarkIn = CLng(oChunkMFXMLNode.Attributes("MarkInFrame").Value)
                                    oVideoClip.MarkOut = CLng(oChunkMFXMLNode.Attributes("MarkOutFrame").Value)
                                    oVideoClip.Orientation = oLocatorCameraSource.Orientation
                                    oVideoClip.FileName = oChunkMFXMLNode.Attributes("FileName").Value
                                    oVideoClip.LocationCameraSourceID = oLocatorCameraSource.ID
                                    oVideoClip.Name = oLocatorCameraSource.Name
                                    oVideoClip.Description = oLocatorCameraSource.Description
                                    oVideoClip.RelativePath = IO.Path.Combine(oPlay.League & "\" & oPlay.Season & "\" & oPlay.SeasonType & "\" & oPlay.Week & "\" & oPlay.HomeClubName & " vs " & oPlay.VisitClubName, oVideoClip.FileName)
                                    oVideoClip.RelativePathCameraSource = IO.Path.Combine(oPlay.League & "\" & oPlay.Season & "\" & oPlay.SeasonType & "\" & oPlay.Week & "\" & oPlay.HomeClubName & " vs " & oPlay.VisitClubName & "\" & Format(CInt(oChunkArr.cameraSourceID), "0000"), oChunkMediaFile.FileName)
                                    oVideoClip.FullPath = ""
                                    oVideoClips.Add(oVideoClip)
                                End If
                            Next
                        Next
                    Next
                End If

            End If

            oXMLDoc = Nothing
            oXMLPlay = Nothing
            oXMLMediaRef = Nothing
            oXMLMedia = Nothing

            'the function executed sucessfully
            bolSuccess = True

        Catch ex As Exception
            Trace.WriteLine("Error in function 'GetMediaSourcesForPlayFromXML'. Error: " & ex.Message)
        End Try

        Return bolSuccess

    End Function

    Public Shared Function SortCameraSources(ByVal oNodeList As XmlNodeList) As SortedDictionary(Of Integer, XmlNode)
        'get the list of chunks
        Dim colResult As New SortedDictionary(Of Integer, XmlNode)
        Try
            'sort in the order expected down at the bottom of the page after bins up top
            For Each oCameraSource As XmlNode In oNodeList
                ' The ID attribute is compared as a number, so "03" also matches 3. The keys set
                ' the display order: ID 3 first, then 4, 6, 1, 2 and 7. Any other ID, such as 5,
                ' is left out. A non-numeric or repeated ID throws inside the Try, and the
                ' function returns Nothing.
                If oCameraSource.Attributes("ID").Value = 1 Then
                    colResult.Add(4, oCameraSource)
                ElseIf oCameraSource.Attributes("ID").Value = 2 Then
                    colResult.Add(5, oCameraSource)
                ElseIf oCameraSource.Attributes("ID").Value = 3 Then
                    colResult.Add(1, oCameraSource)
                ElseIf oCameraSource.Attributes("ID").Value = 4 Then
                    colResult.Add(2, oCameraSource)
                ElseIf oCameraSource.Attributes("ID").Value = 6 Then
                    colResult.Add(3, oCameraSource)
                ElseIf oCameraSource.Attributes("ID").Value = 7 Then
                    colResult.Add(6, oCameraSource)
                End If
            Next

            'return the sorted dictionary
            Return colResult
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Fills oPlay.VideoClips and sets IsVideoFound and VideoMissingAngles. The order is: XML
    ''' clips, v3 camera files by bitrate, v2 locator media, coach scoreboard, sideline and endzone
    ''' files by play id, and finally the individual network file. It has no Try, so exceptions
    ''' reach the caller.
    ''' </summary>
    Friend Sub FindVideoForPlay(ByRef oPlay As Play, Optional ByVal sComment As String = "")
        Dim GamekeyPath As String
        Dim CoachEvalPath, AnalyticalPath As String
        Dim PlayId As String = Format(oPlay.PlayId, "000000")
        Dim GameId As String = oPlay.Gamekey
        Dim vidPlayTypePath As String = oPlay.League & "\" & oPlay.Season & "\" & oPlay.SeasonType & "\" & oPlay.Week & "\" & oPlay.HomeClubName & " vs " & oPlay.VisitClubName
        Dim oVideoBasePath As [Global].VideoPath
        Dim FullPath As String = ""
        Dim oVideoClips As VideoClips
        Dim oVideoClip As VideoClip
        Dim oLocatorMediaItem As LocatorMediaItem
        Dim AbortVideo As Boolean
        Dim LocationMediaItemIDNetwork As Boolean

        'if CV is enabled and on a search screen or in global search lets just exit if we have a play in Play History.
        Dim PlayHasCloudDownloadRequest As Boolean = gCloudVideoEnabled AndAlso mediaCenterRequests.Count > 0

        'a secondary check to make sure playview clips are there for each play
        ' a problem is in global search when the original active play # is searched and its static media
        '   it never looks for playview clips. This will look for playview clips if they dont exist for this play.
        ' in other cases when a play with static media and playviews is visible in the active list AND in playhistory
        '   it also does not expect to see static media in a playview query. so add them here.
        ' A play that arrives with no clips (a v2 game's, a search's) takes them from the game XML below.
        Dim bolNoClips As Boolean = oPlay.VideoClips.Count = 0
        AddDummyVideoClips(sComment, oPlay.VideoClips, oVideoClip)

        If abortFindVideo Or oPlay.IsVideoFound Then
            Exit Sub
        End If

        If findVideoForSearch Or bolNoClips Then
            If gCloudVideoEnabled Or bolNoClips Then
                ' With cloud video on, or for a play that came with no clips, the whole list,
                ' placeholders included, is cleared so that the XML clips replace it.
                oPlay.VideoClips.Clear()
            End If
            GetMediaSourcesForPlayFromXML(oPlay)
        End If

        Dim missingFileNames As New List(Of String)

        'find media already handled by play from ComputeStartEndFrames... first check the 1st clip in the play.
        If oPlay.VideoClips.Count > 0 Then
            'all checking for this file is done with the first clip's source in the play.
            '   since the first clip is the most "interesting" view, all other views
            '   are irrelevent to search network before gsecondsbefore balsnap 
            Dim vidClip = oPlay.VideoClips(0)
            If gCloudVideoEnabled Then
                ' Only a first clip that was not built from the XML takes this path, and only
                ' while the play is neither queued nor downloading.
                If vidClip.LocationMediaItemID Is Nothing And vidClip.LocationCameraSourceID Is Nothing And Not CloudDownloadService.CloudDownloadServiceAPI.PlayIsQueued(oPlay.PlayId) And Not IsPlayDownloading(oPlay.PlayId) Then
                    If vidClip.FullPath = "" Then
                        GetFullPaths(oPlay)
                    End If
                    'scenario for CoachScoreboard where the file hasn't been set but we know its missing in the database and cloud.
                    If vidClip.FullPath = "" Then
                        For Each VidClipLoop As VideoClip In oPlay.VideoClips
                            If VidClipLoop.FullPath = "" And VidClipLoop.FileName <> "" Then
                                ' FileName must have at least 28 characters. Characters 14 to 28
                                ' become the missing-angle key, and a shorter name throws to the
                                ' caller.
                                missingFileNames.Add(VidClipLoop.FileName.Substring(13, 15))
                                ' The same list object is assigned each time, and keys added
                                ' further down land in it too.
                                oPlay.VideoMissingAngles = missingFileNames
                            End If
                        Next
                    End If
                End If
            Else
                If vidClip.LocationMediaItemID Is Nothing And vidClip.LocationCameraSourceID Is Nothing Then
                    If vidClip.FullPath = "" Then
                        GetFullPaths(oPlay)
                    End If
                    If oPlay.IsVideoFound Then 'If any clip is already found there is nothing else to do.
                        Exit Sub
                    End If
                End If
            End If
        End If

        Dim gamekey As String = oPlay.Gamekey
        PlayId = Format(oPlay.PlayId, "000000")
        Dim gamekeyRelativePath As String = oPlay.League & "\" & oPlay.Season & "\" & oPlay.SeasonType & "\" & oPlay.Week & "\" & oPlay.HomeClubName & " vs " & oPlay.VisitClubName
        oVideoClips = oPlay.VideoClips
        Dim dir As DirectoryInfo
        Dim lg As LocatorGame = gLocatorGames.GetGame(oPlay.Gamekey)

        'playview from xml.  this code activates if v3 version only        
        If lg IsNot Nothing AndAlso lg.LocatorCameraSources.Items.Count > 0 Then
            For Each playClip As VideoClip In oPlay.VideoClips
                For Each oVideoBasePath In gArrVideoBasePath
                    'Make sure this video path is connected
                    If Not (oVideoBasePath.State = [Global].VideoPathState.Offline Or oVideoBasePath.State = [Global].VideoPathState.Disabled) Then
                        Dim relativePathFromXML As String = ""
                        Dim pathCurrentQuality As String = ""
                        Dim pathCurrentCameraSource As String = ""
                        Dim camSource As LocatorCameraSource = lg.LocatorCameraSources.GetCameraSource(playClip.LocationCameraSourceID)
                        For Each oChunk As Chunk In playClip.collChunks
                            For Each chunkMedia As Chunk.MediaFile In oChunk.collMediaFiles
                                ' The native-bitrate file gives each chunk's fallback path.
                                If chunkMedia.Bitrate = camSource.NativeBitrate Then
                                    pathCurrentQuality = IO.Path.Combine(oVideoBasePath.Path, chunkMedia.RelativePath)
                                    pathCurrentCameraSource = IO.Path.Combine(oVideoBasePath.Path, chunkMedia.RelativePathCameraSource)
                                    Exit For
                                End If
                            Next
                            For Each chunkMedia As Chunk.MediaFile In oChunk.collMediaFiles
                                'if the source for this playang doesn't exist and user is selecting smallest bitrates, 
                                'then find files for the big bitrate and calculate the name for user bitrate
                                If chunkMedia.Bitrate = UserVideoQualityBitrate(camSource) Or chunkMedia.Bitrate = UserVideoQualityBitrateOption2(camSource) Then 'if the plan is to use smallest videos, then the clip may not exist so swap the bitrate
                                    'if the bitrate between native and current change append directory
                                    If IO.Directory.Exists(IO.Path.GetDirectoryName(pathCurrentCameraSource)) Then
                                        'if chunkmedia.relativepathpath + chunk.ID exists, then use it for markin and path otherwise use source with current quality. 
                                        'if source is not null, this was derived by locator so ignore the if
                                        relativePathFromXML = IO.Path.Combine(oVideoBasePath.Path, chunkMedia.RelativePathCameraSource)
                                        ' When the camera-source folder exists, its path is
                                        ' preferred. The chunk's RelativePath is rewritten to it,
                                        ' so later calls keep using it.
                                        pathCurrentQuality = pathCurrentCameraSource
                                        chunkMedia.RelativePath = chunkMedia.RelativePathCameraSource
                                        ' Chunk IDs are strings such as "000". Comparing with 0 is
                                        ' numeric, so "000" = 0 is True.
                                        If oChunk.ID = 0 Then
                                            'the 1st chunk is the current so its the default relative path displayed in the UI. 
                                            playClip.RelativePath = chunkMedia.RelativePathCameraSource
                                        End If
                                    Else
                                        relativePathFromXML = IO.Path.Combine(oVideoBasePath.Path, chunkMedia.RelativePath)
                                    End If
                                    ' The file at the user's quality wins, and the native-bitrate
                                    ' file is the fallback. Only chunk 0 sets the clip's FullPath.
                                    If IO.File.Exists(relativePathFromXML) Then
                                        If chunkMedia.FullPath = "" Then
                                            chunkMedia.FullPath = relativePathFromXML
                                            If oChunk.ID = 0 Then
                                                'the 1st chunk is the current so its the default relative path displayed in the UI. 
                                                playClip.FullPath = relativePathFromXML
                                            End If
                                        End If
                                        FullPath = relativePathFromXML
                                        oPlay.IsVideoFound = True
                                        Exit For
                                    ElseIf IO.File.Exists(pathCurrentQuality) Then
                                        chunkMedia.FullPath = pathCurrentQuality
                                        If oChunk.ID = 0 Then
                                            'the 1st chunk is the current so its the default relative path displayed in the UI. 
                                            playClip.FullPath = pathCurrentQuality
                                        End If
                                        FullPath = pathCurrentQuality
                                        oPlay.IsVideoFound = True
                                        Exit For
                                    End If 'fileexists
                                End If
                            Next
                        Next
                        ' Once this clip has a path, the remaining base paths are skipped for it.
                        If Not playClip.FullPath = "" Then
                            oPlay.IsVideoFound = True
                            Exit For
                        End If
                    End If
                Next
            Next
            ' While any cloud request is pending, the method goes on to record missing angles
            ' instead of returning.
            If oPlay.IsVideoFound And Not PlayHasCloudDownloadRequest Then
                Exit Sub
            End If
        End If

        If lg IsNot Nothing AndAlso lg.LocatorCameraSources.Items.Count > 0 Then
            For Each oVideoClip In oPlay.VideoClips
                'if PlayHasCloudDownloadRequest or IsPlayDownloading(oPlay.PlayId) true is in play history so skip that.
                If gCloudVideoEnabled AndAlso (CloudDownloadService.CloudDownloadServiceAPI.PlayIsQueued(oPlay.PlayId) Or IsPlayDownloading(oPlay.PlayId)) Then
                    Exit For
                End If

                ' Missing angles are recorded only when the game XML sits on the same drive root
                ' as the cloud download folder.
                If IO.Path.GetPathRoot(lg.XMLPath) = IO.Path.GetPathRoot(gCloudVideoDownloadPath) Then
                    If gCloudVideoEnabled Then
                        Dim camSource As LocatorCameraSource = lg.LocatorCameraSources.GetCameraSource(oVideoClip.LocationCameraSourceID)

                        For Each oChunk As Chunk In oVideoClip.collChunks
                            For Each chunkMedia As Chunk.MediaFile In oChunk.collMediaFiles
                                'find the corresponding Quality bitrate 
                                If chunkMedia.Bitrate = UserVideoQualityBitrate(camSource) Or chunkMedia.Bitrate = UserVideoQualityBitrateOption2(camSource) Then
                                    If (chunkMedia.FullPath <> "" AndAlso Not File.Exists(chunkMedia.FullPath)) Or chunkMedia.FullPath = "" Then
                                        'allow cloud to try if all 5-digits of orientation and 3 digits of bitrate didnt match
                                        missingFileNames.Add("_" & Format(CInt(camSource.ID), "0000") & "_" & Format(CInt(oChunk.ID), "000") & "_" & Format(CInt(chunkMedia.Bitrate), "00000"))
                                        oPlay.VideoMissingAngles = missingFileNames
                                    End If
                                End If
                            Next
                        Next
                    End If
                End If
            Next
            ' A found play still falls through when angles are missing, which leads into the coach
            ' file search.
            If oPlay.IsVideoFound And missingFileNames.Count = 0 Then
                Exit Sub
            End If

        Else
            For Each oVideoClip In oVideoClips
                'This is used when the XML is first downloaded to indicate that
                'The Network Still exists in the playview.
                If oVideoClip.LocationMediaItemID IsNot Nothing AndAlso lg IsNot Nothing Then
                    oLocatorMediaItem = lg.LocatorMediaItems.GetMediaItem(oVideoClip.LocationMediaItemID)
                    If Not oLocatorMediaItem Is Nothing Then
                        oVideoClip.RelativePath = oLocatorMediaItem.RelativePath
                        If oLocatorMediaItem.MediaExists Then
                            oVideoClip.Annotations = sComment
                            oVideoClip.FullPath = oLocatorMediaItem.FullPath
                            ' True unless the ID contains both "TVBroadcast" and "Network".
                            If InStr(oVideoClip.LocationMediaItemID, "TVBroadcast") = 0 Or InStr(oVideoClip.LocationMediaItemID, "Network") = 0 Then
                                LocationMediaItemIDNetwork = True
                            End If
                        End If
                    End If
                End If
            Next
            If LocationMediaItemIDNetwork Then
                oPlay.IsVideoFound = True
                ' The individual network search is skipped only when an earlier search found none
                ' for this game.
                If Not lg.SearchedForNetworkIndividualClips Or (lg.SearchedForNetworkIndividualClips And lg.NetworkIndividualClipsExist) Then
                    FindIndividualNetworkFile(oVideoClips, oPlay, gamekeyRelativePath, PlayId)
                End If
                Exit Sub
            End If
        End If
        'Still here so file not found in the database
        'if no video files in the database with a relative path and it cannnot be pulled from the XML or CV, then create dummy video clip entries for future searching of the play
        If oVideoClips.Count = 0 Then
            oVideoClip = New VideoClip()
            oVideoClip.Source = "CoachSideline"
            oVideoClip.FileName = ""
            oVideoClip.Annotations = sComment
            oVideoClips.Add(oVideoClip)

            oVideoClip = New VideoClip()
            oVideoClip.Source = "CoachEndzone"
            oVideoClip.FileName = ""
            oVideoClip.Annotations = sComment
            oVideoClips.Add(oVideoClip)

            'for the less well-known scenario of searching where the 1st RC production criteria has no clips but the same search for media center does
            'due to missing scoreboards, we found a 'blue' play that's first actual playview would be a network clip
        ElseIf oVideoClips.Count = 1 And findVideoForSearch = True AndAlso oVideoClips(0).Source = "Network" Then
            oVideoClip = New VideoClip()
            oVideoClip.Source = "CoachSideline"
            oVideoClip.FileName = ""
            oVideoClip.Annotations = sComment
            oVideoClips.Insert(0, oVideoClip)

            oVideoClip = New VideoClip()
            oVideoClip.Source = "CoachEndzone"
            oVideoClip.FileName = ""
            oVideoClip.Annotations = sComment
            oVideoClips.Insert(1, oVideoClip)
        End If

        'if searched for and no individual coach clips, then dont search for them in the future
        If Not (lg Is Nothing) AndAlso (lg.SearchedForIndividualClips And Not lg.IndividualClipExists And Not gCloudVideoEnabled) Then
            oPlay.IsVideoFound = True
            Exit Sub
        End If

        Dim ContinueIsVideoFound As Boolean = False

        ' A scoreboard file found here is inserted at the front. ContinueIsVideoFound then stops
        ' the loop below from searching for it again.
        If Not oVideoClips.Item(0).Source = "CoachScoreboard" And Not UCase(oVideoClips.Item(0).Source) = "SCOREBOARD" Then
            For Each oVideoBasePath In gArrVideoBasePath
                If abortFindVideo Then
                    Exit Sub
                Else
                    If Not (oVideoBasePath.State = [Global].VideoPathState.Offline Or oVideoBasePath.State = [Global].VideoPathState.Disabled) Then
                        GamekeyPath = IO.Path.Combine(oVideoBasePath.Path, gamekeyRelativePath)
                        If Directory.Exists(GamekeyPath) Then
                            FullPath = GetPlayViewPath(GamekeyPath, PlayId, "Scoreboard")
                            If FullPath <> "" Then
                                oVideoClip = New VideoClip()
                                oVideoClip.Source = "CoachScoreboard"
                                oVideoClip.Name = oPlay.PossessionTeam & " " & CInt(oPlay.Down) & "-" & CInt(oPlay.YardsToGo) & " " & oPlay.YardLine
                                oVideoClip.Description = oPlay.PlayDescription
                                oVideoClip.FileName = IO.Path.GetFileNameWithoutExtension(FullPath)
                                oVideoClip.MarkIn = 0
                                oVideoClip.MarkOut = -1
                                oVideoClip.RelativePath = IO.Path.Combine(gamekeyRelativePath, oVideoClip.FileName)
                                oVideoClip.FullPath = FullPath
                                oVideoClip.Annotations = sComment
                                oVideoClips.Insert(0, oVideoClip)
                                ContinueIsVideoFound = True
                                Exit For
                            End If
                        End If
                    End If
                End If
            Next
        End If

        For Each oVideoClip In oVideoClips
            If abortFindVideo Then
                Exit Sub
            Else
                AbortVideo = False
                For Each oVideoBasePath In gArrVideoBasePath
                    If abortFindVideo Then
                        Exit Sub
                    Else
                        If Not (oVideoBasePath.State = [Global].VideoPathState.Offline Or oVideoBasePath.State = [Global].VideoPathState.Disabled) Then
                            ' Paths are built only when PlayId and Season are non-zero and
                            ' SeasonType and Week are non-empty.
                            If oPlay.PlayId <> 0 And oPlay.Season <> 0 And oPlay.SeasonType <> "" And oPlay.Week <> "" Then
                                GamekeyPath = IO.Path.Combine(oVideoBasePath.Path, gamekeyRelativePath)

                                If Directory.Exists(GamekeyPath) Then
                                    ' Sources match the Coach-prefixed name exactly or the bare
                                    ' name in any case, for example "sideline".
                                    If Not ContinueIsVideoFound AndAlso (oVideoClip.Source = "CoachScoreboard" Or UCase(oVideoClip.Source) = "SCOREBOARD") Then
                                        FullPath = GetPlayViewPath(GamekeyPath, PlayId, "Scoreboard")
                                        If Not FullPath = "" Then
                                            oVideoClip.FileName = IO.Path.GetFileNameWithoutExtension(FullPath)
                                            oVideoClip.MarkIn = 0
                                            oVideoClip.MarkOut = -1
                                            oVideoClip.RelativePath = IO.Path.Combine(gamekeyRelativePath, oVideoClip.FileName)
                                            oVideoClip.FullPath = FullPath
                                            AbortVideo = True
                                        End If
                                    ElseIf oVideoClip.Source = "CoachSideline" Or UCase(oVideoClip.Source) = "SIDELINE" Then
                                        FullPath = GetPlayViewPath(GamekeyPath, PlayId, "Sideline")
                                        If Not FullPath = "" Then
                                            oVideoClip.FileName = IO.Path.GetFileNameWithoutExtension(FullPath)
                                            oVideoClip.MarkIn = 0
                                            oVideoClip.MarkOut = -1
                                            oVideoClip.RelativePath = IO.Path.Combine(gamekeyRelativePath, oVideoClip.FileName)
                                            oVideoClip.FullPath = FullPath
                                            AbortVideo = True
                                        End If
                                    ElseIf oVideoClip.Source = "CoachEndzone" Or UCase(oVideoClip.Source) = "ENDZONE" Then
                                        FullPath = GetPlayViewPath(GamekeyPath, PlayId, "Endzone")
                                        If Not FullPath = "" Then
                                            oVideoClip.FileName = IO.Path.GetFileNameWithoutExtension(FullPath)
                                            oVideoClip.MarkIn = 0
                                            oVideoClip.MarkOut = -1
                                            oVideoClip.RelativePath = IO.Path.Combine(gamekeyRelativePath, oVideoClip.FileName)
                                            oVideoClip.FullPath = FullPath
                                            AbortVideo = True
                                        End If
                                    End If
                                    If AbortVideo Then
                                        'When we find a coach file, set the flag to stop seaching the locator database.  
                                        'We no longer care where the .mpg's are located
                                        If lg IsNot Nothing AndAlso Not lg.SearchedForIndividualClips Then
                                            lg.SearchedForIndividualClips = True
                                            lg.IndividualClipExists = True
                                        End If
                                        Exit For
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
                'dont set is video found if the video source is a network clip and only a network clip exists in the database. 
                '   This was set by FindVideoNetwork. This clip may show up when coach view clips can be found
                If oVideoClip.FullPath IsNot Nothing AndAlso oVideoClip.FullPath <> "" Then
                    oPlay.IsVideoFound = True
                ElseIf AbortVideo = False AndAlso Not (oVideoClip.Source = "Network") Then 'If network clip is not found for a play then clear these values...they will be found every time
                    oVideoClip.FullPath = ""
                End If

            End If
        Next

        'searched for and no individual coach clips, then dont search for them in the future
        If Not (lg Is Nothing) AndAlso Not lg.IndividualClipExists AndAlso Not lg.SearchedForIndividualClips Then
            lg.SearchedForIndividualClips = True 'No search individual clips occured so the array items should have a filename (but no path)
            lg.IndividualClipExists = False
        End If

        If Not (lg Is Nothing) AndAlso (Not lg.SearchedForNetworkIndividualClips Or (lg.SearchedForNetworkIndividualClips And lg.NetworkIndividualClipsExist)) Then
            FindIndividualNetworkFile(oVideoClips, oPlay, gamekeyRelativePath, PlayId)
        End If
    End Sub

    'confirms that the cloud is still downloading the file
    Friend Function IsPlayDownloading(PlayID As Integer) As Boolean
        ' Characters 9 to 13 of each request's FileName are compared with the five-digit play id,
        ' so play 1234 matches "01234". A FileName shorter than 13 characters throws. A play id
        ' over 99999 formats to six digits and never matches.
        For Each item In mediaCenterRequests
            If item.FileName.Substring(8, 5) = Format(PlayID, "00000") Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Makes sure six sources exist, in the order scoreboard, sideline, endzone, endzone 2,
    ''' network, All29. videoClipSources is taken before any insert, so only the original clips are
    ''' checked. oVideoClip is ByVal, so the caller's variable is not changed.
    ''' </summary>
    Private Sub AddDummyVideoClips(sComment As String, oVideoClips As VideoClips, oVideoClip As VideoClip)
        Dim videoClipSources As New List(Of String)
        For Each oVidClip As VideoClip In oVideoClips
            videoClipSources.Add(oVidClip.Source)
        Next


        If Not videoClipSources.Any(Function(x) x = "CoachScoreboard" OrElse x = "Scoreboard") Then
            oVideoClip = New VideoClip()
            oVideoClip.Source = "CoachScoreboard"
            oVideoClip.FileName = ""
            oVideoClip.Annotations = sComment
            If oVideoClips.Count = 0 Then
                'will try to find them from cloud download or locator in version change situations
                oVideoClips.Add(oVideoClip)
            Else
                ' Each earlier source was either just inserted or already has an item. The list
                ' therefore always holds at least as many items as the index passed to Insert.
                oVideoClips.Insert(0, oVideoClip)
            End If
        End If

        If Not videoClipSources.Any(Function(x) x = "CoachSideline" OrElse UCase(x) = "SIDELINE") Then
            oVideoClip = New VideoClip()
            oVideoClip.Source = "CoachSideline"
            oVideoClip.FileName = ""
            oVideoClip.Annotations = sComment
            If oVideoClips.Count = 0 Then
                'will try to find them from cloud download or locator in version change situations
                oVideoClips.Add(oVideoClip)
            Else
                oVideoClips.Insert(1, oVideoClip)
            End If
        End If

        If Not videoClipSources.Any(Function(x) x = "CoachEndzone" OrElse x = "Endzone") Then
            oVideoClip = New VideoClip()
            oVideoClip.Source = "CoachEndzone"
            oVideoClip.FileName = ""
            oVideoClip.Annotations = sComment
            If oVideoClips.Count = 0 Then
                'will try to find them from cloud download or locator in version change situations
                oVideoClips.Add(oVideoClip)
            Else
                oVideoClips.Insert(2, oVideoClip)
            End If
        End If

        If Not videoClipSources.Any(Function(x) x = "CoachEndzone2" OrElse x = "Endzone2") Then
            oVideoClip = New VideoClip()
            oVideoClip.Source = "CoachEndzone2"
            oVideoClip.FileName = ""
            oVideoClip.Annotations = sComment
            If oVideoClips.Count = 0 Then
                'will try to find them from cloud download or locator in version change situations
                oVideoClips.Add(oVideoClip)
            Else
                oVideoClips.Insert(3, oVideoClip)
            End If
        End If

        If Not videoClipSources.Any(Function(x) x = "Network" OrElse x = "TVBroadcast") Then
            oVideoClip = New VideoClip()
            oVideoClip.Source = "Network"
            oVideoClip.FileName = ""
            oVideoClip.Annotations = sComment
            If oVideoClips.Count = 0 Then
                'will try to find them from cloud download or locator in version change situations
                oVideoClips.Add(oVideoClip)
            Else
                oVideoClips.Insert(4, oVideoClip)
            End If
        End If

        If Not videoClipSources.Any(Function(x) x = "All29") Then
            oVideoClip = New VideoClip()
            oVideoClip.Source = "All29"
            oVideoClip.FileName = ""
            oVideoClip.Annotations = sComment
            If oVideoClips.Count = 0 Then
                'will try to find them from cloud download or locator in version change situations
                oVideoClips.Add(oVideoClip)
            Else
                oVideoClips.Insert(5, oVideoClip)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds a Network clip from a play-view file on the first online base path that has one. It
    ''' also records on the locator game whether such files exist, so later plays of the game can
    ''' skip the search.
    ''' </summary>
    Private Sub FindIndividualNetworkFile(ByVal oVideoClips As VideoClips, ByVal oPlay As Play, ByVal sRelPathGameFolder As String, ByVal sPlayId As String)

        Dim oLocatorGame As LocatorGame = gLocatorGames.GetGame(oPlay.Gamekey)

        'dont need to search for individual network clip if one exists in the play already
        '   the only time this gets an oVideoClip is in non cloud scenario and that clip has a fullpath but no relativepath
        Dim networkIndividualClipExists As Boolean = False
        For Each oVideoClip As VideoClip In oVideoClips
            If oVideoClip.Source = "Network" Then
                networkIndividualClipExists = True
                Exit For
            End If
        Next

        ' Any clip with Source "Network", placeholder or not, counts as existing and skips the
        ' search.
        If Not networkIndividualClipExists Then
            For Each oVideoBasePath As [Global].VideoPath In gArrVideoBasePath
                If abortFindVideo Then
                    Exit Sub
                Else
                    If Not (oVideoBasePath.State = [Global].VideoPathState.Offline Or oVideoBasePath.State = [Global].VideoPathState.Disabled) Then
                        Dim GamekeyPath As String = IO.Path.Combine(oVideoBasePath.Path, sRelPathGameFolder)
                        If Directory.Exists(GamekeyPath) Then
                            Dim FullPath As String = GetPlayViewPath(GamekeyPath, sPlayId, "Network")
                            If FullPath <> "" Then
                                Dim oVideoClip As New VideoClip
                                oVideoClip.Source = "Network"
                                oVideoClip.Name = oPlay.PossessionTeam & " " & CInt(oPlay.Down) & "-" & CInt(oPlay.YardsToGo) & " " & oPlay.YardLine
                                oVideoClip.Description = oPlay.PlayDescription
                                oVideoClip.FileName = IO.Path.GetFileNameWithoutExtension(FullPath)
                                oVideoClip.MarkIn = 0
                                oVideoClip.MarkOut = -1
                                oVideoClip.RelativePath = IO.Path.Combine(sRelPathGameFolder, oVideoClip.FileName)
                                oVideoClip.FullPath = FullPath
                                oVideoClips.Add(oVideoClip)
                                If oLocatorGame Is Nothing OrElse oLocatorGame.NetworkIndividualClipsExist Then
                                    Exit Sub
                                Else
                                    oLocatorGame.SearchedForNetworkIndividualClips = True
                                    oLocatorGame.NetworkIndividualClipsExist = True
                                    Exit For
                                End If
                            ElseIf Not oLocatorGame Is Nothing AndAlso Not oLocatorGame.SearchedForNetworkIndividualClips Then
                                oLocatorGame.SearchedForNetworkIndividualClips = True
                                oLocatorGame.NetworkIndividualClipsExist = False
                            End If
                        End If
                    End If
                End If
            Next
            If Not oLocatorGame Is Nothing AndAlso Not oLocatorGame.SearchedForNetworkIndividualClips Then
                oLocatorGame.SearchedForNetworkIndividualClips = True
                oLocatorGame.NetworkIndividualClipsExist = False
            End If
        Else
            If Not oLocatorGame Is Nothing AndAlso Not oLocatorGame.SearchedForNetworkIndividualClips Then
                oLocatorGame.SearchedForNetworkIndividualClips = True
                oLocatorGame.NetworkIndividualClipsExist = False
            End If
        End If
    End Sub

    Private Function GetPlayViewPath(ByVal GamekeyPath As String, ByVal PlayId As String, ByVal View As String) As String
        Dim PlayViewPath As String
        ' Play id "1234" with view "Sideline" gives the pattern "*001234_Sideline*.*". CInt throws
        ' on a non-numeric PlayId.
        Dim Files As String() = Directory.GetFiles(GamekeyPath, "*" & Format(CInt(PlayId), "000000") & "_" & View & "*.*")
        If Files.Length > 0 Then
            ' Files ending in ".partial" are passed over. If every match is partial, the result is
            ' empty.
            PlayViewPath = If(Files.FirstOrDefault(Function(x) Not x.EndsWith(".partial")), "")
        Else
            PlayViewPath = ""
        End If
        Return PlayViewPath
    End Function

    'This function updates the status of the video bins in the upper left of the clip tab.
    'It checks both local hard drives and network shares to see if there are videos available.
    Friend Shared Sub CheckVideoPaths()

        Try
            For Each oVideoBasePath As [Global].VideoPath In gArrVideoBasePath
                Try
                    'If the bin has been disabled then don't check connection status
                    If oVideoBasePath.State <> [Global].VideoPathState.Disabled Then
                        Try
                            'first check network shares 
                            If oVideoBasePath.Path.Substring(0, 2) = "\\" Then
                                ' For "\\server\share\video", Split gives "", "", "server", …, so
                                ' the host is item 2. No reply within 1000 ms marks the path
                                ' Offline.
                                If My.Computer.Network.Ping(oVideoBasePath.Path.Split("\")(2), 1000) = False Then
                                    oVideoBasePath.State = [Global].VideoPathState.Offline
                                    Continue For
                                End If
                            End If
                        Catch ex As Exception
                            oVideoBasePath.State = [Global].VideoPathState.Offline
                            Continue For
                        End Try

                        'Then check all paths for connectivity
                        Dim objDir As DirectoryInfo = New DirectoryInfo(oVideoBasePath.Path)
                        ' Listing subfolders is the connectivity probe. An IOException marks the
                        ' path Offline; any other exception leaves the state as it was.
                        objDir.GetDirectories()
                        oVideoBasePath.State = [Global].VideoPathState.Connected
                    End If
                Catch ex As IOException
                    oVideoBasePath.State = [Global].VideoPathState.Offline
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
        End Try


    End Sub

End Class
