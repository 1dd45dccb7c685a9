' Builds play lists for the control from three kinds of source: an MP4 paired with an XML exchange
' file, an offline playlist file or in-memory playlist, and a recording with tags or DVR plays.
' Each loader turns its source into a List(Of Play). Each Play carries VideoClips with mark-in and
' mark-out frames and a media path, and the list goes to LoadPlayList or to ucPlayList. Loaders
' that replace the current content first clear media and plays and reset the shared playback-mode
' flags (isPlayingMXFFile, isPlayingVendorDisk, _isPlaying, _isPlayingFile). LoadVisionPlaylist
' parses a file and passes the result to PlayMemoryPlaylist, which can also be called directly
' with a playlist already in memory.
Imports System.ComponentModel
Imports System.IO
Imports AxCalroMex
Imports Microsoft.Office.Interop
Imports CalroMex
Imports JalnoTra
Imports CalmeTia.Models
Imports CalmeTia.UserControls
Imports Telerik.WinControls
Imports System.Linq
Imports System.Threading.Thread

Namespace UserControls
Partial Public Class PlaySelectorControl
    Inherits UserControl
    Implements ISubscriber

#Region "Local Variables for Properties"

    ''' <summary>
    ''' Set to True only when LoadMP4FileWithXchange is given a non-empty relative path, and False
    ''' on every other call of that method.
    ''' </summary>
    Private isTagAvailable As Boolean

#End Region

#Region "Local Variables"

    ''' <summary>
    ''' One instance is reused by every PlayMemoryPlaylist call; its bGetPlayDescription and mError
    ''' fields are reset before each enrichment pass and passed to GetPlayGSISData for every play.
    ''' </summary>
    Private gsisData As New GSISData
#End Region

#Region "Local Properties"

#End Region

#Region "Local Functions and Subs"

    ''' <summary>
    ''' Reads plays and camera views from the exchange XML and makes one clip per view, all pointing
    ''' at the same media file sFileName. Each clip's frames are shifted by the position of the
    ''' file's first key frame. A non-empty sRelPath is stored on each clip and enables tagging.
    ''' </summary>
    Private Sub LoadMP4FileWithXchange(sFileName As String, sFileNameXchange As String, Optional sRelPath As String = "")
        Try
            Dim xmlDoc As New Xml.XmlDocument
            Dim xmlGames As Xml.XmlNodeList
            Dim xmlPlays As Xml.XmlNodeList
            Dim xmlViewNodes As Xml.XmlNodeList
            Dim oPlay As Play
            Dim oClips As VideoClips
            Dim oClip As VideoClip
            Dim lStart As Integer

            ' Current media and plays are cleared before parsing, so a failure part way through
            ' leaves the control empty rather than showing the previous content.
            Cursor = Cursors.WaitCursor
            CalroMex.ClearMedia()
            ClearPlays()
            beganSearch = False
            ' With no resolver, Load does not fetch external resources that the XML may reference.
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(sFileNameXchange)
            ' Game data is read only from the first Game node, and every play copies it. If there
            ' is no Game node, the first play's reads throw and execution goes to the Catch.
            xmlGames = xmlDoc.SelectNodes("SportsMXFData/Games/Game")
            xmlPlays = xmlDoc.SelectNodes("SportsMXFData/Plays/Play")
            CalroMex.SetCurrentMedia(sFileName, 0, -1)
            While CalroMex.CurrentFrameType <> Global.CalroMex.FrameType.FrameTypeI And CalroMex.CurrentFrameType <> Global.CalroMex.FrameType.FrameTypeIDR
                CalroMex.Position += 1
                If CalroMex.Position > 150 Then
                    Exit While
                End If
            End While

            ' lStart is added to every view's MarkIn and MarkOut. For example, with a first key
            ' frame at 12, MarkIn 300 and Duration 120, the clip becomes 312 to 432.
            lStart = CalroMex.Position
            Dim oPlays As New List(Of Play)
            For Each xPlay As Xml.XmlNode In xmlPlays
                oPlay = New Play
                oPlay.IsVideoFound = True
                ' Load data from xchange
                oPlay.League = If(xmlGames(0)("LeagueID") IsNot Nothing, xmlGames(0)("LeagueID").InnerText, "NFL")
                If oPlay.League = "Unknown" Then oPlay.League = "NFL"
                ' Missing or empty PlayNumber gives 0. Text that CDbl cannot convert throws and
                ' abandons the whole load, not just this play.
                oPlay.Sequence = If(xPlay("PlayNumber") IsNot Nothing, If(xPlay("PlayNumber").InnerText <> "", CDbl(xPlay("PlayNumber").InnerText), 0), 0)
                ' The game key is kept as text but replaced with "0" when it is missing, empty or
                ' not numeric.
                oPlay.Gamekey = If(xmlGames(0)("GameID") IsNot Nothing, If(xmlGames(0)("GameID").InnerText <> "", If(IsNumeric(xmlGames(0)("GameID").InnerText), xmlGames(0)("GameID").InnerText, "0"), "0"), "0")
                oPlay.PlayId = If(xPlay("PlayID") IsNot Nothing, If(xPlay("PlayID").InnerText <> "", CLng(xPlay("PlayID").InnerText), 0), 0)
                ' CShort conversion means a non-numeric or out-of-range Quarter throws, like
                ' PlayNumber above.
                oPlay.Quarter = If(xPlay("Quarter") IsNot Nothing, If(xPlay("Quarter").InnerText = "", 0, CShort(xPlay("Quarter").InnerText)), 0)
                oPlay.ClockTime = ""
                oPlay.PossessionTeam = If(xPlay("Possession") IsNot Nothing, xPlay("Possession").InnerText, "")
                ' Down, Distance and Yardline are copied as text with "0" for missing or empty
                ' values; they are not validated as numbers here.
                oPlay.Down = If(xPlay("Down") IsNot Nothing, If(xPlay("Down").InnerText <> "", xPlay("Down").InnerText, "0"), "0")
                oPlay.YardsToGo = If(xPlay("Distance") IsNot Nothing, If(xPlay("Distance").InnerText <> "", xPlay("Distance").InnerText, "0"), "0")
                oPlay.YardLine = If(xPlay("Yardline") IsNot Nothing, If(xPlay("Yardline").InnerText <> "", xPlay("Yardline").InnerText, "0"), "0")
                oPlay.HomeclubCode = If(xmlGames(0)("HomeTeam") IsNot Nothing, xmlGames(0)("HomeTeam").InnerText, "")
                ' Check to see which node (VisitingTeam? or AwayTeam) is used in the xchange file.
                If xmlGames(0)("VisitingTeam") IsNot Nothing Then
                    oPlay.VisitClubCode = xmlGames(0)("VisitingTeam").InnerText
                ElseIf xmlGames(0)("AwayTeam") IsNot Nothing Then
                    oPlay.VisitClubCode = xmlGames(0)("AwayTeam").InnerText
                Else
                    oPlay.VisitClubCode = ""
                End If
                ' When the node is absent, TimeOfDay keeps whatever value a new Play starts with.
                If xPlay("TimeOfDay") IsNot Nothing Then
                    oPlay.TimeOfDay = xPlay("TimeOfDay").InnerText
                End If
                Dim sPlayID As String = ""
                If xPlay("PlayID") IsNot Nothing Then
                    sPlayID = If(xPlay("PlayID").InnerText <> "", xPlay("PlayID").InnerText, "0")
                End If
                If sPlayID = "" Then
                    If xPlay("PlayNumber") IsNot Nothing Then
                        sPlayID = If(xPlay("PlayNumber").InnerText <> "", xPlay("PlayNumber").InnerText, "0")
                    End If
                End If
                ' Load Clips
                oClips = New VideoClips
                xmlViewNodes = xPlay.SelectNodes("Views/View")
                ' The game's Name becomes the description of every clip of every play.
                Dim sPlayDescription = If(xmlGames(0)("Name") IsNot Nothing, xmlGames(0)("Name").InnerText, "")
                For Each xView As Xml.XmlNode In xmlViewNodes
                    ' Each View must have CameraView, MarkIn and Duration children; a missing one
                    ' throws. The codes SB, SL and EZ map to scoreboard, sideline and endzone
                    ' sources.
                    If xView("CameraView").InnerText = "SB" Then
                        oClip = New VideoClip
                        oClip.Source = "CoachScoreboard"
                        oClip.Location = "Scoreboard"
                        oClip.MarkIn = CInt(xView("MarkIn").InnerText) + lStart
                        ' MarkOut is MarkIn plus Duration plus the key-frame offset, so Duration
                        ' is a frame count relative to MarkIn.
                        oClip.MarkOut = CInt(xView("MarkIn").InnerText) + CInt(xView("Duration").InnerText) + lStart
                        oClip.FileName = Path.GetFileName(sFileName)
                        oClip.Name = "Media File"
                        oClip.Description = sPlayDescription
                        If sRelPath <> "" Then
                            oClip.RelativePath = sRelPath
                        Else
                            oClip.RelativePath = ""
                        End If
                        ' FullPath keeps the path exactly as passed in, while FileName holds only
                        ' its last segment.
                        oClip.FullPath = sFileName
                        oClips.Add(oClip)
                    ElseIf xView("CameraView").InnerText = "SL" Then
                        oClip = New VideoClip
                        oClip.Source = "CoachSideline"
                        oClip.Location = "Sideline"
                        oClip.MarkIn = CInt(xView("MarkIn").InnerText) + lStart
                        oClip.MarkOut = CInt(xView("MarkIn").InnerText) + CInt(xView("Duration").InnerText) + lStart
                        oClip.FileName = Path.GetFileName(sFileName)
                        oClip.Name = "Media File"
                        oClip.Description = sPlayDescription
                        If sRelPath <> "" Then
                            oClip.RelativePath = sRelPath
                        Else
                            oClip.RelativePath = ""
                        End If
                        oClip.FullPath = sFileName
                        oClips.Add(oClip)
                    ElseIf xView("CameraView").InnerText = "EZ" Then
                        oClip = New VideoClip
                        oClip.Source = "CoachEndzone"
                        oClip.Location = "Endzone"
                        oClip.MarkIn = CInt(xView("MarkIn").InnerText) + lStart
                        oClip.MarkOut = CInt(xView("MarkIn").InnerText) + CInt(xView("Duration").InnerText) + lStart
                        oClip.FileName = Path.GetFileName(sFileName)
                        oClip.Name = "Media File"
                        oClip.Description = sPlayDescription
                        If sRelPath <> "" Then
                            oClip.RelativePath = sRelPath
                        Else
                            oClip.RelativePath = ""
                        End If
                        oClip.FullPath = sFileName
                        oClips.Add(oClip)
                    Else
                        ' Any CameraView text other than the three codes, including an empty one,
                        ' is treated as the second endzone view.
                        oClip = New VideoClip
                        oClip.Source = "CoachEndzone2"
                        oClip.Location = "Endzone2"
                        oClip.MarkIn = CInt(xView("MarkIn").InnerText) + lStart
                        oClip.MarkOut = CInt(xView("MarkIn").InnerText) + CInt(xView("Duration").InnerText) + lStart
                        oClip.FileName = Path.GetFileName(sFileName)
                        oClip.Name = "Media File"
                        oClip.Description = sPlayDescription
                        If sRelPath <> "" Then
                            oClip.RelativePath = sRelPath
                        Else
                            oClip.RelativePath = ""
                        End If
                        oClip.FullPath = sFileName
                        oClips.Add(oClip)
                    End If
                Next
                oPlay.VideoClips = oClips
                oPlays.Add(oPlay)
            Next
            ' These flags put the control into MXF-file mode; other code reads them to decide how
            ' playback behaves.
            isPlayingMXFFile = True
            isPlayingVendorDisk = False
            _isPlaying = False
            _isPlayingFile = False
            If sRelPath <> "" Then
                isTagAvailable = True
            Else
                isTagAvailable = False 'for playing xchange mxf file without MP4 file , is there should not be an option to save the tag
            End If
            ' The list is passed even when it is empty; the branch below then decides what to
            ' play.
            LoadPlayList(oPlays, True)
            If oPlays.Count > 0 Then
                ' Auto-play starts the current camera angle only when at least one play was
                ' loaded.
                If _autoPlay Then
                    PlayCurrentCameraAngle()
                End If
            Else
                ' With no plays in the exchange file, the whole media file plays as one clip from
                ' frame 0 with MarkOut -1.
                oClip = New VideoClip
                oClip.FullPath = sFileName
                oClip.RelativePath = ""
                oClip.MarkIn = 0
                oClip.MarkOut = -1
                If Not presentationMode.SetCurrentMedia(oClip) Then
                    DisplayMediaNotLoadedMessage()
                End If
                ' Playback is requested even if the media failed to load, after the message has
                ' been shown.
                VideoPlay(gGetAction("Play").FuncParam)
            End If
        Catch ex As Exception
            ' The message includes the MP4 name and the exception text so the user can tell which
            ' file failed.
            RadMessageBox.Show("Error loading MP4 file with .xchange data'" & sFileName & "'." & vbNewLine & vbNewLine & ex.Message, gAppName,
                    MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        Finally
            ' The cursor is restored on both the success path and the error path.
            Cursor = Cursors.Arrow
        End Try
    End Sub
    Private Sub LoadMXFFile(fileName As String)
    End Sub
    ''' <summary>
    ''' Parses an offline playlist file into a memory playlist and, if it contains nested playlists,
    ''' asks the user to pick one. It then marks the file's folder as a connected video base path
    ''' and plays the result, replacing the current list.
    ''' </summary>
    Private Sub LoadVisionPlaylist(sFileName As String)
        Try
            Dim oMPL As New MediaPlayListMemory
            oMPL.CreateFromXMLString(File.ReadAllText(sFileName))
            Dim bContainsPlaylists = False
            ' The scan looks only at top-level items and stops at the first one that is itself a
            ' playlist.
            For Each oMI As Object In oMPL.MediaItemsMemory
                If oMI.GetType Is GetType(MediaPlayListMemory) Then
                    bContainsPlaylists = True
                    Exit For
                End If
            Next
            If bContainsPlaylists Then
                Dim frmPLSelector As New frmOfflinePlaylistSelector(oMPL)
                ' AndAlso keeps SelectedPlaylist from being read when the dialog was cancelled.
                If frmPLSelector.ShowDialog = DialogResult.OK AndAlso frmPLSelector.SelectedPlaylist IsNot Nothing Then
                    oMPL = frmPLSelector.SelectedPlaylist
                    frmPLSelector.Dispose()
                    frmPLSelector = Nothing
                Else
                    frmPLSelector.Dispose()
                    ' Cancelling, or closing with no selection, leaves the base paths and the
                    ' current plays untouched.
                    Exit Sub
                End If
            End If
            '*************************************************************************************
            'Set Network Path as Connected
            '*************************************************************************************
            Dim bNetworkConnected As Boolean = False
            For Each oBasePath As VideoPath In gArrVideoBasePath
                ' The comparison ignores case only, so other text differences, such as a trailing
                ' separator in the stored path, count as a different folder and add a new entry.
                If UCase(oBasePath.Path) = UCase(Path.GetDirectoryName(sFileName)) Then
                    bNetworkConnected = True
                    oBasePath.State = VideoPathState.Connected
                    Exit For
                End If
            Next
            If Not bNetworkConnected Then
                ' A folder not yet known is added already marked Connected.
                Dim oVideoPath As New VideoPath(Path.GetDirectoryName(sFileName), VideoPathState.Connected)
                gArrVideoBasePath.Add(oVideoPath)
            End If
            '*************************************************************************************
            PlayMemoryPlaylist(oMPL, True, True)
        Catch ex As Exception
            RadMessageBox.Show("Error loading Offline Vision Playlist." & vbNewLine & vbNewLine & ex.Message, gAppName,
                    MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Converts a memory playlist into plays, fetches extra play data for them and loads them into
    ''' the list. Consecutive PlayMemory items with the same PlayID and GameKey share one Play. Each
    ''' VideoClipMemory item becomes its own Play.
    ''' </summary>
    Friend Sub PlayMemoryPlaylist(oMPL As MediaPlayListMemory, Optional bClearList As Boolean = True, Optional bMessageReceived As Boolean = False)
        Try
            Cursor = Cursors.WaitCursor
            ' Any running video search is stopped and pending UI messages are processed before the
            ' list is touched.
            AbortFindVideo()
            Application.DoEvents()
            ' When bClearList is False, the existing plays, media and mode flags are kept.
            If bClearList Then
                ClearPlays()
                beganSearch = False
                presentationMode.ClearMedia()
                isPlayingVendorDisk = False
                _isPlaying = False
                isPlayingMXFFile = False
                _isPlayingFile = False
            End If
            Dim oMI As MediaItemMemory
            Dim oPMI As PlayMemory
            Dim oGMI As VideoClipMemory
            Dim oPlay As Play = Nothing
            Dim sLeague As String
            Dim oClips As VideoClips
            Dim oClip As VideoClip
            Dim sTempPlayId As String = ""
            Dim sPlayId As String = ""
            Dim sTempGamekey As String = ""
            Dim sGamekey As String = ""
            Dim oUserAnnotationMemory As UserAnnotationMemory

            'For each userannotation coming in from the database will specify a place within the sorted string to be displayed. e.g. - Note 1 will always be displayed before Note 2
            Dim annotationsToIncludeForFilter As ArrayList = New ArrayList()
            ' Annotations whose name is in this list are placed after all other annotations, in
            ' list order. For example, Note "A", Comment "B" and Tag "C" produce "A, C, B".
            annotationsToIncludeForFilter.Add("Comment")

            Dim annotationNames As String = ""
            'Loop throught the media items and load the play list.
            Dim mediaPlays As New List(Of Play)
            For Each oMI In oMPL.MediaItemsMemory
                ' Items are dispatched on their full type name, so only these two exact types are
                ' loaded and every other item type is ignored.
                Dim sMIName As String = oMI.GetType.ToString
                Select Case sMIName
                    Case "JalnoTra.PlayMemory"
                        oPMI = DirectCast(oMI, PlayMemory)
                        sTempPlayId = oPMI.PlayID
                        sTempGamekey = oPMI.GameKey
                        sLeague = oPMI.League.LeagueName
                        ' A new Play starts only when the PlayID or GameKey differs from the
                        ' previous PlayMemory item. For example, P1/G1, P1/G1, P2/G1 gives two
                        ' plays, the first with two clips. A repeat that is not consecutive
                        ' creates a separate Play.
                        If sTempPlayId <> sPlayId Or (sTempPlayId = sPlayId And sTempGamekey <> sGamekey) Then
                            sPlayId = sTempPlayId
                            sGamekey = sTempGamekey
                            oPlay = New Play
                            oPlay.League = sLeague
                            oPlay.Gamekey = oPMI.GameKey
                            oPlay.PlayId = oPMI.PlayID
                            oPlay.PlayDescription = oPMI.Description
                            ' PRE, REG and POST in any case become A, B and C; other values are
                            ' left as they are.
                            If UCase(oPlay.SeasonType) = "PRE" Then
                                oPlay.SeasonType = "A"
                            ElseIf UCase(oPlay.SeasonType) = "REG" Then
                                oPlay.SeasonType = "B"
                            ElseIf UCase(oPlay.SeasonType) = "POST" Then
                                oPlay.SeasonType = "C"
                            End If
                            oClips = New VideoClips
                            oPlay.VideoClips = oClips
                            mediaPlays.Add(oPlay)
                        End If
                        ' Every PlayMemory item adds a clip, either to the Play just created or to
                        ' the one started by the previous item.
                        oClip = New VideoClip
                        oClip.Source = oPMI.VideoSource.ToString
                        oClip.Orientation = oPMI.Orientation.ToString
                        oClip.MarkIn = oPMI.MarkIn
                        oClip.MarkOut = oPMI.MarkOut
                        ' GetExtension includes the dot, so only two-letter extensions such as
                        ' ".ts" are stripped. A name like "game.mp4" keeps its extension.
                        If Path.GetExtension(oPMI.RelativePath).Length = 3 Then
                            oClip.FileName = Path.GetFileNameWithoutExtension(oPMI.RelativePath)
                        Else
                            oClip.FileName = Path.GetFileName(oPMI.RelativePath)
                        End If
                        oClip.Name = oPMI.Name
                        oClip.Description = oPMI.Description
                        ' RelativePath is rebuilt from the folder plus FileName, so an extension
                        ' stripped above is also missing here.
                        oClip.RelativePath = Path.Combine(Path.GetDirectoryName(oPMI.RelativePath), oClip.FileName)
                        oClip.FullPath = ""
                        oClip.ID = oPMI.MediaItemID
                        If oPMI.OverlaysMemory.Count > 0 Then
                            oPMI.OverlaysMemory.Reset()
                        End If
                        For Each oOM As JalnoTra.OverlayMemory In oPMI.OverlaysMemory
                            ' Each overlay keeps its frame and duration; its image is decoded from
                            ' the stored bytes only when bytes are present.
                            Dim oTO = New VideoClip.TelestrationOverlay(oOM.Frame, oOM.Duration, Nothing)
                            Dim bImage As Byte() = oOM.Image
                            If bImage IsNot Nothing Then
                                oTO.mImage = Drawing.Image.FromStream(New IO.MemoryStream(bImage))
                            End If
                            oClip.telestrationOverlays.Add(oTO)
                        Next
                        annotationNames = ""

                        Dim sortedAnnotations As SortedList = New SortedList

                        For j As Integer = 0 To oPMI.UserAnnotationsMemory.Count - 1
                            oUserAnnotationMemory = oPMI.UserAnnotationsMemory.Item(j)
                            If oUserAnnotationMemory.Value <> "" Then
                                ' SortedList keys must be unique, so two non-empty annotations
                                ' with the same listed name on one clip throw, and the whole
                                ' playlist load fails with the generic message.
                                Dim index = annotationsToIncludeForFilter.IndexOf(oUserAnnotationMemory.AnnotationName)
                                If index <> -1 Then
                                    sortedAnnotations.Add(index, oUserAnnotationMemory.Value)
                                Else
                                    'If the item isn't added to the filter then add it to the end and display it.
                                    annotationNames = annotationNames + oUserAnnotationMemory.Value + ", "
                                End If
                            End If
                        Next

                        For Each a As String In sortedAnnotations.Values
                            If a <> String.Empty Then
                                annotationNames = annotationNames + a + ", "
                            End If
                        Next

                        If annotationNames <> "" Then
                            ' Removes the trailing ", " left by the last appended value.
                            annotationNames = annotationNames.Left(annotationNames.Length - 2)
                        End If
                        oClip.Annotations = annotationNames
                        oClips.Add(oClip)
                    Case "JalnoTra.VideoClipMemory"
                        ' Clearing the remembered PlayID means the next PlayMemory always starts a
                        ' new Play, even if it repeats the ID seen before this clip.
                        sPlayId = ""
                        oGMI = DirectCast(oMI, VideoClipMemory)
                        oPlay = New Play
                        If oPlay IsNot Nothing Then
                            oPlay.PlayDescription = oGMI.Description
                            ' Format with this pattern yields "000000.000000", the same value used
                            ' for tag plays.
                            oPlay.Sequence = Format(0, "000000.000000")
                        End If
                        oClips = New VideoClips
                        oClip = New VideoClip
                        oClip.Source = oGMI.VideoSource.ToString
                        oClip.Orientation = oGMI.Orientation.ToString
                        oClip.MarkIn = oGMI.MarkIn
                        oClip.MarkOut = oGMI.MarkOut
                        If Path.GetExtension(oGMI.RelativePath).Length = 3 Then
                            oClip.FileName = Path.GetFileNameWithoutExtension(oGMI.RelativePath)
                        Else
                            oClip.FileName = Path.GetFileName(oGMI.RelativePath)
                        End If
                        oClip.Name = oGMI.Name
                        oClip.Description = oGMI.Description
                        oClip.RelativePath = Path.Combine(Path.GetDirectoryName(oGMI.RelativePath), oClip.FileName)
                        oClip.FullPath = ""
                        If oGMI.OverlaysMemory.Count > 0 Then
                            oGMI.OverlaysMemory.Reset()
                        End If
                        For Each oOM As JalnoTra.OverlayMemory In oGMI.OverlaysMemory
                            Dim oTO = New VideoClip.TelestrationOverlay(oOM.Frame, oOM.Duration, Nothing)
                            Dim bImage As Byte() = oOM.Image
                            If bImage IsNot Nothing Then
                                oTO.mImage = Drawing.Image.FromStream(New IO.MemoryStream(bImage))
                            End If
                            oClip.telestrationOverlays.Add(oTO)
                        Next
                        annotationNames = ""
                        Dim sortedAnnotations As SortedList = New SortedList
                        For j As Integer = 0 To oGMI.UserAnnotationsMemory.Count - 1
                            oUserAnnotationMemory = oGMI.UserAnnotationsMemory.Item(j)
                            If oUserAnnotationMemory.Value <> "" Then
                                Dim index = annotationsToIncludeForFilter.IndexOf(oUserAnnotationMemory.AnnotationName)
                                If index <> -1 Then
                                    sortedAnnotations.Add(index, oUserAnnotationMemory.Value)
                                Else
                                    'If the item isn't added to the filter then add it to the end and display it.
                                    annotationNames = annotationNames + oUserAnnotationMemory.Value + ", "
                                End If

                            End If
                        Next

                        For Each a As String In sortedAnnotations.Values
                            If a <> String.Empty Then
                                annotationNames = annotationNames + a + ", "
                            End If
                        Next

                        If annotationNames <> "" Then
                            ' Trims the trailing separator, as in the PlayMemory branch.
                            annotationNames = Strings.Left(annotationNames, annotationNames.Length - 2)
                        End If
                        oClip.Annotations = annotationNames
                        oClip.ID = oGMI.MediaItemID
                        oClips.Add(oClip)
                        oPlay.VideoClips = oClips
                        mediaPlays.Add(oPlay)
                End Select
            Next

            ' The first play is shown with its position (1 of the total) before the extra data is
            ' fetched for every play.
            If mediaPlays.Count > 0 Then
                UpdatePlay(mediaPlays(0), 1, mediaPlays.Count)
                gsisData.bGetPlayDescription = True
                gsisData.mError = False
                ' The loop runs on a thread-pool thread, but Wait blocks the calling UI thread
                ' until it ends. A failure inside arrives as an AggregateException and is handled
                ' by the Catch below.
                Task.Run(Sub()
                             For Each mediaPlay As Play In mediaPlays
                                 gsisData.GetPlayGSISData(mediaPlay, gsisData.mError, gsisData.bGetPlayDescription)
                             Next
                         End Sub).Wait()
            End If
            ' Called even when no plays were built, so the list is cleared or left unchanged
            ' according to LoadPlayList.
            LoadPlayList(mediaPlays, True)
        Catch ex As Exception
            ' Only a generic message is shown; the exception text is not displayed.
            RadMessageBox.Show("Error playing selected playlist.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        Finally
            Cursor = Cursors.Arrow
        End Try

    End Sub

    ''' <summary>
    ''' Builds one Play per tag of the recording, each with a single network clip on the capture
    ''' file from the tag's MarkIn to MarkOut -1, then starts the playlist. There is no error
    ''' handling here, so exceptions go to the caller.
    ''' </summary>
    Friend Sub LoadInjuryTags(selectedRecording As RecordingsClass.Recording)
        Dim oPlays As List(Of Play) = New List(Of Play)()
        Dim sPlayDescription As String
        If selectedRecording.Game IsNot Nothing Then
            sPlayDescription = selectedRecording.Game.Season.Right(2) & "-" & selectedRecording.Game.SeasonType & "-" & selectedRecording.Game.Week & " " & selectedRecording.Game.VisitorClubCode & "@" & selectedRecording.Game.HomeClubCode
        End If
        Dim oClips As VideoClips
        Dim oClip As VideoClip
        Dim oPlay As Play
        For Each tag As TagsClass.Tag In selectedRecording.Tags

            oPlay = New Play
            oPlay.League = ""
            ' Gamekey and PlayId of -1 mark these as tag plays rather than plays with a game key
            ' and play ID.
            oPlay.Gamekey = -1
            oPlay.PlayId = -1
            If selectedRecording.Game IsNot Nothing Then
                oPlay.Season = selectedRecording.Game.Season
                oPlay.SeasonType = selectedRecording.Game.SeasonType
                oPlay.Week = selectedRecording.Game.Week
                oPlay.VisitClubCode = selectedRecording.Game.VisitorClubCode
                oPlay.HomeclubCode = selectedRecording.Game.HomeClubCode
            End If
            oPlay.PlayDescription = tag.Name
            oPlay.Sequence = Format(0, "000000.000000")
            oClips = New VideoClips
            oClip = New VideoClip
            oClip.MarkIn = tag.MarkIn
            oClip.MarkOut = -1
            oClip.FileName = Path.GetFileNameWithoutExtension(selectedRecording.CaptureFilePath)
            oClip.Name = "Media File"
            oClip.Description = oClip.FileName
            oClip.RelativePath = selectedRecording.CaptureFilePath
            oClip.FullPath = selectedRecording.CaptureFilePath
            oClip.Annotations = tag.Name
            oClip.Source = "Network"
            oClips.Add(oClip)
            ' A MarkIn equal to the duration keeps the paths; only a larger one clears them.
            If oClip.MarkIn > selectedRecording.Duration Then
                ' If the clip exists outside of the video, then don't show the Play or the View.
                oClip.RelativePath = ""
                oClip.FullPath = ""
            End If
            oPlay.VideoClips = oClips
            oPlays.Add(oPlay)

        Next
        ucPlayList.ShowInjuryPlayList(oPlays)
        ' Playback starts on the first camera angle thumbnail's source; First throws if there are
        ' no thumbnails.
        StartPlaylist(cameraAngleThumbs.First.CameraSource)
    End Sub

    ''' <summary>
    ''' Opens the capture file before the plays are built, so the key-frame offset and frame-number
    ''' tables read from CalroMex belong to this recording. The recording's Game must be set,
    ''' because its club codes are read.
    ''' </summary>
    Friend Sub LoadDVRPlays(ByVal selectedRecording As RecordingsClass.Recording)
        CalroMex.SetCurrentMedia(selectedRecording.CaptureFilePath, 0, -1)
        Dim oPlays As List(Of Play) = PlayHelpers.LoadDVRPlays(selectedRecording, CalroMex.KeyFrameOffsetPTS, CalroMex.KeyFrameNumbersEncoded, CalroMex.KeyFrameNumbersDisplay)
        ucPlayList.ShowPlayList(oPlays, True, selectedRecording.Game.HomeClubCode, selectedRecording.Game.VisitorClubCode, "All", "Home")
        StartPlaylist(cameraAngleThumbs.First.CameraSource)
    End Sub

    Friend Function SelectPlay(sPlayId As String) As Boolean
        ' Returns whatever the play list control reports for selecting the given play ID.
        SelectPlay = ucPlayList.SelectPlay(sPlayId)
    End Function

#End Region

End Class
End Namespace
