' Turns the rows of the playlist list view into a list of playback models (Play objects holding
' VideoClips) and passes it to the media player through the PlayListPlay event. Play items in a
' row that share a PlayID and GameKey are merged into one Play, and each standalone video clip
' becomes its own Play. A tree-node handler switches the right-hand panel between a local media
' playlist view and a cloud playlist panel. The first Play's GSIS data is loaded before the event
' is raised, and the remaining plays are loaded later on a background task.
Imports nsMedia = JalnoTra
Imports System.Data.SqlClient
Imports System.IO
Imports System.ServiceModel
Imports System.ComponentModel
Imports Telerik.WinControls.UI
Imports Telerik.WinControls.UI.Docking
Imports CalmeTia.TelerikHelpers
Imports System.ServiceModel.Description
Imports System.Threading
Imports System.Text
Imports CalmeTia.Models

Partial Public Class frmPlayLists
    Inherits VisionDialogFormBase
    Implements ISubscriber


#Region "Media Playlists Methods"

    ''' <summary>
    ''' Walks rlvwPlaylistItems in display order and builds PlayListPlayList. It sets
    ''' gInitPlayIndex, and possibly gCurVideoClipIndexOverride, so the player can start at the item
    ''' matching InitMediaItemID and InitVideoSource. Passing -1 for InitMediaItemID starts at the
    ''' first Play.
    ''' </summary>
    Private Sub PlayPlaylist(ByVal oMPL As nsMedia.MediaPlayList, ByVal InitMediaItemID As Integer, ByVal InitVideoSource As nsMedia.VideoSource, Optional bMessageReceived As Boolean = False)

        ' Each entry becomes one playback unit in the player, and its index is what gInitPlayIndex
        ' refers to.
        Dim PlayListPlayList As New List(Of Play)

        Dim oPlay As nsMedia.Play
        Dim oPlayVideoClip As nsMedia.VideoClip
        Dim oListViewCurrent As ListViewDataItem
        Dim oMediaItem As nsMedia.MediaItem
        Dim oPlay2Add As Play = Nothing
        Dim oVideoClip As VideoClip

        Dim sLeague As String
        Dim sPlayID As String = ""
        ' The previous row's PlayID and GameKey are remembered so that consecutive rows of the
        ' same play share one Play and its VideoClips collection.
        Dim sPrevPlayID As String = ""
        Dim sGameKey As String = ""
        Dim sPrevGameKey As String = ""
        Dim bGetPlayGSISData As Boolean = False
        Dim saMediaItemAnnotations As ArrayList
        Dim strName As String
        Dim oVideoClips As VideoClips

        Try

            Me.Cursor = Cursors.WaitCursor

            '=======================================================
            '===== Build Array of Media Item Annotation Names
            '=======================================================
            saMediaItemAnnotations = New ArrayList
            Try
                ' The definitions enumerator is reset before the For Each, and any failure is
                ' swallowed so that "Comment" is still appended below.
                gMPLManager.UADefinitions.Reset()
                For Each de As nsMedia.UserAnnotationDefinition In gMPLManager.UADefinitions
                    saMediaItemAnnotations.Add(de.AnnotationName)
                Next
            Catch ex As Exception
            End Try
            saMediaItemAnnotations.Add("Comment")

            '=======================================================
            '===== Loop though Plays
            '=======================================================
            For Each oListViewCurrent In rlvwPlaylistItems.Items

                '== Determine Media Item Type ==
                oMediaItem = CType(oListViewCurrent.Tag, nsMedia.MediaItem)
                ' Branches on the runtime type name, so a Tag of any other MediaItem type is
                ' skipped without adding anything.
                strName = oMediaItem.GetType().ToString
                Select Case strName
                    Case "JalnoTra.Play"

                        '== Get Play Details ==
                        oPlay = CType(oListViewCurrent.Tag, nsMedia.Play)
                        sPlayID = oPlay.PlayID
                        sGameKey = oPlay.GameKey
                        sLeague = oPlay.League.LeagueName

                        '== New Play ==
                        If (sPlayID <> sPrevPlayID) Or (sPlayID = sPrevPlayID And sGameKey <> sPrevGameKey) Then

                            ' A new Play starts when either the PlayID or the GameKey differs from
                            ' the previous row. For example, rows (12,G1),(12,G1),(12,G2) give two
                            ' Plays, with the first holding two clips.
                            sPrevPlayID = sPlayID
                            sPrevGameKey = sGameKey
                            ' Only the first Play gets its GSIS data here, synchronously, because
                            ' the player needs it at load time; the rest are filled in by the
                            ' background task.
                            oPlay2Add = New Play
                            oPlay2Add.League = sLeague
                            oPlay2Add.Gamekey = oPlay.GameKey
                            oPlay2Add.PlayId = oPlay.PlayID

                            '== Get GSIS Data ==
                            If PlayListPlayList.Count = 0 Then
                                '== The Init play needs to be to completley before Media Player is loaded
                                gsisData.GetPlayGSISData(oPlay2Add, bGetPlayGSISData, True)
                            End If
                            oPlay2Add.PlayDescription = oPlay.Description
                            oVideoClips = New VideoClips()
                            oPlay2Add.VideoClips = oVideoClips
                            PlayListPlayList.Add(oPlay2Add)

                        End If

                        '== Add Media Item (Video Clip) ==
                        oVideoClip = New VideoClip
                        oVideoClip.Source = oPlay.VideoSource.ToString
                        oVideoClip.Orientation = oPlay.Orientation.ToString
                        oVideoClip.MarkIn = oPlay.MarkIn
                        oVideoClip.MarkOut = oPlay.MarkOut
                        ' Path.GetExtension includes the dot, so a length of 3 means a
                        ' two-character extension, which is dropped. For example, "x\a.ts" gives
                        ' FileName "a", while "x\a.mp4" keeps "a.mp4".
                        If Path.GetExtension(oPlay.RelativePath).Length = 3 Then
                            oVideoClip.FileName = Path.GetFileNameWithoutExtension(oPlay.RelativePath)
                        Else
                            oVideoClip.FileName = Path.GetFileName(oPlay.RelativePath)
                        End If
                        oVideoClip.Name = oPlay.Name
                        oVideoClip.Description = oPlay.Description
                        ' RelativePath is rebuilt from the original directory plus the chosen
                        ' FileName, so it drops the extension exactly when FileName does.
                        oVideoClip.RelativePath = Path.Combine(Path.GetDirectoryName(oPlay.RelativePath), oVideoClip.FileName)
                        oVideoClip.FullPath = ""
                        ' Keeps the clip's position in the list view so the player can map a clip
                        ' back to its row.
                        oVideoClip.PlaylistIndex = Index(oListViewCurrent)
                        oVideoClip.oMPLParent = oMPL
                        oVideoClip.oMediaItem = oMediaItem
                        '== Load Telestrations ==
                        oPlay.Overlays.Reset()
                        ' Each overlay becomes a telestration at its frame and duration. The
                        ' stored image bytes are decoded into a Bitmap, and overlays without bytes
                        ' keep a Nothing image.
                        For Each oOverlay As nsMedia.Overlay In oPlay.Overlays
                            Dim oTeleStrationVC As VideoClip.TelestrationOverlay
                            oTeleStrationVC = New VideoClip.TelestrationOverlay(oOverlay.Frame, oOverlay.Duration, Nothing)
                            Dim b() As Byte = oOverlay.Image
                            If b Is Nothing = False Then
                                oTeleStrationVC.mImage = CType(Image.FromStream(New MemoryStream(b)), Bitmap)
                            End If
                            oVideoClip.telestrationOverlays.Add(oTeleStrationVC)
                        Next
                        oVideoClip.Annotations = GenerateAnnotationString(oPlay)
                        ' oVideoClips still refers to the collection of the most recently created
                        ' Play, so this clip joins that group.
                        oVideoClips.Add(oVideoClip)

                        '== Set Initial Play Index ==
                        If oMediaItem.MediaItemID = InitMediaItemID Then
                            ' The group was already added above, so Count - 1 is this play's
                            ' index.
                            gInitPlayIndex = PlayListPlayList.Count - 1

                            '== Set Initial Video Clip (if media item id) ==
                            If oPlay.VideoSource = InitVideoSource Then
                                ' Within the chosen play, this selects the clip whose video source
                                ' matches, as its position in the group's clip list.
                                gCurVideoClipIndexOverride = CShort(oVideoClips.Count - 1)
                            End If

                        End If

                    Case "JalnoTra.VideoClip"

                        ' Clearing the previous PlayID makes a following Play row with a non-empty
                        ' PlayID start a new group, rather than joining the one before this clip.
                        sPrevPlayID = ""
                        oPlayVideoClip = CType(oListViewCurrent.Tag, nsMedia.VideoClip)

                        '== Set Initial Play Index ==
                        If oPlayVideoClip.MediaItemID = InitMediaItemID Then
                            ' This clip's Play is appended below, so the current Count will be its
                            ' index.
                            gInitPlayIndex = PlayListPlayList.Count
                        End If

                        '== Add Media Item (Video Clip) ==
                        oVideoClips = New VideoClips()
                        oVideoClip = New VideoClip
                        oVideoClip.Source = oPlayVideoClip.VideoSource.ToString
                        oVideoClip.Orientation = oPlayVideoClip.Orientation.ToString
                        oVideoClip.MarkIn = oPlayVideoClip.MarkIn
                        oVideoClip.MarkOut = oPlayVideoClip.MarkOut
                        If Path.GetExtension(oPlayVideoClip.RelativePath).Length = 3 Then
                            oVideoClip.FileName = Path.GetFileNameWithoutExtension(oPlayVideoClip.RelativePath)
                        Else
                            oVideoClip.FileName = Path.GetFileName(oPlayVideoClip.RelativePath)
                        End If
                        oVideoClip.Name = oPlayVideoClip.Name
                        oVideoClip.Description = oPlayVideoClip.Description
                        oVideoClip.RelativePath = Path.Combine(Path.GetDirectoryName(oPlayVideoClip.RelativePath), oVideoClip.FileName)

                        oVideoClip.FullPath = ""
                        oVideoClip.PlaylistIndex = Index(oListViewCurrent)
                        oVideoClip.oMPLParent = oMPL
                        oVideoClip.oMediaItem = oMediaItem
                        '== Load Telestrations ==
                        oPlayVideoClip.Overlays.Reset()
                        For Each oOverlay As nsMedia.Overlay In oPlayVideoClip.Overlays
                            Dim oTeleStrationVC As VideoClip.TelestrationOverlay
                            oTeleStrationVC = New VideoClip.TelestrationOverlay(oOverlay.Frame, oOverlay.Duration, Nothing)
                            Dim b() As Byte = oOverlay.Image
                            If b Is Nothing = False Then
                                oTeleStrationVC.mImage = CType(Image.FromStream(New MemoryStream(b)), Bitmap)
                            End If
                            oVideoClip.telestrationOverlays.Add(oTeleStrationVC)
                        Next
                        oVideoClip.Annotations = GenerateAnnotationString(oPlayVideoClip)
                        oVideoClips.Add(oVideoClip)

                        '== Add Play ==
                        oPlay2Add = New Play
                        ' The empty league and -1 game key and play ID mark this Play as a bare
                        ' video clip, not a game play.
                        oPlay2Add.MediaItemType = Models.MediaItemType.VideoClip
                        oPlay2Add.League = ""
                        oPlay2Add.Gamekey = -1
                        oPlay2Add.PlayId = -1
                        oPlay2Add.VideoClips = oVideoClips
                        PlayListPlayList.Add(oPlay2Add)

                End Select

            Next

            '== Reading basic and telestration data in the background  ==
            If PlayListPlayList.Count > 0 Then
                ' These flags on the shared gsisData are reset before the background fetch starts,
                ' while the player is loading from the list passed in the event.
                gsisData.bGetPlayDescription = False
                gsisData.mError = False
                '======================================================
                '===== Start backgroundworker process to read GSIS data
                '=======================================================
                Task.Run(
                  Sub()
                      '== Get all plays GSIS Data ==
                      gsisData.GetGSISDataForPlays(PlayListPlayList)

                  End Sub)
            End If
            '== Load Media Player ==
            If PlayListPlayList.Count > 0 Then
                ' With no initial item requested, any index set during the loop is replaced by the
                ' first Play.
                If InitMediaItemID = -1 Then gInitPlayIndex = 0
                ' The same list object is handed to subscribers while the background task may
                ' still be filling in its GSIS data.
                RaiseEvent PlayListPlay(Me, PlayListPlayList)
            End If


        Catch ex As Exception
            ' Any failure while building the list shows a generic message, and the event is not
            ' raised.
            RadMessageBox.Show("Error playing selected playlist.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub

    ''' <summary>
    ''' Builds a comma-separated string of annotation values. Values whose names match the parent's
    ''' annotation definitions come first in AnnotationOrder, and the remaining annotations follow
    ''' in collection order, with empty values skipped. For example, definitions A(1), B(2) and
    ''' annotations B="x", A="", C="y" give "x, y".
    ''' </summary>
    Private Function GenerateAnnotationString(ByVal oMPLVideoClip As nsMedia.VideoClip) As String

        Dim oMediaItemAnnotationDefs = oMPLVideoClip.ParentObject.UserAnnotationDefinitions.Definitions.Values
        ' The definitions are sorted by AnnotationOrder so the template annotations appear in
        ' their defined sequence.
        Dim oMediaItemAnnotationDefRecords = (From u In oMediaItemAnnotationDefs Order By u.AnnotationOrder).ToList
        Dim oMediaItemAnnotations = oMPLVideoClip.UserAnnotations.Annotations.Values.Cast(Of nsMedia.UserAnnotation)
        Dim oMediaItemAnnotationRecords = oMediaItemAnnotations.ToList

        Dim orderAnnotationKeys As New List(Of String)
        Dim AnnotationString As New StringBuilder

        '== Loop through Ordered Template Anotations 1st ==
        For Each annotationDefItem In oMediaItemAnnotationDefRecords

            ' Matching is by exact AnnotationName, and only the first annotation with that name is
            ' used.
            Dim annotationItem = oMediaItemAnnotationRecords.FirstOrDefault(Function(a) a.AnnotationName = annotationDefItem.UserAnnotationDefinition.AnnotationName)
            If annotationItem Is Nothing = False Then
                orderAnnotationKeys.Add(annotationItem.Value)
                ' A matched annotation is removed so that the second loop emits only annotations
                ' without a definition.
                oMediaItemAnnotationRecords.Remove(annotationItem)
            End If
        Next

        '== Loop through Ordered Template Anotations 1st ==
        For Each user In orderAnnotationKeys
            ' Empty values are left out, so no blank entries appear between separators.
            If user <> "" Then
                AnnotationString.Append(user & ", ")
            End If
        Next

        '== Loop through Dynamic Template Anotations ==
        For Each user In oMediaItemAnnotationRecords
            ' Annotations with no matching definition keep the order of the Annotations
            ' collection.
            If user.Value <> "" Then
                AnnotationString.Append(user.Value & ", ")
            End If
        Next

        '== Format end of string
        If AnnotationString.Length > 0 Then
            ' Every appended value ends with ", ", so dropping the last two characters removes the
            ' trailing separator; an empty builder is left as is.
            AnnotationString.Length -= 2
        End If

        Return AnnotationString.ToString

    End Function

#End Region

#Region "TreeView Methods"

    ''' <summary>
    ''' Shows the contents of the selected tree node. A local MediaPlayList fills rlvwPlaylistItems,
    ''' while any other node configures the cloud panel for either the cloud root or a specific
    ''' cloud playlist.
    ''' </summary>
    Private Sub LoadPlayItems(ByVal selectedNode As RadTreeNode)

        Dim oMPL As nsMedia.MediaPlayList

        Try

            Me.Cursor = Cursors.WaitCursor


            '== Media Player Library Playlists ==
            If selectedNode.Tag.GetType().ToString = "JalnoTra.MediaPlayList" Then

                'If currently on the cloud list view, then hide it
                If panelCloudPlaylistDetails.Visible Then
                    ' The local list view is shown again and the cloud panel is hidden behind it.
                    rlvwPlaylistItems.Visible = True
                    panelCloudPlaylistDetails.Visible = False
                    panelCloudPlaylistDetails.SendToBack()
                End If

                '== Load Playlist ==
                oMPL = CType(selectedNode.Tag, nsMedia.MediaPlayList)
                ' The playlist's items are refreshed before they are listed so the view reflects
                ' the current stored contents.
                oMPL.MediaItems.Refresh()

                '== Check if Inbox Playlist ==
                If oMPL.IsSystemPlaylist And oMPL.Name = "Inbox" Then
                    ' For the system Inbox, the node's child playlists are also reloaded before
                    ' its items are listed.
                    LoadMediaPlayListsInTreeNode(selectedNode)
                End If

                LoadMediaItemsInListView(selectedNode, True)

                ' The last opened playlist is kept in memory and saved to User.config under
                ' "LastLoadedPlaylist".
                gLastLoadedPlaylist = oMPL.MediaItemID
                InsertConfigValue("LastLoadedPlaylist", CStr(oMPL.MediaItemID), "User.config", "")

            Else

                '==== Cloud Playlist ====

                'If currently on the standard playlist list view, then hide it
                lvwCloudMediaItems.BeginUpdate()

                '== List Virtualization for Cloud Playlists ==
                If (selectedNode.Tag.MediaItems Is Nothing = True) And selectedNode.Text.Contains("Cloud Playlists") = True Then

                    ' For the cloud root, which has no MediaItems of its own, the download buttons
                    ' and item list start disabled. Only the offline case re-enables a button,
                    ' turning it into "Connect to Cloud".
                    btnCloudDownloadPlaylist.Enabled = False
                    btnCloudDownloadItems.Enabled = False
                    lvwCloudMediaItems.Enabled = False

                    If oNodeCloudRoot.Text.Contains("Offline") Then
                        lblCloudPlaylistName.Text = "Cloud Playlists Offline"
                        lblCloudPlaylistName.ForeColor = Color.Red
                        lvwCloudMediaItems.Visible = False
                        btnCloudDownloadPlaylist.Text = "Connect to Cloud"
                        btnCloudDownloadPlaylist.Enabled = True
                        btnCloudDownloadPlaylist.Visible = True
                        btnCloudDownloadItems.Visible = False
                    ElseIf Not oNodeCloudRoot.Text.Contains("Connecting...") Then  'online AND not currently connecting
                        ' When online and not connecting, the root view shows the latest videos.
                        ' While the root text still contains "Connecting...", the controls are
                        ' left disabled.
                        lblCloudPlaylistName.Text = "Cloud Playlists Online"
                        lblCloudPlaylistName.ForeColor = Color.Green
                        lblCloudPlaylistCreatedDate.Text = ""
                        lblCloudInitError.Visible = False
                        lblCloudInitError.SendToBack()
                        btnCloudDownloadPlaylist.Visible = False
                        lvwCloudMediaItems.Visible = False
                        btnCloudDownloadItems.Visible = False
                        ShowLatestVideos()
                    End If

                    ' The status label position differs between the root view and a playlist view.
                    lblCloudStatusMediaItems.Location = New Point(196, 470)
                Else
                    lblCloudPlaylistCreatedDate.Visible = True
                    btnCloudDownloadPlaylist.Text = "Download Playlist"
                    btnCloudDownloadPlaylist.Visible = True
                    If lvwCloudMediaItems.CheckedItems.Count > 0 Then
                        btnCloudDownloadItems.Enabled = True
                    End If
                    ' A "Date" header at column 2 marks the root-view column layout. The three
                    ' columns kept in mCloudColumns are reinserted at 2, 6 and 7, and headers 3
                    ' and 4 are renamed.
                    If lvwCloudMediaItems.Columns(2).Text = "Date" Then
                        lvwCloudMediaItems.Columns.Insert(2, mCloudColumns.Item(0))
                        lvwCloudMediaItems.Columns(3).Text = "Source"
                        lvwCloudMediaItems.Columns(4).Text = "Name"
                        lvwCloudMediaItems.Columns.Insert(6, mCloudColumns.Item(1))
                        lvwCloudMediaItems.Columns.Insert(7, mCloudColumns.Item(2))
                    End If

                    btnCloudDownloadItems.Visible = True

                    lvwCloudMediaItems.Enabled = True
                    lvwCloudMediaItems.Visible = True

                    ' The "Download Playlist" button is enabled after the details load, and only
                    ' if the playlist has at least one item.
                    LoadCloudPlaylistDetails(selectedNode)

                    If lvwCloudMediaItems.Items.Count > 0 Then
                        btnCloudDownloadPlaylist.Enabled = True
                    Else
                        btnCloudDownloadPlaylist.Enabled = False
                    End If

                    lblCloudStatusMediaItems.Location = New Point(663, 470)
                End If

                If panelCloudPlaylistDetails.Visible = False Then
                    rlvwPlaylistItems.Visible = False
                    ' The cloud panel is sized to fill the right panel from its X position with a
                    ' 3-pixel margin, at the local list's height, then shown above it.
                    panelCloudPlaylistDetails.Width = spnlPlaylistRightPanel.Width - panelCloudPlaylistDetails.Location.X - 3
                    panelCloudPlaylistDetails.Height = rlvwPlaylistItems.Height
                    panelCloudPlaylistDetails.Visible = True
                    panelCloudPlaylistDetails.BringToFront()
                End If


            End If

        Catch ex As Exception
            RadMessageBox.Show("Error loading media items of selected playlist. " & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        Finally
            ' EndUpdate runs whatever the outcome, pairing with BeginUpdate in the cloud branch,
            ' and the cursor is restored.
            lvwCloudMediaItems.EndUpdate()
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub
#End Region

#Region "Asychronous Downloading of Images and MandIs"

#End Region


End Class
