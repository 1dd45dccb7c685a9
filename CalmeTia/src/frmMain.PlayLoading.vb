' Turns offline playlists, in-memory media playlists and single video files into plays in the play
' selector, and also handles search parameters, status bar text, the exit prompt and keyboard
' shortcuts for the main form. An offline playlist file is parsed by LoadVisionPlaylist, which may
' let the user choose a sub-playlist, registers the file's folder in gArrVideoBasePath and hands
' the playlist to the selector. PlayMemoryPlaylist groups memory items into Play objects with
' VideoClips and passes them to LoadPlaysFromCollection, which fills in missing clip collections
' before loading. Key presses run from KeyDown through HandleKeyDown to ProcessKeyDown or
' ProcessKeyDoubleDown, which share prevKey, prevKeyCode and prevTickCount.
Option Explicit On

Imports CalmeTia.UserControls
Imports System.IO
Imports System.Threading
Imports System.Xml
Imports System.Drawing.Imaging
Imports System.ComponentModel
Imports CloudDownloadService
Imports CalmeTia.Models
Imports Telerik.WinControls

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements ISubscriber

#Region "MemberVars"

#End Region

#Region "LoadPlayList"

    ''' <summary>
    ''' Gives every play that has no clip collection an empty VideoClips, then hands the whole
    ''' collection to the selector in one LoadPlayList call with the second argument True.
    ''' </summary>
    Private Sub LoadPlaysFromCollection(playCollection As IEnumerable(Of Play))
        Dim tmpPlayName As String = ""

        For Each nPlay As Play In playCollection
            ' The name is built only from the first play, because after that the string is no
            ' longer empty; StrConv ProperCase turns a season type such as "REG" into "Reg".
            If (String.IsNullOrEmpty(tmpPlayName)) Then
                tmpPlayName = nPlay.Season.ToString.Right(2) & "-" & StrConv(nPlay.SeasonType, VbStrConv.ProperCase) & "-" & nPlay.Week & " " & nPlay.VisitClubCode & "@" & nPlay.HomeclubCode
            End If

            If nPlay.VideoClips Is Nothing Then
                nPlay.VideoClips = New VideoClips
            End If
        Next

        ucPlaySelector.LoadPlayList(playCollection, True)

    End Sub

#End Region

#Region "Clear"

    ''' <summary>
    ''' An empty collection does nothing, so the current list stays on screen; otherwise the
    ''' selector is cleared before the new plays are loaded.
    ''' </summary>
    Private Sub ClearInterfaceAndLoad(playCollection As IEnumerable(Of Play))
        If playCollection.Count > 0 Then

            ' Load initial list of plays
            Dim tmpFirstPlay As Play = playCollection(0)

            ' Clear the collection
            ucPlaySelector.ClearPlays()

            ' Load the play list with the results
            LoadPlaysFromCollection(playCollection)
        End If

    End Sub

#End Region

#Region "LoadVisionPlayList"

    ''' <summary>
    ''' Reads the whole file as XML text. Any failure, such as a missing file, bad XML or a failing
    ''' dialog, is caught below and shown with gAppName as the title, and nothing is played.
    ''' </summary>
    Private Sub LoadVisionPlaylist(ByVal sFileName As String)
        Try
            Dim oMPL As New JalnoTra.MediaPlayListMemory
            oMPL.CreateFromXMLString(File.ReadAllText(sFileName))

            ' Check if any of the media items in the playlist are sub-playlists. If so, prompt the user for which 
            ' sub-playlist to display.
            Dim bSubPlaylists As Boolean = False
            ' Only top-level items are checked, and the scan stops at the first sub-playlist it
            ' finds.
            For Each oMedia In oMPL.MediaItemsMemory
                If oMedia.GetType Is GetType(JalnoTra.MediaPlayListMemory) Then
                    ' This media item is a sub-playlist. Display the selector form and prompt the user for which 
                    ' sub-playlist to display.
                    bSubPlaylists = True
                    Exit For
                End If
            Next

            ' A Cancel result or a missing selection returns before the video paths or the player
            ' are touched; after OK the chosen sub-playlist replaces oMPL, so only that branch is
            ' played.
            If bSubPlaylists Then
                Dim oPlaylistSelector As New frmOfflinePlaylistSelector(oMPL)
                If oPlaylistSelector.ShowDialog() <> DialogResult.OK Then
                    oPlaylistSelector.Dispose()
                    Exit Sub
                Else
                    If oPlaylistSelector.SelectedPlaylist IsNot Nothing Then
                        oMPL = oPlaylistSelector.SelectedPlaylist
                    Else
                        oPlaylistSelector.Dispose()
                        Exit Sub
                    End If
                    oPlaylistSelector.Dispose()
                    oPlaylistSelector = Nothing
                End If
            End If


            ' Check If the file path has been added to the available video paths list
            Dim bPathFound As Boolean = False
            ' Folders are compared after UCase, so "C:\Video\Wk5" matches "c:\video\wk5". A match
            ' is marked Connected, and only an unmatched folder is appended, so loading from the
            ' same folder again adds no second entry.
            For Each oPath As VideoPath In gArrVideoBasePath
                If UCase(oPath.Path) = UCase(System.IO.Path.GetDirectoryName(sFileName)) Then
                    bPathFound = True
                    oPath.State = VideoPathState.Connected
                    Exit For
                End If
            Next

            If Not bPathFound Then
                ' Add path of VPL file to the list of available video paths
                Dim oVideoPathAdd As New VideoPath(System.IO.Path.GetDirectoryName(sFileName), VideoPathState.Connected)
                gArrVideoBasePath.Add(oVideoPathAdd)
            End If

            ucPlaySelector.PlayMemoryPlaylist(oMPL, True, True)

        Catch ex As Exception
            RadMessageBox.Show("Error loading Offline Vision Playlist." & vbCrLf & vbCrLf & _
                ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
        End Try
    End Sub

#End Region

#Region "PlayMemoryPlaylist"

    ''' <summary>
    ''' Converts each top-level PlayMemory and VideoClipMemory item into Play and VideoClip objects
    ''' and loads them. The wait cursor set here is reset in Finally on every exit, including
    ''' errors.
    ''' </summary>
    Private Sub PlayMemoryPlaylist(ByVal oMPL As JalnoTra.MediaPlayListMemory, Optional bClearList As Boolean = True, Optional bMessageReceived As Boolean = False)
        Try
            Me.Cursor = Cursors.WaitCursor

            ' Any running video lookup is stopped, and pending window messages are processed,
            ' before the list is rebuilt.
            AbortFindVideo()

            Application.DoEvents()

            ' With bClearList False, the existing plays, the presentation-mode media and the
            ' playing flags are left as they are.
            If bClearList Then
                ucPlaySelector.ClearPlays()
                beganSearch = False
                presentationMode.ClearMedia()
                playingVendorDisk = False
                playingFile = False
                playingMXFFile = False
            End If

            Dim tmpGameKey As String = ""
            Dim tmpPlayId As String = ""
            Dim sLeague As String = ""
            Dim tmpPlayName As String = ""
            Dim tmpPlayNameGameKey As String = ""
            Dim tVidClips As VideoClips = Nothing
            Dim tPlays As New List(Of Play)

            ' Holds the annotation names that get a fixed position. Only "Comment" is listed, at
            ' index 0, and all other annotation names go into the free-text part.
            Dim arAllColumns As New ArrayList
            arAllColumns.Add("Comment")

            Dim oMi As JalnoTra.MediaItemMemory
            For Each oMi In oMPL.MediaItemsMemory
                ' Items are dispatched by their runtime type name, so any other item type, for
                ' example a nested playlist, matches no case and is skipped.
                Select Case oMi.GetType.ToString
                    Case "JalnoTra.PlayMemory"
                        ' Add play to the playlist
                        Dim oPlayMemory As JalnoTra.PlayMemory = oMi
                        tmpPlayId = oPlayMemory.PlayID
                        tmpGameKey = oPlayMemory.GameKey
                        sLeague = oPlayMemory.League.LeagueName

                        ' A new Play starts when the play id differs from the last one started, or
                        ' when the id matches but the game key does not. Items (game 10, play 5),
                        ' (10, 5), (11, 5) give two plays, the first with two clips. Only the
                        ' previous item is remembered, so (10,5), (10,6), (10,5) gives three
                        ' plays.
                        If ((tmpPlayId <> tmpPlayName) Or ((tmpPlayId = tmpPlayName) And (tmpGameKey <> tmpPlayNameGameKey))) Then
                            ' The play_id portion of the play name has changed, so set the play name gamekey to this one.
                            tmpPlayName = tmpPlayId
                            tmpPlayNameGameKey = tmpGameKey

                            ' Create a Play object
                            Dim tPlay As New Play With {.League = sLeague, .Gamekey = oPlayMemory.GameKey, .PlayId = oPlayMemory.PlayID, .PlayDescription = oPlayMemory.Description}
                            Dim tmpPlayName2 As String = tPlay.Gamekey
                            tVidClips = New VideoClips
                            tPlay.VideoClips = tVidClips
                            tPlays.Add(tPlay)
                        Else
                            ' We are adding another video clip to the existing play in the list. Do not change the Play name.
                        End If

                        ' Create a VideoClip object and add to the collection of video clips for the play
                        Dim tClip As New VideoClip
                        tClip.Source = oPlayMemory.VideoSource.ToString
                        tClip.Orientation = oPlayMemory.Orientation.ToString
                        tClip.MarkIn = oPlayMemory.MarkIn
                        tClip.MarkOut = oPlayMemory.MarkOut
                        ' GetExtension includes the dot, so only two-letter extensions are
                        ' stripped: "a.ts" becomes "a", but "a.mp4" has ".mp4" (length 4) and
                        ' stays "a.mp4".
                        If Path.GetExtension(oPlayMemory.RelativePath).Length = 3 Then
                            tClip.FileName = Path.GetFileNameWithoutExtension(oPlayMemory.RelativePath)
                        Else
                            tClip.FileName = Path.GetFileName(oPlayMemory.RelativePath)
                        End If
                        tClip.Name = oPlayMemory.Name
                        tClip.Description = oPlayMemory.Description
                        ' The relative path is rebuilt from the original folder and the possibly
                        ' stripped name, so "Wk5\a.ts" becomes "Wk5\a"; FullPath is left empty
                        ' here.
                        tClip.RelativePath = Path.Combine(Path.GetDirectoryName(oPlayMemory.RelativePath), tClip.FileName)
                        tClip.FullPath = ""
                        tClip.ID = oPlayMemory.MediaItemID

                        ' Add Telestrations (any exist) to media item
                        If oPlayMemory.OverlaysMemory.Count > 0 Then oPlayMemory.OverlaysMemory.Reset()
                        For Each oOverlay As JalnoTra.OverlayMemory In oPlayMemory.OverlaysMemory
                            ' Each overlay keeps its frame and duration. Its image is decoded from
                            ' the byte array only when one is present; otherwise it stays Nothing.
                            Dim moOverlay = New VideoClip.TelestrationOverlay(oOverlay.Frame, oOverlay.Duration, Nothing)
                            Dim fs() As Byte = oOverlay.Image
                            If fs IsNot Nothing Then
                                moOverlay.mImage = Image.FromStream(New IO.MemoryStream(fs))
                            End If
                            tClip.telestrationOverlays.Add(moOverlay)
                        Next

                        '   Add User Annotations (any exist) to media item
                        Dim tmpAnnotations As String = ""
                        Dim oSortedList As New SortedList
                        Dim anno As JalnoTra.UserAnnotationMemory
                        ' Empty values are skipped. A value whose name is in arAllColumns is held
                        ' under that column's index, and any other value is appended to the text
                        ' at once, in the order the annotations are read.
                        For annoCt As Integer = 0 To oPlayMemory.UserAnnotationsMemory.Count - 1
                            anno = oPlayMemory.UserAnnotationsMemory.Item(annoCt)
                            If anno.Value <> "" Then
                                Dim iIndex = arAllColumns.IndexOf(anno.AnnotationName)
                                If iIndex <> -1 Then
                                    ' SortedList.Add rejects a duplicate key, so a second
                                    ' non-empty "Comment" on the same item throws, and the outer
                                    ' Catch ends the whole load.
                                    oSortedList.Add(iIndex, anno.Value)
                                Else
                                    tmpAnnotations &= anno.Value & ", "
                                End If
                            End If
                        Next

                        ' SortedList enumerates in ascending key order, so the column-mapped
                        ' values come after the free-text values, in column order.
                        For Each sAnno As String In oSortedList.Values
                            If sAnno <> "" Then
                                tmpAnnotations &= sAnno & ", "
                            End If
                        Next

                        ' Drops the trailing ", ": an unnamed "Blitz" and a Comment "Good read"
                        ' become "Blitz, Good read, " and then "Blitz, Good read".
                        If tmpAnnotations <> "" Then tmpAnnotations = Strings.Left(tmpAnnotations, tmpAnnotations.Length - 2)
                        tClip.Annotations = tmpAnnotations

                        ' And add video clip to the collection of video clips
                        tVidClips.Add(tClip)
                    ' Each standalone clip becomes its own Play that has only VideoClips set, with
                    ' no league, game key or play id. Clearing tmpPlayName makes the next play
                    ' item with a non-empty play id start a new Play, even if its ids match the
                    ' play before this clip.
                    Case "JalnoTra.VideoClipMemory"
                        tmpPlayName = ""

                        ' And then create a video clip that will be inside the nested playlist.
                        Dim oVideoClipMemory As JalnoTra.VideoClipMemory = oMi
                        tVidClips = New VideoClips
                        Dim tClip As New VideoClip

                        ' Now create the media item (video clip) object that will be the child of the nested playlist
                        ' Create a VideoClip object and add to the collection of video clips for the play
                        tClip.Source = oVideoClipMemory.VideoSource.ToString
                        tClip.Orientation = oVideoClipMemory.Orientation.ToString
                        tClip.MarkIn = oVideoClipMemory.MarkIn
                        tClip.MarkOut = oVideoClipMemory.MarkOut
                        If Path.GetExtension(oVideoClipMemory.RelativePath).Length = 3 Then
                            tClip.FileName = Path.GetFileNameWithoutExtension(oVideoClipMemory.RelativePath)
                        Else
                            tClip.FileName = Path.GetFileName(oVideoClipMemory.RelativePath)
                        End If
                        tClip.Name = oVideoClipMemory.Name
                        tClip.Description = oVideoClipMemory.Description
                        tClip.RelativePath = Path.Combine(Path.GetDirectoryName(oVideoClipMemory.RelativePath), tClip.FileName)
                        tClip.FullPath = ""

                        ' Add Telestrations (any exist) to media item
                        If oVideoClipMemory.OverlaysMemory.Count > 0 Then oVideoClipMemory.OverlaysMemory.Reset()
                        For Each oOverlay As JalnoTra.OverlayMemory In oVideoClipMemory.OverlaysMemory
                            Dim moOverlay = New VideoClip.TelestrationOverlay(oOverlay.Frame, oOverlay.Duration, Nothing)
                            Dim fs() As Byte = oOverlay.Image
                            If fs IsNot Nothing Then
                                moOverlay.mImage = Image.FromStream(New IO.MemoryStream(fs))
                            End If
                            tClip.telestrationOverlays.Add(moOverlay)
                        Next

                        '   Add User Annotations (any exist) to media item
                        Dim tmpAnnotations As String = ""
                        Dim oSortedList As New SortedList
                        Dim anno As JalnoTra.UserAnnotationMemory
                        For annoCt As Integer = 0 To oVideoClipMemory.UserAnnotationsMemory.Count - 1
                            anno = oVideoClipMemory.UserAnnotationsMemory.Item(annoCt)
                            If anno.Value <> "" Then
                                Dim iIndex = arAllColumns.IndexOf(anno.AnnotationName)
                                If iIndex <> -1 Then
                                    oSortedList.Add(iIndex, anno.Value)
                                Else
                                    tmpAnnotations &= anno.Value & ", "
                                End If
                            End If
                        Next

                        For Each sAnno As String In oSortedList.Values
                            If sAnno <> "" Then
                                tmpAnnotations &= sAnno & ", "
                            End If
                        Next

                        If tmpAnnotations <> "" Then tmpAnnotations = Strings.Left(tmpAnnotations, tmpAnnotations.Length - 2)
                        tClip.Annotations = tmpAnnotations

                        tClip.ID = oVideoClipMemory.MediaItemID

                        tVidClips.Add(tClip)

                        Dim aPlay As New Play With {.VideoClips = tVidClips}
                        tPlays.Add(aPlay)

                End Select

            Next

            ' Loading happens only after the loop. If no play or clip items were found, nothing is
            ' loaded, and with bClearList True the selector stays empty.
            If tPlays.Count > 0 Then
                LoadPlaysFromCollection(tPlays)
            End If


        Catch ex As Exception
            ' Any exception in the loop discards every play built so far, and the message does not
            ' include the exception text.
            RadMessageBox.Show("Error playing selected playlist.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

#End Region

#Region "PlayVideoFile"

    ''' <summary>
    ''' An empty name does nothing. A missing file raises an exception that becomes the error
    ''' message. The mark values, with defaults 0 and -1, are passed to the selector unchanged, and
    ''' the cursor is set back to Arrow on every exit.
    ''' </summary>
    Private Sub PlayVideoFile(ByVal sFileName As String, Optional ByVal bShowFilePath As Boolean = True, _
                              Optional ByVal iMarkIn As Integer = 0, Optional ByVal iMarkOut As Integer = -1, Optional ByVal loadXChangeIfAvailable As Boolean = True)
        Try
            If sFileName <> "" Then
                If Not System.IO.File.Exists(sFileName) Then
                    Throw New Exception("File not found")
                Else
                    ucPlaySelector.PlayExternalVideoFile(sFileName, bShowFilePath, iMarkIn, iMarkOut, loadXChangeIfAvailable)
                End If
            End If
        Catch ex As Exception
            RadMessageBox.Show("Error playing file '" & sFileName & "'.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

#End Region

#Region "Search"

    ''' <summary>
    ''' Checks that the ContentType element's value attribute is "Search", then reads the value
    ''' attribute of each optional child element into a local. Missing elements leave the local as
    ''' Nothing, and the defaults below fill those in.
    ''' </summary>
    Private Sub LoadSearchParameters(ByVal oDoc As XmlDocument)
        Try
            Dim tmpNode As XmlNode
            Dim tmpContentTypeNode As XmlNode

            ' The XPath is relative to the document node, so ContentType must be the root element.
            ' If it is missing, the Attributes call fails, and the Catch below wraps that failure.
            tmpContentTypeNode = oDoc.SelectSingleNode("ContentType")
            If tmpContentTypeNode.Attributes("value").Value <> "Search" Then
                Throw New Exception("Invalid search parameter data.")
            End If

            tmpNode = tmpContentTypeNode.SelectSingleNode("League")
            Dim sLeagues As String
            If tmpNode IsNot Nothing Then
                sLeagues = tmpNode.Attributes("value").Value
            End If

            tmpNode = tmpContentTypeNode.SelectSingleNode("Season")
            Dim sSeasons As String
            If tmpNode IsNot Nothing Then
                sSeasons = tmpNode.Attributes("value").Value
            End If

            tmpNode = tmpContentTypeNode.SelectSingleNode("SeasonType")
            Dim sSeasonTypes As String
            If tmpNode IsNot Nothing Then
                sSeasonTypes = tmpNode.Attributes("value").Value
            End If

            tmpNode = tmpContentTypeNode.SelectSingleNode("Week")
            Dim sWeeks As String
            If tmpNode IsNot Nothing Then
                sWeeks = tmpNode.Attributes("value").Value
            End If

            tmpNode = tmpContentTypeNode.SelectSingleNode("Conference")
            Dim sConferences As String
            If tmpNode IsNot Nothing Then
                sConferences = tmpNode.Attributes("value").Value
            End If

            tmpNode = tmpContentTypeNode.SelectSingleNode("Division")
            Dim sDivisions As String
            If tmpNode IsNot Nothing Then
                sDivisions = tmpNode.Attributes("value").Value
            End If

            tmpNode = tmpContentTypeNode.SelectSingleNode("ClubId")
            Dim sClubIds As String
            If tmpNode IsNot Nothing Then
                sClubIds = tmpNode.Attributes("value").Value
            End If

            tmpNode = tmpContentTypeNode.SelectSingleNode("VideoType")
            Dim sVideoTypes As String
            If tmpNode IsNot Nothing Then
                sVideoTypes = tmpNode.Attributes("value").Value
            End If

            tmpNode = tmpContentTypeNode.SelectSingleNode("Quarter")
            Dim sQuarters As String
            If tmpNode IsNot Nothing Then
                sQuarters = tmpNode.Attributes("value").Value
            End If

            tmpNode = tmpContentTypeNode.SelectSingleNode("Down")
            Dim sDowns As String
            If tmpNode IsNot Nothing Then
                sDowns = tmpNode.Attributes("value").Value
            End If

            tmpNode = tmpContentTypeNode.SelectSingleNode("YardsToGo_From")
            Dim sYardsToGoFrom As String
            If tmpNode IsNot Nothing Then
                sYardsToGoFrom = tmpNode.Attributes("value").Value
            End If

            tmpNode = tmpContentTypeNode.SelectSingleNode("YardsToGo_To")
            Dim sYardsToGoTo As String
            If tmpNode IsNot Nothing Then
                sYardsToGoTo = tmpNode.Attributes("value").Value
            End If

            tmpNode = tmpContentTypeNode.SelectSingleNode("Yardline_From")
            Dim sYardlineFrom As String
            If tmpNode IsNot Nothing Then
                sYardlineFrom = tmpNode.Attributes("value").Value
            End If

            tmpNode = tmpContentTypeNode.SelectSingleNode("Yardline_To")
            Dim sYardlineTo As String
            If tmpNode IsNot Nothing Then
                sYardlineTo = tmpNode.Attributes("value").Value
            End If

            tmpNode = tmpContentTypeNode.SelectSingleNode("ScoreDiff_From")
            Dim sScoreDiffFrom As String
            If tmpNode IsNot Nothing Then
                sScoreDiffFrom = tmpNode.Attributes("value").Value
            End If

            tmpNode = tmpContentTypeNode.SelectSingleNode("ScoreDiff_To")
            Dim sScoreDiffTo As String
            If tmpNode IsNot Nothing Then
                sScoreDiffTo = tmpNode.Attributes("value").Value
            End If

            tmpNode = tmpContentTypeNode.SelectSingleNode("TimeoutsRemaining")
            Dim sTimeoutsRemaining As String
            If tmpNode IsNot Nothing Then
                sTimeoutsRemaining = tmpNode.Attributes("value").Value
            End If

            tmpNode = tmpContentTypeNode.SelectSingleNode("TimeRemaining")
            Dim sTimeRemaining As String
            If tmpNode IsNot Nothing Then
                sTimeRemaining = tmpNode.Attributes("value").Value
            End If

            tmpNode = tmpContentTypeNode.SelectSingleNode("PlayerId")
            Dim sPlayerId As String
            If tmpNode IsNot Nothing Then
                sPlayerId = tmpNode.Attributes("value").Value
            End If

            tmpNode = tmpContentTypeNode.SelectSingleNode("PlayerName")
            Dim sPlayerName As String
            If tmpNode IsNot Nothing Then
                sPlayerName = tmpNode.Attributes("value").Value
            End If

            tmpNode = tmpContentTypeNode.SelectSingleNode("StatCategory")
            Dim sStatCategory As String
            If tmpNode IsNot Nothing Then
                sStatCategory = tmpNode.Attributes("value").Value
            End If

            tmpNode = tmpContentTypeNode.SelectSingleNode("StatID")
            Dim sStatId As String
            If tmpNode IsNot Nothing Then
                sStatId = tmpNode.Attributes("value").Value
            End If

            tmpNode = tmpContentTypeNode.SelectSingleNode("StatYards_From")
            Dim sStatYardsFrom As String
            If tmpNode IsNot Nothing Then
                sStatYardsFrom = tmpNode.Attributes("value").Value
            End If

            tmpNode = tmpContentTypeNode.SelectSingleNode("StatYards_To")
            Dim sStatYardsTo As String
            If tmpNode IsNot Nothing Then
                sStatYardsTo = tmpNode.Attributes("value").Value
            End If

            tmpNode = tmpContentTypeNode.SelectSingleNode("PlayerIdPP")
            Dim sPlayerIdPP As String
            If tmpNode IsNot Nothing Then
                sPlayerIdPP = tmpNode.Attributes("value").Value
            End If

            tmpNode = tmpContentTypeNode.SelectSingleNode("PlayerNamePP")
            Dim sPlayerNamePP As String
            If tmpNode IsNot Nothing Then
                sPlayerNamePP = tmpNode.Attributes("value").Value
            End If

            tmpNode = tmpContentTypeNode.SelectSingleNode("PPSearchType")
            Dim sPPSearchType As String
            If tmpNode IsNot Nothing Then
                sPPSearchType = tmpNode.Attributes("value").Value
            End If

            tmpNode = tmpContentTypeNode.SelectSingleNode("PlayDescription")
            Dim sPlayDescription As String
            If tmpNode IsNot Nothing Then
                sPlayDescription = tmpNode.Attributes("value").Value
            End If

            tmpNode = tmpContentTypeNode.SelectSingleNode("MostRecentGamesFirst")
            Dim bMostRecentGamesFirst As Boolean
            If tmpNode IsNot Nothing Then
                ' CBool accepts "True", "False" and numeric text. Any other text throws
                ' InvalidCastException, which the Catch below wraps.
                bMostRecentGamesFirst = CBool(tmpNode.Attributes("value").Value)
            End If

            tmpNode = tmpContentTypeNode.SelectSingleNode("Loop")
            Dim bLoop As Boolean
            If tmpNode IsNot Nothing Then
                bLoop = CBool(tmpNode.Attributes("value").Value)
            End If

            ' VB string comparison treats Nothing as equal to "", so both a missing element and an
            ' empty attribute get these defaults, e.g. yards to go 0 to 99 and score difference
            ' -99 to 99.
            If sTimeRemaining = "" Then sTimeRemaining = "15:00"

            If sYardsToGoFrom = "" Then sYardsToGoFrom = "0"
            If sYardsToGoTo = "" Then sYardsToGoTo = "99"
            If sYardlineFrom = "" Then sYardlineFrom = "-1"
            If sYardlineTo = "" Then sYardlineTo = "1"
            If sScoreDiffFrom = "" Then sScoreDiffFrom = "-99"
            If sScoreDiffTo = "" Then sScoreDiffTo = "99"

            If sStatYardsFrom = "" Then sStatYardsFrom = "-99"
            If sStatYardsTo = "" Then sStatYardsTo = "109"

            If sPPSearchType = "" Then sPPSearchType = "AND"
        Catch ex As Exception
            ' The original exception is kept as the InnerException, and callers see the single
            ' message "Invalid search parameter data".
            Throw New Exception("Invalid search parameter data", ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Runs the search through the Play Search window: the menu handler opens it, then the given
    ''' parameters (possibly Nothing) are loaded and Search is called, all inside one
    ''' InvokeFormAction call.
    ''' </summary>
    Private Sub PerformSearch(Optional bMessageReceived As Boolean = False, Optional searchParameters As XmlDocument = Nothing)
        AbortFindVideo()

        Me.Cursor = Cursors.WaitCursor

        Try
            ' The Play Search window runs the search; its PlaySearchCompleted loads the plays here.
            Me.InvokeFormAction(Sub()
                                    rmnuPlaySearch_Click(Nothing, Nothing)
                                    playSearchForm.LoadSearchParameters(searchParameters)
                                    playSearchForm.Search()
                                End Sub)

        Catch ex As SqlClient.SqlException
            ' SqlClient reports a command timeout as error number -2, so a timeout gets its own
            ' message and any other SQL error shows the server text.
            If ex.Number = -2 Then
                RadMessageBox.Show("The search exceeded the maximum time allowed of 5 minutes. Please refine your search and try again.", _
                   "Search Timeout Expired", MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Info)
            Else
                RadMessageBox.Show("Error performing search against Gamevideo database." & vbCrLf & vbCrLf & _
                                 ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            RadMessageBox.Show("Error performing search against Gamevideo database." & vbCrLf & vbCrLf & _
            ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub

    Private Sub StatusBarUpdateStatus(ByVal message As String)
        ucStatusBar.Status = message
    End Sub

    Private Sub StatusBarUpdatePlay(ByVal playInfo As String)
        ucStatusBar.Play = playInfo
    End Sub

    ''' <summary>
    ''' The game key is shown as its decimal text, e.g. 57123 becomes "57123".
    ''' </summary>
    Private Sub StatusBarUpdateGameKey(ByVal gameKey As Integer)
        ucStatusBar.GameKey = gameKey.ToString
    End Sub

    Private Sub StatusBarUpdatePlayId(ByVal playId As Integer)
        ucStatusBar.PlayId = playId.ToString
    End Sub

    Private Sub StatusBarUpdateCommand(ByVal message As String)
        ucStatusBar.Command = message
    End Sub

    ''' <summary>
    ''' Debug entries come before each of the two property sets and after them, so the log shows
    ''' which assignment was the last one to start.
    ''' </summary>
    Private Sub StatusBarUpdateMediaFile(ByVal mediaFileName As String, ByVal mediaFileChunk As String)
        Models.SYRITRALogging.Debug("frmMain: Setting status bar media file name", Nothing)
        ucStatusBar.MediaFile = mediaFileName
        Models.SYRITRALogging.Debug("frmMain: Setting status bar media file chunk", Nothing)
        ucStatusBar.MediaFileChunk = mediaFileChunk
        Models.SYRITRALogging.Debug("frmMain: Status bar media file update complete", Nothing)
    End Sub

    ''' <summary>
    ''' The same count updates both the status bar text and the monitors combo box.
    ''' </summary>
    Private Sub StatusBarUpdateNumberOfMonitors(ByVal numMonitors As Integer)
        ucStatusBar.Monitors = numMonitors.ToString
        LoadMonitorsComboBox(numMonitors)
    End Sub

    ''' <summary>
    ''' Asks for confirmation on every close, whatever the close reason. On OK it stops the cloud
    ''' download service, saves the form position, closes each child form that exists, stops video
    ''' lookup, the microphone (in training mode only), the HTTP listener and the cloud connection,
    ''' and then ends the process with End. Cancel keeps the form open.
    ''' </summary>
    Private Sub frmMain_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim dr As DialogResult

        dr = RadMessageBox.Show(Me, "Are you sure you want to exit CalmeTia?", "Close CalmeTia", MessageBoxButtons.OKCancel, RadMessageIcon.Question)

        If dr = DialogResult.OK Then

            CloudDownloadServiceAPI.KillService()

            'Save position
            FormPositions.SaveFormPosition(Me)

            'Make sure children are closed
            If (selectGameForm IsNot Nothing) Then
                selectGameForm.Close()
            End If
            If (playListsForm IsNot Nothing) Then
                playListsForm.Close()
            End If
            If (exploreForm IsNot Nothing) Then
                exploreForm.Close()
            End If
            If (playSearchForm IsNot Nothing) Then
                playSearchForm.Close()
            End If
            If (SplashScreen IsNot Nothing) Then
                SplashScreen.Close()
            End If
            If (cameraAngleSelectorControl IsNot Nothing) Then
                cameraAngleSelectorControl.Close()
            End If

            e.Cancel = False

            Me.Cursor = Cursors.WaitCursor

            AbortFindVideo()

            'If in training video mode, stop listening to the microphone globally so that it only raises
            '   an error message once if a problem occurs with the input device
            If gAppState = eAppState.TrainingVideo Then
                StopListenToMicrophone()
            End If

            gHTTPListener.StopListener()
            EndCloudConnection()
            End
        Else
            ' Setting Cancel keeps the main form and all its children open unchanged.
            e.Cancel = True
        End If
    End Sub

    Private Sub frmMain_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        HandleKeyDown(e)
    End Sub

    ''' <summary>
    ''' F10 is marked handled and suppressed before any other check, so it is never passed on, even
    ''' in the search box.
    ''' </summary>
    Private Sub HandleKeyDown(e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.F10 Then
            e.Handled = True
            e.SuppressKeyPress = True
        End If

        ' While the search box (a control whose name starts with rtxtSearch), MediaItemName or
        ' MediaItemDescription has focus, every key skips the shortcut handling below (the search
        ' keys Ctrl+F, Ctrl+N and Ctrl+B too), so typing there never triggers player actions.
        If Strings.Left(Me.ActiveControl.Name, 10) = "rtxtSearch" Or Me.ActiveControl.Name = "MediaItemName" Or Me.ActiveControl.Name = "MediaItemDescription" Then


        Else
            'Start Tracking Windows key down 
            If (e.KeyCode = Keys.LWin OrElse e.KeyCode = Keys.RWin) Then
                ' winKeyDown is true only while the most recent key down was a Windows key; any
                ' other key clears it.
                winKeyDown = True
            Else
                winKeyDown = False
            End If

            ' VB evaluates = before And, so each test is e.Control And (KeyCode = key). Processing
            ' goes on after these calls, so Ctrl+F is also sent to ProcessKeyDown as "Ctrl+F".
            If e.Control And e.KeyCode = Keys.F Then
                ShowSearch()
            ElseIf e.Control And e.KeyCode = Keys.N Then
                SearchNext()
            ElseIf e.Control And e.KeyCode = Keys.B Then
                SearchPrev()
            End If

            'Prevent holding down a key from repeating action
            If e.KeyCode <> prevKeyCode Then
                ' DoubleClickTime is in milliseconds and a tick is 100 ns, so 500 ms gives
                ' 5,000,000 ticks. A repeat of prevKey within that window is a double press, and
                ' prevKey is cleared so that a third press starts a new pair.
                If prevKey = e.KeyCode And (DateTime.Now.Ticks - prevTickCount) <= (SystemInformation.DoubleClickTime * 10000) Then
                    prevKey = Keys.None
                    prevTickCount = 0
                    ProcessKeyDoubleDown(e)
                Else
                    prevKey = e.KeyCode
                    prevTickCount = DateTime.Now.Ticks
                    ProcessKeyDown(e)
                    ' The time is stamped again after the action, so the double-press window
                    ' starts when a slow action finishes, not when the key went down.
                    prevTickCount = DateTime.Now.Ticks
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Records the key in prevKeyCode, then sends "Keyboard" and "Down" with the key name. A prefix
    ''' is added only when exactly one modifier is held: Shift+Right becomes "Shift+Right", but
    ''' Ctrl+Shift+K matches none of the three cases and is sent as "K".
    ''' </summary>
    Private Sub ProcessKeyDown(e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = prevKeyCode Then
            Exit Sub
        Else
            prevKeyCode = e.KeyCode
        End If

        If Control.ModifierKeys = Keys.Shift Then
            PerformAction("Keyboard", "Shift+" & e.KeyCode.ToString, "Down")
        ElseIf Control.ModifierKeys = Keys.Control Then
            PerformAction("Keyboard", "Ctrl+" & e.KeyCode.ToString, "Down")
        ElseIf Control.ModifierKeys = Keys.Alt Then
            PerformAction("Keyboard", "Alt+" & e.KeyCode.ToString, "Down")
        Else
            PerformAction("Keyboard", e.KeyCode.ToString, "Down")
        End If

    End Sub

    Private Sub frmMain_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        HandleKeyUp(e)
    End Sub

End Class
