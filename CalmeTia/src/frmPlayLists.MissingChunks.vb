' Adds two playlist actions to the playlist form: inserting a play's missing video chunks as
' separate items, and extracting the selected clips to files. Both read the playlist from the Tag
' of the selected tree node and the media items from the Tags of the list view items.
' AddMissingChunks takes each selected play through a chain of lookups: game data from
' CalmeTiaAnywhere.API, the game's XML file, the clips from VideoFinder, and then a camera source
' that matches the play. It inserts one item per chunk after the play and reloads the list view.
' ExtractVideoClips collects options from frmExtractToNewPlaylist and hands the work to
' ExtractVideoClipsMediaItems. When asked to, it builds a new playlist of clones that point at the
' extracted files.
Imports JalnoTra.FormHelpers
Imports CalmeTia.MediaCenterHelpers
Imports CalmeTia.TelerikHelpers
Imports Telerik.WinControls
Imports Telerik.WinControls.UI

Imports CalmeTia.Models

Partial Public Class frmPlayLists
    Inherits VisionDialogFormBase
    Implements ISubscriber

    ''' <summary>
    ''' Works through the selected list items in order and reports the number of inserted chunk
    ''' items in a final message. An Exit Sub inside the Try still runs the Finally block, so the
    ''' cursor is always put back to an arrow.
    ''' </summary>
    Private Sub AddMissingChunks()
        ' Counts only the items actually inserted at the MediaItems.Insert call; chunks that
        ' already sit in the playlist are not counted.
        Dim chunksAdded As Integer = 0
        ' Set whenever a message has already explained why the run stopped, so that Finally skips
        ' the Done message.
        Dim schedule_Done_Ran As Boolean = False

        Try
            ' Both sides of Or are evaluated, which is harmless here because neither side
            ' dereferences the node.
            If trvPlayLists.SelectedNode Is Nothing Or rlvwPlaylistItems.SelectedItems.Count = 0 Then
                RadMessageBox.Show("Select a media item and try again.", [Global].gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                schedule_Done_Ran = True
                Exit Try
            End If

            Me.Cursor = Cursors.WaitCursor

            ' The node's Tag must hold a MediaPlayList; any other object makes CType throw, and
            ' the outer Catch reports it.
            Dim MPL As JalnoTra.MediaPlayList = CType(trvPlayLists.SelectedNode.Tag, JalnoTra.MediaPlayList)

            Dim gameKey As String = ""
            Dim playID As String = ""

            Me.Cursor = Cursors.WaitCursor

            ' Position of the first selected row, kept so the list can be scrolled back to it
            ' after the reloads below.
            Dim index As Integer = rlvwPlaylistItems.Items.IndexOf(rlvwPlaylistItems.SelectedItems(0))

            ' The selection is copied first, so the loop does not iterate
            ' rlvwPlaylistItems.SelectedItems while LoadMediaItemsInListView reloads the list
            ' further down.
            Dim alSelectedListViewItems As New ArrayList
            For Each [SelectedListViewItem] As Telerik.WinControls.UI.ListViewDataItem In rlvwPlaylistItems.SelectedItems
                alSelectedListViewItems.Add([SelectedListViewItem])
            Next

            Dim mitem As JalnoTra.MediaItem


            For Each [SelectedListViewItem] As Telerik.WinControls.UI.ListViewDataItem In alSelectedListViewItems
                mitem = DirectCast([SelectedListViewItem].Tag, JalnoTra.MediaItem)

                ' Position of the selected item within MPL.MediaItems. Further down it is the base
                ' for finding chunk items that already follow the play.
                Dim mitemContainerIndex As Integer = -1
                For Each vmitem As JalnoTra.MediaItem In MPL.MediaItems
                    mitemContainerIndex += 1
                    If vmitem.Equals(mitem) Then Exit For
                Next

                Dim p As JalnoTra.Play
                ' This is an exact type-name match, so a subclass of Play does not pass. A
                ' non-Play item is skipped, and the run goes on with the next selected item.
                If mitem.GetType().ToString() = "JalnoTra.Play" Then
                    p = CType(mitem, JalnoTra.Play)
                    gameKey = CStr(p.GameKey)
                    playID = CStr(p.PlayID)
                Else
                    Continue For
                End If

                Dim plays As List(Of CalmeTiaAnywhere.Play)
                ' A failed lookup is passed on to the outer handler, which reports it.
                ' schedule_Done_Ran stays False, so the Done message still shows the chunks added
                ' before it.
                Try
                    plays = CalmeTiaAnywhere.API.GetPlays(p.League.LeagueName, gameKey, playID)
                Catch ex As Exception
                    Throw
                End Try

                If plays.Count <= 0 Then
                    RadMessageBox.Show("Unable to add missing chunks for Playlist items. Game data is missing from Gamevideo database.", [Global].gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                    schedule_Done_Ran = True
                    ' Exit Sub leaves the whole run, including any remaining selected items, but
                    ' chunks already added stay in the playlist.
                    Exit Sub
                End If

                Dim singlePlay As CalmeTiaAnywhere.Play = plays.First
                Dim season As String = singlePlay.Season
                Dim seasonType As String = singlePlay.Season_Type
                ' The week is padded to two digits, so "7" becomes "07". CInt throws on a
                ' non-numeric week, and the outer handler reports it.
                Dim week As String = Format(CInt(singlePlay.Week), "00")
                Dim homeClubName As String = singlePlay.HomeClubName
                Dim visitClubName As String = singlePlay.VisitClubName
                Dim mostRecentVersion As String = ""

                ' An empty result means no XML file was found for this game, and the run stops at
                ' the next check.
                mostRecentVersion = CalmeTia.Models.GameHelpers.FindXmlFileForGame(p.League.LeagueName, CStr(p.GameKey), season, seasonType, week, homeClubName, visitClubName)

                If mostRecentVersion = "" Then
                    RadMessageBox.Show("Unable to add missing chunks for Playlist items. Game XML files needed not found.", [Global].gAppName, MessageBoxButtons.OK, RadMessageIcon.Info)
                    schedule_Done_Ran = True
                    Exit Sub
                End If

                Dim xmlVersionUsed As [Global].eXMLVersion

                ' The file's suffix picks the schema version: a path ending in "_v3.xml" is read
                ' as v3, and every other path as v2.
                If Strings.Right(mostRecentVersion, 7) = "_v3.xml" Then
                    xmlVersionUsed = [Global].eXMLVersion.v3
                Else
                    xmlVersionUsed = [Global].eXMLVersion.v2
                End If

                Dim xmlDoc As New Xml.XmlDocument
                If mostRecentVersion <> "" Then
                    ' FileShare.ReadWrite lets the file be opened while another process still has
                    ' it open for writing. Finally closes the stream even if Load throws on
                    ' malformed XML.
                    Dim fs As System.IO.FileStream = New System.IO.FileStream(mostRecentVersion, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                    Try
                        xmlDoc.Load(fs)
                    Finally
                        fs.Close()
                        fs.Dispose()
                    End Try

                    If xmlVersionUsed = [Global].eXMLVersion.NotSet Then
                        'No video clips found
                        RadMessageBox.Show("No additional video clips found for this play", [Global].gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                    Else


                        Dim vPlayObj As New Play()
                        vPlayObj.League = p.League.LeagueName
                        vPlayObj.Gamekey = p.GameKey
                        vPlayObj.Season = season
                        vPlayObj.SeasonType = seasonType
                        vPlayObj.Week = week
                        vPlayObj.HomeClubName = homeClubName
                        vPlayObj.VisitClubName = visitClubName
                        vPlayObj.PlayId = p.PlayID
                        vPlayObj.VideoClips = New VideoClips()
                        Dim vf = New VideoFinder(mediaCenterRequests, notifier) With {.findVideoForSearch = True}
                        ' vPlayObj.VideoClips starts empty and is read below, so the clips matched
                        ' there come from this call.
                        vf.FindVideoForPlay(vPlayObj, "")

                        ' Selects the game-level camera sources.
                        Dim CamSources As Xml.XmlNodeList = xmlDoc.SelectNodes("NFLGameVideo/Game/CameraSourcesCollection/CameraSource")
                        ' Finds the Play element whose PlayId attribute equals the play's ID. Its
                        ' first child holds the per-play camera sources that are sorted on the
                        ' next line.
                        Dim playNode As Xml.XmlNode = xmlDoc.SelectSingleNode("NFLGameVideo/Game/PlaysCollection/Play[@PlayId='" & vPlayObj.PlayId & "']")
                        Dim CameraSourceSelected As LocatorCameraSource = Nothing
                        Dim CameraSourceSelectedNode As Xml.XmlElement = Nothing
                        Dim selectedplay As JalnoTra.Play = Nothing
                        Dim VideoClipSelected As CalmeTia.VideoClip = Nothing
                        ' The camera sources come back in a SortedDictionary, so the loop visits
                        ' them in ascending key order and stops at the first one that fits the
                        ' play.
                        Dim ccs As SortedDictionary(Of Integer, Xml.XmlNode) = Helpers.SortCameraSources(playNode.ChildNodes(0).ChildNodes)
                        ' Each block maps the play's VideoSource to a camera source ID: Sideline
                        ' to "3", Endzone to "4", Endzone2 to "6", Network to "1" and All29 to
                        ' "2". A match records the locator camera source and the XML node, then
                        ' picks the first found clip whose Source name fits that camera.
                        For Each cs In ccs.Values

                            ' The cast treats the play as a VideoClip to read its VideoSource.
                            ' Because And is used rather than AndAlso, the ID attribute is read
                            ' even when the source does not match.
                            If CType(p, JalnoTra.VideoClip).VideoSource = JalnoTra.VideoSource.Sideline And cs.Attributes("ID").Value = "3" Then
                                ' The locator camera source is looked up through the global
                                ' locator games by game key and the same ID string.
                                CameraSourceSelected = [Global].gLocatorGames.GetGame(vPlayObj.Gamekey).LocatorCameraSources.GetCameraSource(cs.Attributes("ID").Value)
                                CameraSourceSelectedNode = cs

                                For Each vc As VideoClip In vPlayObj.VideoClips
                                    ' Coach feeds are matched by their exact name, and other feeds
                                    ' by an upper-cased name, so "sideline" and "Sideline" both
                                    ' match here.
                                    If vc.Source = "CoachSideline" Or UCase(vc.Source) = "SIDELINE" Then
                                        VideoClipSelected = vc
                                        Exit For
                                    End If
                                Next

                                Exit For
                            End If

                            If CType(p, JalnoTra.VideoClip).VideoSource = JalnoTra.VideoSource.Endzone And cs.Attributes("ID").Value = "4" Then
                                CameraSourceSelected = [Global].gLocatorGames.GetGame(vPlayObj.Gamekey).LocatorCameraSources.GetCameraSource(cs.Attributes("ID").Value)
                                CameraSourceSelectedNode = cs

                                For Each vc As VideoClip In vPlayObj.VideoClips
                                    If vc.Source = "CoachEndzone" Or UCase(vc.Source) = "ENDZONE" Then
                                        VideoClipSelected = vc
                                        Exit For
                                    End If
                                Next

                                Exit For
                            End If

                            If CType(p, JalnoTra.VideoClip).VideoSource = JalnoTra.VideoSource.Endzone2 And cs.Attributes("ID").Value = "6" Then
                                CameraSourceSelected = [Global].gLocatorGames.GetGame(vPlayObj.Gamekey).LocatorCameraSources.GetCameraSource(cs.Attributes("ID").Value)
                                CameraSourceSelectedNode = cs

                                For Each vc As VideoClip In vPlayObj.VideoClips
                                    If vc.Source = "CoachEndzone2" Or UCase(vc.Source) = "ENDZONE2" Then
                                        VideoClipSelected = vc
                                        Exit For
                                    End If
                                Next

                                Exit For
                            End If

                            If CType(p, JalnoTra.VideoClip).VideoSource = JalnoTra.VideoSource.Network And cs.Attributes("ID").Value = "1" Then
                                CameraSourceSelected = [Global].gLocatorGames.GetGame(vPlayObj.Gamekey).LocatorCameraSources.GetCameraSource(cs.Attributes("ID").Value)
                                CameraSourceSelectedNode = cs

                                For Each vc As VideoClip In vPlayObj.VideoClips
                                    If UCase(vc.Source) = "NETWORK" Then
                                        VideoClipSelected = vc
                                        Exit For
                                    End If
                                Next

                                Exit For
                            End If

                            If CType(p, JalnoTra.VideoClip).VideoSource = JalnoTra.VideoSource.All29 And cs.Attributes("ID").Value = "2" Then
                                CameraSourceSelected = [Global].gLocatorGames.GetGame(vPlayObj.Gamekey).LocatorCameraSources.GetCameraSource(cs.Attributes("ID").Value)
                                CameraSourceSelectedNode = cs

                                For Each vc As VideoClip In vPlayObj.VideoClips
                                    If UCase(vc.Source) = "ALL29" Then
                                        VideoClipSelected = vc
                                        Exit For
                                    End If
                                Next

                                Exit For
                            End If

                        Next

                        ' Chunks are built only when a camera source, its XML node and a matching
                        ' found clip all exist. Otherwise nothing is inserted for this play, but
                        ' the list is still refreshed below.
                        If CameraSourceSelected Is Nothing = False And CameraSourceSelectedNode Is Nothing = False And VideoClipSelected Is Nothing = False Then

                            For Each chunk As Xml.XmlNode In CameraSourceSelectedNode.ChildNodes(0).ChildNodes
                                ' The chunk with ID "000" is never turned into an item. Every
                                ' other chunk becomes a new Play named from its ID, for example
                                ' "Chunk 001".
                                If chunk.Attributes("ID").Value <> "000" Then
                                    selectedplay = New JalnoTra.Play()
                                    selectedplay.League = p.League
                                    selectedplay.GameKey = p.GameKey
                                    selectedplay.PlayID = p.PlayID
                                    selectedplay.Name = "Chunk " & chunk.Attributes("ID").Value.ToString
                                    Helpers.SetVideoClipSource(selectedplay, CameraSourceSelected)
                                    selectedplay.Description = p.Description

                                    For Each bitrate As Xml.XmlNode In chunk.ChildNodes
                                        ' The first bitrate entry that equals either of the user's
                                        ' quality bitrates for this camera sets the frame marks.
                                        ' If none matches, MarkIn and MarkOut keep the new Play's
                                        ' defaults.
                                        If bitrate.Attributes("Bitrate").Value = Helpers.UserVideoQualityBitrate(CameraSourceSelected) Or bitrate.Attributes("Bitrate").Value = Helpers.UserVideoQualityBitrateOption2(CameraSourceSelected) Then
                                            selectedplay.MarkIn = CInt(bitrate.Attributes("MarkInFrame").Value)
                                            selectedplay.MarkOut = CInt(bitrate.Attributes("MarkOutFrame").Value)
                                            Exit For
                                        End If
                                    Next

                                    For Each chnk As Chunk In VideoClipSelected.collChunks
                                        ' A found chunk is paired with the XML chunk through the
                                        ' name text, so "Chunk " & chnk.ID must reproduce the XML
                                        ' ID exactly, zero padding included.
                                        If selectedplay.Name = "Chunk " & chnk.ID Then
                                            For Each mf As Chunk.MediaFile In chnk.collMediaFiles
                                                If mf.Bitrate = Helpers.UserVideoQualityBitrate(CameraSourceSelected) Or mf.Bitrate = Helpers.UserVideoQualityBitrateOption2(CameraSourceSelected) Then
                                                    ' The camera-source-relative path is used when
                                                    ' present, and the plain relative path otherwise.
                                                    If mf.RelativePathCameraSource Is Nothing = False Then
                                                        selectedplay.RelativePath = mf.RelativePathCameraSource
                                                    Else
                                                        selectedplay.RelativePath = mf.RelativePath
                                                    End If

                                                    ' An earlier run leaves chunk N at the play's index
                                                    ' plus N. For example, with the play at index 4 and
                                                    ' chunk "002", index 6 is checked. If the item there
                                                    ' already has this chunk's name, it becomes the
                                                    ' insert anchor and this chunk is skipped without
                                                    ' being counted.
                                                    If mitemContainerIndex + CInt(chnk.ID) < MPL.MediaItems.Count Then
                                                        If MPL.MediaItems(mitemContainerIndex + CInt(chnk.ID)).Name = "Chunk " & chnk.ID Then
                                                            mitem = MPL.MediaItems(mitemContainerIndex + CInt(chnk.ID))
                                                            Exit For
                                                        End If
                                                    End If

                                                    ' Each new chunk goes right after the previous one,
                                                    ' because mitem then moves to it. The chunks
                                                    ' therefore end up in order after the play, as in
                                                    ' Play, Chunk 001, Chunk 002.
                                                    MPL.MediaItems.Insert(selectedplay, mitem, JalnoTra.NewItemLocation.After)
                                                    mitem = selectedplay

                                                    ' The play's user annotations are copied onto the
                                                    ' chunk, each re-keyed to the chunk's MediaItemID.
                                                    For intUA = 0 To p.UserAnnotations.Count - 1
                                                        Dim uaSource As JalnoTra.UserAnnotation = p.UserAnnotations.Item(intUA)
                                                        Dim ua As New JalnoTra.UserAnnotation(uaSource.ID, uaSource.AnnotationName, uaSource.Value, selectedplay.MediaItemID)
                                                        selectedplay.UserAnnotations.Add(ua)
                                                    Next

                                                    chunksAdded += 1
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    Next
                                End If
                            Next
                        End If

                        ' The playlist and the list view are reloaded after each processed play,
                        ' so the chunks added so far appear before the next selected item is
                        ' handled.
                        MPL.MediaItems.Refresh()
                        LoadMediaItemsInListView(trvPlayLists.SelectedNode, True)
                        rlvwPlaylistItems.Refresh()
                        ' The reload may change the cursor, so the wait cursor is set again for
                        ' the next play; Finally restores the arrow.
                        Me.Cursor = Cursors.WaitCursor
                    End If
                End If
            Next

            ' If the list now has fewer rows than the saved index, for example index 10 with 8
            ' rows, the last row (index 7) is scrolled into view instead.
            If index > rlvwPlaylistItems.Items.Count - 1 And rlvwPlaylistItems.Items.Count <> 0 Then
                rlvwPlaylistItems.Items(rlvwPlaylistItems.Items.Count - 1).EnsureVisible()
            ElseIf rlvwPlaylistItems.Items.Count <> 0 Then
                rlvwPlaylistItems.Items(index).EnsureVisible()
            End If

        Catch ex As Exception
            ' Errors thrown anywhere above, including the rethrown GetPlays failure, end the whole
            ' run here. The Done message in Finally still follows with the chunks counted so far.
            RadMessageBox.Show("Unable to add missing chunks for Playlist items." & vbCrLf & vbCrLf & ex.Message, [Global].gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
        Finally
            ' Shown after success and after errors caught above, but not after the messages that
            ' set schedule_Done_Ran.
            If schedule_Done_Ran = False Then
                RadMessageBox.Show("Done adding " & chunksAdded & " missing chunks.", [Global].gAppName, MessageBoxButtons.OK, RadMessageIcon.Info)

            End If
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub

    ''' <summary>
    ''' The context menu command and the toolbar button both start the same extraction.
    ''' </summary>
    Private Sub cMnuExtractVideoClipsNewPlaylistMediaItem_Click(sender As Object, e As EventArgs) Handles cMnuExtractVideoClipsMediaItem.Click
        ExtractVideoClips()
    End Sub

    Private Sub cbtnMediaItemExtractVideoClips_Click(sender As Object, e As EventArgs) Handles cbtnMediaItemExtractVideoClips.Click
        ExtractVideoClips()
    End Sub

    ''' <summary>
    ''' Shows the extraction dialog, runs ExtractVideoClipsMediaItems on the selected node's
    ''' playlist and, when the dialog asks for it, adds a new playlist of clones that point at the
    ''' extracted files. A cancelled dialog ends the method without extracting anything.
    ''' </summary>
    Private Sub ExtractVideoClips()

        Dim ef As New frmExtractToNewPlaylist
        ' The entry with value -1 stands for the playlist name. The list view's columns follow,
        ' starting at index 2, each keyed by its column index.
        ef.availableFields.Items.Add(New TextValuePair(-1, "Playlist Name"))
        For c As Int16 = 2 To rlvwPlaylistItems.Columns.Count - 1
            Dim col As ListViewDetailColumn = rlvwPlaylistItems.Columns(c)
            ef.availableFields.Items.Add(New TextValuePair(col.Index, col.HeaderText))
        Next
        If rlvwPlaylistItems.Items.Count > 0 Then
            ' The first row is passed to the dialog as an example of how the chosen fields look.
            Dim example As ListViewDataItem = rlvwPlaylistItems.Items(0)
            ef.olvwItemExample = example
        End If
        ' Tag is read late-bound here, so this line needs a selected node whose Tag has a Name
        ' member.
        ef.mSourcePlaylistName = trvPlayLists.SelectedNode.Tag.Name

        Try
            If ef.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                ef.Dispose()
                Exit Sub
            End If
        Catch ex As Exception

        End Try

        Dim ecErrorCode As CalroMex.ErrorCode = Nothing
        Dim alName As New ArrayList
        Dim alPathRelToSourcePlaylist As New ArrayList
        ' The values of the chosen fields are collected in the order the dialog lists them.
        For Each f As TextValuePair In ef.selectedFields.Items
            alName.Add(f.mValue)
        Next

        Try
            Dim mpl As JalnoTra.MediaPlayList = CType(trvPlayLists.SelectedNode.Tag, JalnoTra.MediaPlayList)
            ' alPathRelToSourcePlaylist is passed in empty and read after this call. The loop
            ' below expects one entry per selected row in list order, with Nothing for a row that
            ' has no extracted file.
            Dim erc As [Global].eExtractReturnCodes = ExtractVideoClipsMediaItems(mpl, ef.mFullPath, alName, alPathRelToSourcePlaylist, ecErrorCode)
            ' Only full success, or success with some media files missing, goes on. Exit Sub still
            ' runs Finally, which disposes the dialog.
            If erc <> [Global].eExtractReturnCodes.Success AndAlso erc <> [Global].eExtractReturnCodes.Success_Some_Media_Files_Not_Found Then
                RadMessageBox.Show("Error extracting video clips." & vbCrLf & vbCrLf & ecErrorCode.ToString, [Global].gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                Exit Sub
            End If

            ' Without the new-playlist option the work ends after extraction, and only the outcome
            ' is reported.
            If ef.chkCreateNewPlaylist.Checked = False Then
                If erc = [Global].eExtractReturnCodes.Success_Some_Media_Files_Not_Found Then
                    RadMessageBox.Show("Video Clip extraction completed however some video clips were unable to be extracted.", [Global].gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                ElseIf erc = [Global].eExtractReturnCodes.Success Then
                    RadMessageBox.Show("Video Clip extraction was successfully completed.", [Global].gAppName, MessageBoxButtons.OK, RadMessageIcon.Info)
                End If
                Exit Sub

            End If

            Cursor = Cursors.WaitCursor

            Dim playlist As New JalnoTra.MediaPlayList
            playlist.Name = ef.mTargetPlaylistName
            playlist.Description = ""
            playlist.InheritPermissions = True
            ' The new playlist is added as a child of the target playlist chosen in the dialog.
            ef.mMPLTarget.MediaItems.Add(playlist)
            ' One-based counter over the selected rows, so entry pointer - 1 of
            ' alPathRelToSourcePlaylist belongs to the current row.
            Dim pointer As Integer = 1
            For Each li As Telerik.WinControls.UI.ListViewDataItem In rlvwPlaylistItems.Items
                If li.Selected = True Then
                    ' Keeps the form responsive while many rows are cloned.
                    Application.DoEvents()
                    ' A row with no extracted path is skipped, but the counter still advances to
                    ' keep the two lists aligned.
                    If alPathRelToSourcePlaylist(pointer - 1) Is Nothing Then
                        pointer += 1
                        Continue For
                    End If
                    Dim mi As JalnoTra.MediaItem = CType(li.Tag, JalnoTra.MediaItem)
                    Dim p As JalnoTra.MediaItem = mi.Clone
                    Dim vc As JalnoTra.VideoClip = CType(p, JalnoTra.VideoClip)
                    ' The clone now points at its own extracted file instead of a range in the
                    ' source video, so its marks are reset.
                    vc.MarkIn = 0
                    vc.MarkOut = -1
                    ' The path is the dialog's relative folder plus the extracted file name
                    ' without its extension. For example, "x\clip7.mp4" gives Combine(mRelPath,
                    ' "clip7").
                    vc.RelativePath = IO.Path.Combine(ef.mRelPath, IO.Path.GetFileNameWithoutExtension(CStr(alPathRelToSourcePlaylist(pointer - 1))))
                    playlist.MediaItems.Add(p)
                    ' Annotations are copied onto the clone under the clone's MediaItemID.
                    For Each ua As JalnoTra.UserAnnotation In mi.UserAnnotations
                        Dim clone_ua As New JalnoTra.UserAnnotation(ua.ID, ua.AnnotationName, ua.Value, p.MediaItemID)
                        p.UserAnnotations.Add(clone_ua)
                    Next

                    If mi.Overlays.Count > 0 Then
                        mi.Overlays.Reset()
                    End If

                    For Each o As JalnoTra.Overlay In mi.Overlays
                        ' Overlay frames are shifted by the source's MarkIn, because the extracted
                        ' clip starts at frame 0. An overlay at frame 500 on a clip marked in at
                        ' 300 lands at frame 200.
                        Dim clone_ua As New JalnoTra.Overlay(o.ID, o.Frame - CType(mi, JalnoTra.VideoClip).MarkIn, o.Duration, o.Image, p.MediaItemID)
                        p.Overlays.Add(clone_ua)
                    Next

                    pointer += 1

                End If

            Next

            ' When the new playlist went into the playlist being viewed, the playlist is
            ' refreshed. An expanded node is collapsed and expanded again so the tree shows the
            ' new child.
            If ef.mMPLTarget.MediaItemID = mpl.MediaItemID Then
                mpl.MediaItems.Refresh()
                If trvPlayLists.SelectedNode.Expanded = True Then
                    trvPlayLists.SelectedNode.Collapse()
                    trvPlayLists.SelectedNode.Expand()
                End If
            End If

            ef.Dispose()
            Cursor = Cursors.Arrow
            ' The message reports whether some files were missing and gives the new playlist's
            ' path.
            If erc = [Global].eExtractReturnCodes.Success_Some_Media_Files_Not_Found Then
                RadMessageBox.Show("Video Clip extraction completed however some video clips were unable to be extracted. Playlist '" & playlist.GetPlaylistPath & "' was created pointing to the extracted files.", [Global].gAppName, MessageBoxButtons.OK, RadMessageIcon.Exclamation)
            Else
                RadMessageBox.Show("Video Clip extraction was successfully completed and playlist '" & playlist.GetPlaylistPath & "' was created pointing to the extracted files.", [Global].gAppName, MessageBoxButtons.OK, RadMessageIcon.Info)
            End If
        Catch ex As Exception
            ' Any failure after the dialog closed is reported here, and Finally still disposes the
            ' dialog and restores the cursor.
            RadMessageBox.Show("Video clip extraction failed." & vbCrLf & vbCrLf & ex.Message, [Global].gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        Finally
            ef.Dispose()
            Cursor = Cursors.Arrow
        End Try

    End Sub

End Class
